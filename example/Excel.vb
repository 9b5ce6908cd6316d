' The host's part, as Excel plays it for this add-in and no more: opens a workbook from a
' semicolon-separated file (into the first sheet), starts the add-in with the stand-in Excel
' Application, runs until the search window is closed, then prints each sheet.
Imports System.IO
Imports System.Windows.Forms

Module Excel
    Sub Main(args As String())
        Dim host As New Microsoft.Office.Interop.Excel.Application()
        Dim firstSheet = host.ActiveWorkbook.Worksheets(1)
        If args.Length > 0 Then
            Dim lines As String() = File.ReadAllLines(args(0))
            For row As Integer = 1 To lines.Length
                Dim fields As String() = lines(row - 1).Split(";"c)
                For column As Integer = 1 To fields.Length
                    firstSheet.Cells(row, column).Value = fields(column - 1)
                Next
            Next
        End If

        Dim addIn As New ThisAddIn(host)
        addIn.Startup()
        Application.Run(Application.OpenForms(0))

        For Each sheet In host.ActiveWorkbook.Worksheets
            Console.WriteLine("[" & sheet.Name & "]")
            For Each cell In sheet.UsedRange
                If cell.Value IsNot Nothing Then Console.WriteLine(cell.Address(False, False) & vbTab & cell.Value.ToString())
            Next
            For Each link In sheet.Hyperlinks
                Console.WriteLine(link.Range.Address(False, False) & vbTab & link.TextToDisplay & " -> " & link.SubAddress)
            Next
        Next
    End Sub
End Module
