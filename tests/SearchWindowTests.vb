Imports System.Windows.Forms
Imports Xunit

''' <summary>The search window: start, search, downloads and opening the bulk window.</summary>
Public Class SearchWindowTests
    Inherits AddInTest

    ''' <summary>
    ''' Drives a search as a user would: a fresh window from Start, company, year and seat typed in,
    ''' then a click on Search so its handler runs; year and seat default to empty, so a test can
    ''' search by company alone.
    ''' </summary>
    Private Function Search(company As String, Optional year As String = "", Optional seat As String = "") As Abfrage_Fenster
        Dim window As Abfrage_Fenster = Start()
        window.companyBox.Text = company
        window.boxJahr.Text = year
        window.boxFirmensitz.Text = seat
        window.buttonSearch.PerformClick()
        Return window
    End Function

    ''' <summary>
    ''' Turns the result list into a String array so a whole list can be compared with one
    ''' Assert.Equal; Cast(Of String) throws if any item is not a String.
    ''' </summary>
    Private Shared Function Lines(window As Abfrage_Fenster) As String()
        Return window.resultBox.Items.Cast(Of String)().ToArray()
    End Function

    <Fact>
    Public Sub Start_ShowsSearchWindowWithFocusInCompanyBox()
        Dim window As Abfrage_Fenster = Start()

        Assert.True(window.Visible)
        ' The window is shown and the company box holds focus right after start.
        Assert.Same(window.companyBox, window.ActiveControl)
    End Sub

    <Fact>
    Public Sub Search_ListsOnlyLinesOfTheYearAndSavesCriteria()
        ' The term " Muster " has spaces around it, but the saved searchTerm is "Muster", so the
        ' term is trimmed before it is stored; the year 2021 keeps only the two 2021 lines and
        ' enables the report button.
        Dim window As Abfrage_Fenster = Search(" Muster ", "2021")

        Assert.Equal({"Muster Maschinenbau GmbH, Berlin, 2021", "Raiffeisenbank Musterdorf eG, Musterdorf, 2021"}, Lines(window))
        Assert.True(window.buttonReport.Enabled)
        Assert.Equal("Muster", Global.Bundesanzeiger.My.MySettings.Default.searchTerm)
        Assert.Equal("2021", Global.Bundesanzeiger.My.MySettings.Default.sucheJahr)
        ' This test never ticks the extended box, and its state is saved as the string "0".
        Assert.Equal("0", Global.Bundesanzeiger.My.MySettings.Default.sucheExtended)
    End Sub

    <Fact>
    Public Sub Search_NeedsNameOrRegisterNumber()
        Dim window As Abfrage_Fenster = Search("")
        ' An empty name shows one prompt and leaves the result list empty.
        Assert.Equal({"Bitte zuerst einen Firmennamen zur Suche angeben."}, Messages)
        Assert.Empty(window.resultBox.Items)

        ' A register type and number stand in for the name; with the extended box ticked, each
        ' line carries the register number and a fiscal-year span.
        window.companyRegisterType.Text = "HRB"
        window.companyRegisterNumber.Text = "67890"
        window.boxExtended.Checked = True
        window.buttonSearch.PerformClick()
        Assert.Equal({"Beispiel Handels AG, Hamburg, HRB 67890, Geschäftsjahr 01.01.2021 - 31.12.2021",
                      "Beispiel Handels AG, Hamburg, HRB 67890, Geschäftsjahr 01.01.2022 - 31.12.2022"}, Lines(window))
    End Sub

    <Fact>
    Public Sub Download_PutsSelectedReportOnNewActiveSheet()
        Dim window As Abfrage_Fenster = Start()
        window.companyBox.Text = "Nordlicht"
        window.boxExtended.Checked = True
        window.buttonSearch.PerformClick()
        ' Index 1 is the second Nordlicht line, and its report gives 2022 in B5 below.
        window.resultBox.SelectedIndex = 1
        window.buttonReport.PerformClick()

        ' The new sheet is named "G" plus Counter, becomes the active sheet, and takes the
        ' workbook from one sheet to two; it holds a Posten/Wert table with the company in B2.
        Dim report = Sheet("G" & Counter)
        Assert.Same(report, Host.ActiveWorkbook.ActiveSheet)
        Assert.Equal({"Posten", "Wert", "Firma", "Nordlicht Bäckerei KG"}, {report.Cells(1, 1).Value, report.Cells(1, 2).Value, report.Cells(2, 1).Value, report.Cells(2, 2).Value})
        Assert.Equal("2022", report.Cells(5, 2).Value)
        Assert.Equal(2, Host.ActiveWorkbook.Sheets.Count)
    End Sub

    <Fact>
    Public Sub Download_NeedsASelectedReportLine()
        Dim window As Abfrage_Fenster = Search("Nordlicht")
        ' Searching alone selects nothing, so the click shows one prompt and adds no sheet.
        window.buttonReport.PerformClick()

        Assert.Equal({"Bitte zuerst einen Report aus der Liste unten anwählen."}, Messages)
        Assert.Equal(1, Host.ActiveWorkbook.Sheets.Count)
    End Sub

    <Fact>
    Public Sub WrongToken_ShowsErrorLineThatDownloadsNothing()
        ' An unusable Token turns the whole result list into one error line.
        Global.Bundesanzeiger.My.MySettings.Default("Token") = "falsch"
        Dim window As Abfrage_Fenster = Search("Muster")
        Assert.Equal({"Error: Token invalid."}, Lines(window))

        window.resultBox.SelectedIndex = 0
        ' Downloading that error line shows no message and adds no sheet.
        window.buttonReport.PerformClick()
        Assert.Empty(Messages)
        Assert.Equal(1, Host.ActiveWorkbook.Sheets.Count)
    End Sub

    <Fact>
    Public Sub DownloadAll_LinksEveryResultFromGReports()
        Dim window As Abfrage_Fenster = Search("Muster", seat:="Berlin")
        ' With the download-all box ticked, one click builds the GReports overview sheet and makes
        ' it active, with bold headers in row 2 and one result per row from row 3.
        window.alleDownload.Checked = True
        window.buttonReport.PerformClick()

        Dim overview = Sheet("GReports")
        Assert.Same(overview, Host.ActiveWorkbook.ActiveSheet)
        Assert.Equal({"Melrizo.net Firmenabschluss", "Excel Blatt"}, {overview.Cells(2, 2).Value, overview.Cells(2, 3).Value})
        Assert.True(overview.Cells(2, 2).Font.Bold)
        Assert.Equal(6, overview.Hyperlinks.Count)
        ' Rows 3 to 5 match the odd hyperlinks 2*row-5, so row 3 maps to link 1, row 4 to link 3
        ' and row 5 to link 5. Each link points at A1 of the sheet named in column C, column B
        ' repeats the result line, and that line ends with the target sheet's B5 value.
        For row As Integer = 3 To 5
            Dim target = Sheet(overview.Cells(row, 3).Value)
            Assert.Equal("'" & target.Name & "'!A1", overview.Hyperlinks(2 * row - 5).SubAddress)
            Assert.Equal(Lines(window)(row - 3), overview.Cells(row, 2).Value)
            Assert.EndsWith(target.Cells(5, 2).Value, overview.Cells(row, 2).Value)
        Next
    End Sub

    <Fact>
    Public Sub DownloadAll_SecondRunKeepsExcelsNameForTheOverview()
        Dim window As Abfrage_Fenster = Search("Testwerk")
        window.alleDownload.Checked = True
        window.buttonReport.PerformClick()
        ' On the second run the overview keeps Excel's default "Tabelle…" name, and its first link
        ' leads to the newest G sheet.
        window.buttonReport.PerformClick()

        Dim overview = Host.ActiveWorkbook.ActiveSheet
        Assert.StartsWith("Tabelle", overview.Name)
        Assert.Equal("'G" & Counter & "'!A1", overview.Hyperlinks(1).SubAddress)
        Assert.Equal("Testwerk Software GmbH", Sheet("G" & Counter).Cells(2, 2).Value)
    End Sub

    <Fact>
    Public Sub DownloadAll_AsksAboveFiftyResultsAndWarnsOfSheetLimit()
        Dim window As Abfrage_Fenster = Search("Muster", seat:="Berlin")
        window.alleDownload.Checked = True
        ' The 48 extra lines and the search results give 51 lines, the count the question names,
        ' so the search found 3 lines.
        For number As Integer = 1 To 48
            window.resultBox.Items.Add("Muster Maschinenbau GmbH, Berlin, 2020")
        Next
        ' With the prepared No answer, the run stops after the question and the workbook keeps its
        ' one sheet.
        Answer(Press(DialogResult.No))
        window.buttonReport.PerformClick()
        Assert.StartsWith("Diese Operation benötigt viel Arbeitsspeicher. 51 Blätter", Messages.Single())
        Assert.Equal(1, Host.ActiveWorkbook.Sheets.Count)

        window.buttonSearch.PerformClick()
        ' The workbook is filled up to 248 sheets, so the next download-all run warns that 2 firms
        ' are too many and adds no sheet.
        Do While Host.ActiveWorkbook.Sheets.Count < 248
            Host.Worksheets.Add()
        Loop
        window.buttonReport.PerformClick()
        Assert.StartsWith("2 ausgewählte Firmen sind mit dieser Excel Version zu viel.", Messages.Last())
        Assert.Equal(248, Host.ActiveWorkbook.Sheets.Count)
    End Sub

    <Fact>
    Public Sub Downloads_ShowAFailedQueryAndAMissingWorkbook()
        Dim window As Abfrage_Fenster = Search("Testwerk")
        ' a line the service no longer has
        window.resultBox.Items.Add("Testwerk Software GmbH, Dresden, 1999")
        window.resultBox.SelectedIndex = 1
        window.buttonReport.PerformClick()
        Assert.StartsWith("System.Net.WebException", Messages.Last())
        ' After a failed single download, a WebException message shows and DisplayAlerts is True
        ' again.
        Assert.True(Host.DisplayAlerts)

        window.alleDownload.Checked = True
        window.buttonReport.PerformClick()
        Assert.StartsWith("System.Net.WebException", Messages.Last())
        ' A failed download-all run ends the same way.
        Assert.True(Host.DisplayAlerts)

        Host.ActiveWorkbook = Nothing
        window.buttonReport.PerformClick()
        window.alleDownload.Checked = False
        window.buttonReport.PerformClick()
        ' With no active workbook, both download modes show the same prompt; Skip(2) passes over
        ' the two exception messages.
        Assert.Equal({"Bitte öffne zuerst ein Excel Workbook!", "Bitte öffne zuerst ein Excel Workbook!"}, Messages.Skip(2))
    End Sub

    <Fact>
    Public Sub Bulk_FillsGridFromPickedCells()
        ' The semicolon-separated parts of each argument come back as company, seat and year in
        ' one grid row.
        Dim window As Abfrage_Fenster = Start("Muster;Berlin;2021", ";Kiel;", "Nordlicht;;2022")
        Answer(Pick("Tabelle1!A1:C3"))
        window.buttonBulk.PerformClick()

        Dim bulk As bulkForm = Application.OpenForms.OfType(Of bulkForm)().Single()
        Assert.False(window.Visible)
        Assert.Equal("$A$1:$C$3", bulk.rangeBox.Text)
        Assert.True(bulk.firmenSitz.Visible And bulk.jahrColumn.Visible)
        Dim grid As DataGridView = bulk.SearchGridView
        Assert.Equal(3, grid.Rows.Count)
        ' The row with an empty company (";Kiel;") is not selected but still keeps its seat, while
        ' the other two rows are selected.
        Assert.Equal({True, False, True}, grid.Rows.Cast(Of DataGridViewRow)().Select(Function(row) row.Cells("Selected_Company").Value))
        Assert.Equal({"Muster", "Berlin", "2021"}, {grid.Rows(0).Cells("Company_Search").Value, grid.Rows(0).Cells("firmenSitz").Value, grid.Rows(0).Cells("jahrColumn").Value})
        Assert.Equal("Kiel", grid.Rows(1).Cells("firmenSitz").Value)
        Assert.Equal("2022", grid.Rows(2).Cells("jahrColumn").Value)
    End Sub

    <Fact>
    Public Sub Bulk_CancelBringsSearchWindowBack()
        Dim window As Abfrage_Fenster = Start("Muster")
        ' With no prepared pick answer, the click shows one message, keeps the search window
        ' visible and opens no bulk form.
        window.buttonBulk.PerformClick()

        Assert.Single(Messages)
        Assert.True(window.Visible)
        Assert.Empty(Application.OpenForms.OfType(Of bulkForm)())
    End Sub
End Class
