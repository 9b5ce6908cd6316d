Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit

''' <summary>The bulk window: new range, searches, download and closing.</summary>
Public Class BulkFormTests
    Inherits AddInTest

    ''' <summary>Starts the add-in on the rows and opens the bulk window on the cells picked.</summary>
    Private Function OpenBulk(address As String, ParamArray rows As String()) As bulkForm
        ' Answer must queue the pick before the click, because the bulk button opens Excel's modal
        ' range InputBox and PerformClick returns only after dialogTimer has typed the address and
        ' pressed OK.
        Dim window As Abfrage_Fenster = Start(rows)
        Answer(Pick(address))
        window.buttonBulk.PerformClick()
        ' Single fails the test if the pick opened no bulk window or more than one.
        Return Application.OpenForms.OfType(Of bulkForm)().Single()
    End Function

    Private Shared Function Column(bulk As bulkForm, name As String) As Object()
        ' Gives one named grid column as an array, row by row, so a whole column is checked in one
        ' Assert.Equal.
        Return bulk.SearchGridView.Rows.Cast(Of DataGridViewRow)().Select(Function(row) row.Cells(name).Value).ToArray()
    End Function

    Private Shared Function Results(bulk As bulkForm, row As Integer) As DataGridViewComboBoxCell
        ' The row's results combo box: Items holds the lines found, Value the line chosen.
        Return bulk.SearchGridView.Rows(row).Cells("Search_Results")
    End Function

    <Fact>
    Public Sub NewRange_RebuildsGridFromAnotherSelection()
        ' The first pick, A1:C2, takes name, seat and year from the first two rows, so Testwerk in
        ' row 3 stays outside it.
        Dim bulk As bulkForm = OpenBulk("A1:C2", "Muster;Berlin;2021", "Nordlicht;Kiel;2022", "Testwerk")
        Answer(Pick("A2:A3"))
        ' The new pick spans column A only, so the grid is rebuilt from its two rows and the seat
        ' and year columns are hidden.
        bulk.buttonEingabe.PerformClick()

        Assert.True(bulk.Visible)
        Assert.Equal("$A$2:$A$3", bulk.rangeBox.Text)
        Assert.False(bulk.firmenSitz.Visible Or bulk.jahrColumn.Visible)
        Assert.Equal({"Nordlicht", "Testwerk"}, Column(bulk, "Company_Search"))
    End Sub

    ''' <summary>
    ''' Which lines each row gets depends on reports.csv beside the server stub, and they come in
    ''' its short form: name, seat, year.
    ''' </summary>
    <Fact>
    Public Sub SearchAll_GivesEachCheckedRowItsShortResults()
        Dim bulk As bulkForm = OpenBulk("A1:C3", "Muster;Berlin;2021", "Nordlicht;;", "Testwerk")
        ' Unchecking the third row (Testwerk) keeps it out of the search, so its Items stay empty.
        bulk.SearchGridView.Rows(2).Cells("Selected_Company").Value = False
        bulk.buttonSuche.PerformClick()

        Assert.Equal({"Muster Maschinenbau GmbH, Berlin, 2021"}, Results(bulk, 0).Items.Cast(Of String)())
        ' Nordlicht has no seat and no year, so every Nordlicht report is found, and the first
        ' line becomes the chosen Value.
        Assert.Equal({"Nordlicht Bäckerei KG, Kiel, 2021", "Nordlicht Bäckerei KG, Kiel, 2022"}, Results(bulk, 1).Items.Cast(Of String)())
        Assert.Equal("Nordlicht Bäckerei KG, Kiel, 2021", Results(bulk, 1).Value)
        Assert.Empty(Results(bulk, 2).Items)
        Assert.True(bulk.buttonDownload.Enabled)

        ' searched again without the year, and with a year that finds nothing
        bulk.SearchGridView.Rows(0).Cells("jahrColumn").Value = Nothing
        bulk.SearchGridView.Rows(1).Cells("jahrColumn").Value = "2030"
        bulk.buttonSuche.PerformClick()
        ' With 2030 as the year, row 1 is expected to have no chosen line; the download afterwards
        ' still ends with the success message.
        Assert.Null(Results(bulk, 1).Value)
        bulk.buttonDownload.PerformClick()
        Assert.Equal("Alle Berichte wurden erfolgreich heruntergeladen.", Messages.Last())
    End Sub

    <Fact>
    Public Sub SearchButtonOfARow_GivesItTheLongResults()
        Dim bulk As bulkForm = OpenBulk("A1:B2", "Beispiel;Hamburg", "Muster;Berlin")
        ' OnCellContentClick is protected, so it is invoked by reflection to act as a click on the
        ' row's search button.
        Dim click As MethodInfo = GetType(DataGridView).GetMethod("OnCellContentClick", BindingFlags.NonPublic Or BindingFlags.Instance)
        click.Invoke(bulk.SearchGridView, {New DataGridViewCellEventArgs(bulk.Search_Button.Index, 0)})

        ' The row-wise search uses the long form, with register and fiscal period. No year is
        ' given, so both years are listed.
        Assert.Equal({"Beispiel Handels AG, Hamburg, HRB 67890, Geschäftsjahr 01.01.2021 - 31.12.2021",
                      "Beispiel Handels AG, Hamburg, HRB 67890, Geschäftsjahr 01.01.2022 - 31.12.2022"}, Results(bulk, 0).Items.Cast(Of String)())
        Assert.Equal({"true", "0"}, Column(bulk, "searchLongLocked"))
        Assert.Empty(Results(bulk, 1).Items)
        Assert.True(bulk.buttonDownload.Enabled)

        ' searched again without the seat, then a report of another seat chosen
        bulk.SearchGridView.Rows(0).Cells("firmenSitz").Value = Nothing
        click.Invoke(bulk.SearchGridView, {New DataGridViewCellEventArgs(bulk.Search_Button.Index, 0)})
        ' After the seat is cleared, the search runs on the name alone, and Items(2) is a report
        ' of another seat.
        Results(bulk, 0).Value = Results(bulk, 0).Items(2)
        bulk.buttonDownload.PerformClick()
        Assert.Equal("Alle Berichte wurden erfolgreich heruntergeladen.", Messages.Last())
    End Sub

    <Fact>
    Public Sub Download_LinksEachRowsReportAndUnchecksIt()
        Dim bulk As bulkForm = OpenBulk("A1:C2", "Muster;Berlin;2021", "Nordlicht;;2022")
        bulk.buttonSuche.PerformClick()
        bulk.buttonDownload.PerformClick()

        Assert.Equal("Alle Berichte wurden erfolgreich heruntergeladen.", Messages.Last())
        Dim overview = Sheet("GReports")
        Assert.Same(overview, Host.ActiveWorkbook.ActiveSheet)
        ' GReports becomes the active sheet, with the header "Excel Blatt" in C2.
        Assert.Equal("Excel Blatt", overview.Cells(2, 3).Value)
        Assert.Equal({False, False}, Column(bulk, "Selected_Company"))
        For row As Integer = 0 To 1
            ' From row 3 on, column C of the overview names each report's sheet, and column B
            ' holds the chosen line.
            Dim report = Sheet(overview.Cells(row + 3, 3).Value)
            Assert.Equal(Results(bulk, row).Value, overview.Cells(row + 3, 2).Value)
            ' Link indexes 1 and 3 mean two links per report row; the first of each pair points to
            ' A1 of the quoted report sheet.
            Assert.Equal("'" & report.Name & "'!A1", overview.Hyperlinks(2 * row + 1).SubAddress)
            ' The report page's header row lands in row 1 and its Firma row in row 2, so B2 holds
            ' the company.
            Assert.Equal({"Muster Maschinenbau GmbH", "Nordlicht Bäckerei KG"}(row), report.Cells(2, 2).Value)
        Next
    End Sub

    <Fact>
    Public Sub Download_KeepsErrorLinesAndFailedDownloadsChecked()
        ' "Gibt es nicht" matches nothing, so the service's "No search results." line becomes that
        ' row's Value.
        Dim bulk As bulkForm = OpenBulk("A1:A3", "Testwerk", "Gibt es nicht", "Nordlicht")
        bulk.buttonSuche.PerformClick()
        Assert.Equal("No search results.", Results(bulk, 1).Value)
        ' a line the service no longer has
        Results(bulk, 2).Items.Add("Nordlicht Bäckerei KG, Kiel, 1999")
        ' No report matches this line, so the report request fails and the row's download fails.
        Results(bulk, 2).Value = "Nordlicht Bäckerei KG, Kiel, 1999"
        bulk.buttonDownload.PerformClick()

        Assert.Equal("2 Berichte konnten nicht heruntergeladen werden und bleiben mit einem Häkchen markiert.", Messages.Last())
        Assert.True(Host.DisplayAlerts)
        ' Only Testwerk was downloaded and unchecked; its two links are the only ones in GReports.
        Assert.Equal({False, True, True}, Column(bulk, "Selected_Company"))
        Assert.Equal(2, Sheet("GReports").Hyperlinks.Count)
    End Sub

    <Fact>
    Public Sub Closing_BringsSearchWindowBack()
        Dim bulk As bulkForm = OpenBulk("A1", "Muster")
        Dim window As Abfrage_Fenster = Application.OpenForms.OfType(Of Abfrage_Fenster)().Single()
        ' Opening the bulk window hides the search window, and closing it shows the search window
        ' again.
        Assert.False(window.Visible)
        bulk.Close()

        Assert.True(window.Visible)
    End Sub
End Class
