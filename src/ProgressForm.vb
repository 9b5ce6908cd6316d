''' <summary>
''' An empty class whose body adds no members of its own.
''' </summary>
Public Class ProgressForm

End Class
