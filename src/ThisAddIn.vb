''' <summary>
''' The add-in's start class. Excel creates it with its Application and calls Startup once the
''' add-in is loaded.
''' </summary>
Public Class ThisAddIn
    Public ReadOnly Application As Microsoft.Office.Interop.Excel.Application

    Public Sub New(application As Microsoft.Office.Interop.Excel.Application)
        Me.Application = application
        Globals.ThisAddIn = Me
    End Sub

    Public Sub Startup()
        Dim searchWindow As New Abfrage_Fenster()
        searchWindow.Show()
    End Sub
End Class

''' <summary>
''' How the forms reach the running add-in and, through it, Excel.
''' </summary>
Friend NotInheritable Class Globals
    Friend Shared ThisAddIn As ThisAddIn
End Class
