Imports System.Configuration
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Runs stubs/Server at the ApiUrl and with the Token of the tests' config.</summary>
Public Class ServiceFixture
    Implements IDisposable
    Private ReadOnly server As Process

    Public Sub New()
        Dim settings = AddInTest.ApplyTestConfig()
        Dim start As New ProcessStartInfo("mono", "Server.exe " & settings.ApiUrl & " " & settings.Token) With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory}
        server = Process.Start(start)
        server.StandardOutput.ReadLine() ' "Listening on ..."
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        server.Kill()
    End Sub
End Class

<CollectionDefinition("Add-in")>
Public Class AddInCollection
    Implements ICollectionFixture(Of ServiceFixture)
End Class

''' <summary>
''' The host's part for a test: a workbook whose first sheet holds the given rows, the add-in
''' started on it as Excel starts it, and a user who answers the modal dialogs it opens.
''' </summary>
<Collection("Add-in")>
Public MustInherit Class AddInTest
    Implements IDisposable
    Protected ReadOnly Host As New Microsoft.Office.Interop.Excel.Application()
    ''' <summary>The text of each modal dialog shown, in order.</summary>
    Protected ReadOnly Messages As New List(Of String)
    Private ReadOnly answers As New Queue(Of Action(Of Form))
    Private WithEvents dialogTimer As New Timer With {.Interval = 50}
    Private answered As Form
    Private Shared ReadOnly testConfig As ClientSettingsSection = ConfigurationManager.GetSection("applicationSettings/Bundesanzeiger.My.MySettings")

    Protected Sub New()
        ApplyTestConfig()
    End Sub

    ''' <summary>
    ''' Puts ApiUrl and Token of the tests' config into the add-in's settings: Mono reads
    ''' application-scoped settings from the entry program's .config, and the tests' domain has none.
    ''' </summary>
    Friend Shared Function ApplyTestConfig() As Global.Bundesanzeiger.My.MySettings
        For Each setting As SettingElement In testConfig.Settings
            Global.Bundesanzeiger.My.MySettings.Default(setting.Name) = setting.Value.ValueXml.InnerText
        Next
        Return Global.Bundesanzeiger.My.MySettings.Default
    End Function

    Protected Function Start(ParamArray rows As String()) As Abfrage_Fenster
        For row As Integer = 1 To rows.Length
            Dim fields As String() = rows(row - 1).Split(";"c)
            For column As Integer = 1 To fields.Length
                Host.Worksheets(1).Cells(row, column).Value = fields(column - 1)
            Next
        Next
        Call New ThisAddIn(Host).Startup()
        dialogTimer.Start()
        Return Application.OpenForms.OfType(Of Abfrage_Fenster)().Single()
    End Function

    ''' <summary>Queues the answers to the next modal dialogs; any further one is cancelled.</summary>
    Protected Sub Answer(ParamArray actions As Action(Of Form)())
        Array.ForEach(actions, AddressOf answers.Enqueue)
    End Sub

    Protected Shared Function Press(result As DialogResult) As Action(Of Form)
        Return Sub(dialog) dialog.DialogResult = result
    End Function

    ''' <summary>Types a cell address into Excel's range InputBox and presses OK.</summary>
    Protected Shared Function Pick(address As String) As Action(Of Form)
        Return Sub(dialog)
                   dialog.Controls.OfType(Of TextBox)().Single().Text = address
                   CType(dialog.AcceptButton, Button).PerformClick()
               End Sub
    End Function

    Private Sub dialogTimer_Tick(sender As Object, e As EventArgs) Handles dialogTimer.Tick
        Dim dialog As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(form) form.Modal AndAlso form.Visible AndAlso form IsNot answered)
        If dialog Is Nothing Then Return
        answered = dialog
        ' A message box keeps its text in a field of its own.
        Dim text As FieldInfo = dialog.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        Messages.Add(If(text Is Nothing, dialog.Text, CStr(text.GetValue(dialog))))
        If answers.Count > 0 Then answers.Dequeue()(dialog) Else dialog.DialogResult = DialogResult.Cancel
    End Sub

    Protected Function Sheet(name As String) As Microsoft.Office.Interop.Excel.Worksheet
        Return Host.ActiveWorkbook.Worksheets(name)
    End Function

    Protected Shared ReadOnly Property Counter As Integer
        Get
            Return Global.Bundesanzeiger.My.MySettings.Default.Counter
        End Get
    End Property

    Public Sub Dispose() Implements IDisposable.Dispose
        dialogTimer.Dispose()
        For Each form As Form In Application.OpenForms.Cast(Of Form)().ToList()
            form.Dispose()
        Next
    End Sub
End Class
