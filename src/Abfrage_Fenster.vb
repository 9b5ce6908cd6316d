' Searches a web API for company report entries and turns the chosen entries into Excel
' worksheets. The search handler saves its filters (name, year, location, register type and
' number, long-results flag) in My.Settings. It then lists the returned strings in resultBox and
' enables the report button. The report handler rebuilds the request from those saved settings,
' not from the current text boxes, so it always fetches what the last search asked for. It fills
' one new sheet per entry through Excel web QueryTables, optionally adding an overview sheet of
' links. The bulk handler lets the user pick a cell range and copies it into a bulkForm grid,
' hiding this window until that form closes.
Imports System.Net
Imports System.IO
Imports System.Web
Imports System.Text.Json


Public Class Abfrage_Fenster

    ''' <summary>
    ''' Puts the cursor in the company box so the user can type a name straight away.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        Me.companyBox.Select()

    End Sub
    ''' <summary>
    ''' Needs a company name or a register number. When only the register number is given,
    ''' search_term is sent empty. The progress form has a range of 0 to 1 and takes its single step
    ''' once the request has finished.
    ''' </summary>
    Private Sub buttonSearch_Click(sender As Object, e As EventArgs) Handles buttonSearch.Click


        ' Sets the process-wide protocol before any request is created, so the HTTPS call uses TLS
        ' 1.2.
        ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
        ' The trimmed year is used twice: as the optional search_start_year parameter and as a
        ' text filter on the returned rows.
        Dim searchyear As String = Trim(boxJahr.Text)

        ' `And` evaluates both sides. The search is refused only when both the name and the
        ' register number are blank.
        If Trim(companyBox.Text) = "" And Trim(companyRegisterNumber.Text) = "" Then
            MsgBox("Bitte zuerst einen Firmennamen zur Suche angeben.")
            Exit Sub
        End If

        Dim progressForm As ProgressForm = New ProgressForm()
        progressForm.ProgressBar1.Minimum = 0
        progressForm.ProgressBar1.Maximum = 1
        progressForm.ProgressBar1.Value = 0
        progressForm.Show()
        ' Lets the progress form paint before the request blocks the UI thread.
        Application.DoEvents()

        ' Clear the results list before a new search
        resultBox.Items.Clear()

        ' set settings for search in config file
        My.Settings.searchTerm = Trim(companyBox.Text)
        ' These saved values are what buttonReport_Click reads later. If the boxes are edited
        ' after a search, the report still uses the old search's values.
        My.Settings.sucheJahr = searchyear
        My.Settings.sucheSitz = Trim(boxFirmensitz.Text)

        My.Settings.companyRegisterNumber = Trim(companyRegisterNumber.Text)
        My.Settings.companyRegisterType = Trim(companyRegisterType.Text)

        ' The flag is stored as the text "true" or "0" and sent unchanged as search_long_results.
        If boxExtended.Checked Then
            My.Settings.sucheExtended = "true"
        Else
            My.Settings.sucheExtended = "0"
        End If

        ' Persists the settings, so the last search's filters survive a restart of the add-in.
        My.Settings.Save()

        ' request from new api

        Try


            ' The endpoint path is appended directly to ApiUrl, so ApiUrl must end with a slash.
            ' Only the user-supplied values are URL-encoded.
            Dim searchUrl As String = My.Settings.ApiUrl & "add-in/search/" & "?token=" & My.Settings.Token & "&search_term=" & HttpUtility.UrlEncode(My.Settings.searchTerm) & "&search_long_results=" & HttpUtility.UrlEncode(My.Settings.sucheExtended)

            ' add optional parameters
            ' jahr
            If Trim(boxJahr.Text) <> "" Then
                ' Each optional parameter is added only when its box is non-blank. The value comes
                ' from the settings, which hold the same trimmed text.
                searchUrl = searchUrl & "&search_start_year=" & HttpUtility.UrlEncode(My.Settings.sucheJahr)
            End If

            ' sitz
            If Trim(boxFirmensitz.Text) <> "" Then
                searchUrl = searchUrl & "&search_location=" & HttpUtility.UrlEncode(My.Settings.sucheSitz)
            End If

            ' Registerart
            If Trim(companyRegisterType.Text) <> "" Then
                searchUrl = searchUrl & "&companyRegisterType=" & HttpUtility.UrlEncode(My.Settings.companyRegisterType)
            End If

            ' Registernummer
            If Trim(companyRegisterNumber.Text) <> "" Then
                searchUrl = searchUrl & "&companyRegisterNumber=" & HttpUtility.UrlEncode(My.Settings.companyRegisterNumber)
            End If

            ' start query
            Dim searchWebRequest As HttpWebRequest = HttpWebRequest.Create(searchUrl)
            searchWebRequest.UserAgent = "Test"
            ' A non-success HTTP status makes GetResponse throw. The Catch below shows that error
            ' and no rows are added.
            Dim searchresponseStream As Stream = searchWebRequest.GetResponse().GetResponseStream()
            Dim searchJson As String
            Using searchStreamReader As New StreamReader(searchresponseStream)
                ' The whole JSON body is read into memory before it is parsed.
                searchJson = searchStreamReader.ReadToEnd()
            End Using

            ' put report response into results box

            Using doc As JsonDocument = JsonDocument.Parse(searchJson)


                Dim root As JsonElement = doc.RootElement
                ' Expects an object with a "data" array of strings. A missing key, a non-array
                ' value or a non-string element throws and ends up in the Catch.
                Dim databaseData As JsonElement = root.GetProperty("data")

                ' Rows are kept in server order.
                For Each searchValue As JsonElement In databaseData.EnumerateArray

                    ' put response in variable
                    Dim actRowString As String = searchValue.GetString()

                    'Do not add empty rows
                    If Not String.IsNullOrEmpty(actRowString) Then
                        ' fill the resultsobject
                        If actRowString.Contains(searchyear) Then
                            ' A row is kept only if it contains the year text. For example, with
                            ' year "2019", a row mentioning 2019 is listed and one without it is
                            ' dropped. Server message rows such as "No search results." also
                            ' arrive as plain strings here, which is why the report handler checks
                            ' for those exact texts.
                            resultBox.Items.Add(actRowString)
                        End If
                    End If

                Next

            End Using

            ' Reached only when the request and parsing both succeeded, so the report button is
            ' enabled only after a usable response.
            buttonReport.Enabled = True
            resultBox.Select()


        Catch ex As Exception
            ' The full exception text, stack trace included, is shown to the user.
            MsgBox(ex.ToString)
            progressForm.Close()
        End Try

        ' The single step takes the bar from 0 to its maximum of 1.
        progressForm.ProgressBar1.Value += 1
        Application.DoEvents()
        progressForm.Close()


    End Sub

    ''' <summary>
    ''' Has two modes. With alleDownload checked, every listed entry gets its own sheet, plus an
    ''' overview sheet that links to each one. Otherwise only the selected entry is downloaded. Each
    ''' sheet is filled by a QueryTable that Excel refreshes from the report endpoint.
    ''' </summary>
    Private Sub buttonReport_Click(sender As Object, e As EventArgs) Handles buttonReport.Click
        'Newdownload with growing selection

        ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12

        ' Works on the Excel instance hosting the add-in and on its active workbook.
        Dim excelApplication As Microsoft.Office.Interop.Excel.Application = Globals.ThisAddIn.Application
        Dim wb As Microsoft.Office.Interop.Excel.Workbook = excelApplication.ActiveWorkbook
        ' Limit used below to decide whether all results fit as new sheets.
        Dim maxworksheetcount = 250

        ' create form for progress bar
        Dim progressForm As ProgressForm = New ProgressForm()
        progressForm.ProgressBar1.Minimum = 0
        progressForm.ProgressBar1.Value = 0

        If alleDownload.Checked Then

            Dim searchCount As Integer
            Dim openSheets As Integer
            Dim availableSheets As Integer

            Dim tooMuch As Integer


            ' The count includes server message lines, which the loop later skips without adding a
            ' sheet.
            searchCount = resultBox.Items.Count
            progressForm.ProgressBar1.Maximum = searchCount

            ' Checked before wb.Sheets is read, which needs an open workbook.
            If wb Is Nothing Then
                MsgBox("Bitte öffne zuerst ein Excel Workbook!")
                Exit Sub
            End If

            openSheets = wb.Sheets.Count
            ' The overview sheet counts as well. Worked example: with 200 sheets open and 60
            ' results, availableSheets is 49 and tooMuch is 11.
            availableSheets = maxworksheetcount - openSheets - 1

            If (searchCount > availableSheets) Then

                tooMuch = searchCount - availableSheets

                ' Tells the user how many results are over the limit, then stops without adding
                ' any sheet.
                System.Windows.Forms.MessageBox.Show(tooMuch.ToString & " ausgewählte Firmen sind mit dieser Excel Version zu viel. Excel erlaubt nur " & maxworksheetcount.ToString & " Blätter in einem Arbeitsbuch.", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
                GoTo ExitDownload

            Else
                ' A confirmation appears only above 50 sheets. Answering No, like too many sheets
                ' above, jumps past Close, which is fine because the progress form has not been
                ' shown yet.
                If searchCount > 50 Then
                    Dim result = MessageBox.Show("Diese Operation benötigt viel Arbeitsspeicher. " & searchCount.ToString & " Blätter werden hinzugefügt. " & "Falls" & "du viele andere Programme offen hast, solltest du diese besser erst schließen, sonst könnte dein PC abstürzen. Möchtest du fortfahren?", "Arbeitsspeicher Warnung", MessageBoxButtons.YesNo, MessageBoxIcon.Warning)

                    If result = Windows.Forms.DialogResult.No Then
                        GoTo ExitDownload
                    End If

                End If

            End If


            ' Shown only once the limit and memory checks have passed.
            progressForm.Show()

            ' create new worksheet and overview report
            Dim overviewWorksheet As Microsoft.Office.Interop.Excel.Worksheet = excelApplication.Worksheets.Add

            Try
                ' Renaming fails if a sheet with this name already exists. The exception is
                ' swallowed and the sheet keeps Excel's default name, but it is still used as the
                ' overview.
                overviewWorksheet.Name = "GReports"
            Catch ex As Exception ' worksheet already present
            End Try

            ' Headers go in row 2, columns B and C; entries start in row 3.
            overviewWorksheet.Cells(2, 2).Value = "Melrizo.net Firmenabschluss"
            overviewWorksheet.Cells(2, 2).Font.Bold = True
            overviewWorksheet.Cells(2, 3).Value = "Excel Blatt"
            overviewWorksheet.Cells(2, 3).Font.Bold = True


            ' Next free overview row, advanced once per downloaded report.
            Dim actRow As Integer = 3

            ' Each item is late-bound as Object and compared with the message texts as a string.
            For Each resultLine In resultBox.Items
                ' Error lines are no reports, as in the single download below.
                If resultLine = "No search results." OrElse resultLine = "Error: Token invalid." OrElse resultLine = "Error: Search Term empty." OrElse resultLine = "Error: Token request limit reached." Then
                    Continue For
                End If
                ' define URL String for current company
                Dim url As String = "URL;" & My.Settings.ApiUrl & "add-in/report/" & "?token=" & My.Settings.Token & "&search_term=" & HttpUtility.UrlEncode(My.Settings.searchTerm) & "&search_long_results=" & HttpUtility.UrlEncode(My.Settings.sucheExtended) & "&report_string=" & HttpUtility.UrlEncode(resultLine.ToString)

                ' add optional paramters
                ' Jahr
                If My.Settings.sucheJahr <> "" Then
                    ' The report URL carries the same optional filters as the search did, taken
                    ' from the saved settings. The "URL;" prefix makes the string a web-query
                    ' connection for QueryTables.Add.
                    url = url & "&search_start_year=" & HttpUtility.UrlEncode(My.Settings.sucheJahr)

                End If

                ' Sitz

                If My.Settings.sucheSitz <> "" Then
                    url = url & "&search_location=" & HttpUtility.UrlEncode(My.Settings.sucheSitz)

                End If

                ' Registerart
                If My.Settings.companyRegisterType <> "" Then
                    url = url & "&companyRegisterType=" & HttpUtility.UrlEncode(My.Settings.companyRegisterType)

                End If

                ' Registernummer
                If My.Settings.companyRegisterNumber <> "" Then
                    url = url & "&companyRegisterNumber=" & HttpUtility.UrlEncode(My.Settings.companyRegisterNumber)

                End If


                ' try to add new worksheet to the active workbook.
                Try
                    ' The active workbook is read again on each pass, so the sheets go into
                    ' whichever workbook is active at that moment.
                    Dim actbook As Microsoft.Office.Interop.Excel.Workbook = Globals.ThisAddIn.Application.ActiveWorkbook
                    Dim oXLWrksht As Microsoft.Office.Interop.Excel.Worksheet = _
                    actbook.Worksheets.Add


                    ' update the counter variable to create a unique name for new worksheets and rename the worksheet to this name
                    Try
                        ' Counter is incremented and saved before the rename, so every attempt
                        ' uses up a number. For example, Counter 7 becomes 8, the sheet is named
                        ' "G8", and the next run starts from 8.
                        My.Settings.Counter += 1
                        My.Settings.Save()
                        ' If the name is taken, the empty Catch keeps Excel's default name.
                        ' Finally still runs the query, and the links below read oXLWrksht.Name,
                        ' so they point to the actual name.
                        oXLWrksht.Name = "G" & My.Settings.Counter
                    Catch ex As Exception ' worksheet name present already
                    Finally
                        ' Alerts are turned off while the web query runs, so Excel prompts don't
                        ' stop the loop. They are turned on again after the links are written, or
                        ' in the outer Catch.
                        Globals.ThisAddIn.Application.DisplayAlerts = False
                        Dim qt As Microsoft.Office.Interop.Excel.QueryTable = oXLWrksht.QueryTables.Add(url, oXLWrksht.Range("A1"))
                        With qt
                            ' Imports every HTML table on the report page.
                            .WebSelectionType = Microsoft.Office.Interop.Excel.XlWebSelectionType.xlAllTables
                            ' With BackgroundQuery False the refresh is synchronous, so the sheet
                            ' is filled before its links are written and the next entry starts.
                            .Refresh(BackgroundQuery:=False)
                        End With

                        ' An empty Address with a SubAddress makes the link internal to the
                        ' workbook. Quoting the sheet name gives, for example, 'G8'!A1, which also
                        ' works for names with spaces.
                        overviewWorksheet.Hyperlinks.Add(Anchor:=overviewWorksheet.Cells(actRow, 2), Address:="", SubAddress:="'" & oXLWrksht.Name & "'!A1", TextToDisplay:=resultLine.ToString)
                        ' Column C shows the target sheet's name as its link text.
                        overviewWorksheet.Hyperlinks.Add(Anchor:=overviewWorksheet.Cells(actRow, 3), Address:="", SubAddress:="'" & oXLWrksht.Name & "'!A1", TextToDisplay:=oXLWrksht.Name)

                        actRow += 1

                        Globals.ThisAddIn.Application.DisplayAlerts = True
                    End Try


                Catch ex As Exception
                    ' Any failure stops the remaining downloads. Sheets and links already added
                    ' stay in the workbook.
                    Globals.ThisAddIn.Application.DisplayAlerts = True
                    MsgBox(ex.ToString)
                    progressForm.Close()
                    Exit Sub
                End Try

                progressForm.ProgressBar1.Value += 1
                Application.DoEvents()
            Next

            ' Widens the columns to fit the link texts, then shows the overview sheet.
            overviewWorksheet.Columns.AutoFit()
            overviewWorksheet.Activate()

        Else ' single download with reporting

            ' get the string out of the list, and if it is in list, then process, else display message
            If resultBox.SelectedItem Is Nothing Then
                ' Stops here when nothing is selected, so SelectedItem is never Nothing below.
                MsgBox("Bitte zuerst einen Report aus der Liste unten anwählen.", vbInformation + vbOKOnly, "Auswahl benötigt")
                Exit Sub
            ElseIf resultBox.SelectedItem.ToString = "No search results." Then
                ' Server message lines are not reports, so nothing is downloaded and the handler
                ' ends silently.
                GoTo ExitDownload
            ElseIf resultBox.SelectedItem.ToString = "Error: Token invalid." Then
                GoTo ExitDownload
            ElseIf resultBox.SelectedItem.ToString = "Error: Search Term empty." Then
                GoTo ExitDownload
            ElseIf resultBox.SelectedItem.ToString = "Error: Token request limit reached." Then
                GoTo ExitDownload
            Else

                ' A single report gives a progress range of 0 to 1.
                progressForm.ProgressBar1.Maximum = 1
                progressForm.Show()

                ' Declared outside the Try so the sheet can still be activated after the query
                ' succeeds.
                Dim oXLWrksht As Microsoft.Office.Interop.Excel.Worksheet

                'define URL String for query

                Dim searchUrl As String = "URL;" & My.Settings.ApiUrl & "add-in/report/" & "?token=" & My.Settings.Token & "&search_term=" & HttpUtility.UrlEncode(My.Settings.searchTerm) & "&search_long_results=" & HttpUtility.UrlEncode(My.Settings.sucheExtended) & "&report_string=" & HttpUtility.UrlEncode(resultBox.SelectedItem.ToString)

                ' add optional parameters
                ' jahr
                If My.Settings.sucheJahr <> "" Then
                    ' Builds the same optional filters from the saved settings as the bulk loop
                    ' does.
                    searchUrl = searchUrl & "&search_start_year=" & HttpUtility.UrlEncode(My.Settings.sucheJahr)
                End If

                ' sitz
                If My.Settings.sucheSitz <> "" Then
                    searchUrl = searchUrl & "&search_location=" & HttpUtility.UrlEncode(My.Settings.sucheSitz)
                End If

                ' Registerart
                If My.Settings.companyRegisterType <> "" Then
                    searchUrl = searchUrl & "&companyRegisterType=" & HttpUtility.UrlEncode(My.Settings.companyRegisterType)
                End If
                ' Registernummer
                If My.Settings.companyRegisterNumber <> "" Then
                    searchUrl = searchUrl & "&companyRegisterNumber=" & HttpUtility.UrlEncode(My.Settings.companyRegisterNumber)
                End If

                ' try to add new worksheet to the active workbook.
                Try
                    Dim actbook As Microsoft.Office.Interop.Excel.Workbook = Globals.ThisAddIn.Application.ActiveWorkbook
                    oXLWrksht = actbook.Worksheets.Add

                    Try
                        My.Settings.Counter += 1
                        My.Settings.Save()
                        ' As in the loop above, a failed rename is ignored and the sheet keeps its
                        ' default name.
                        oXLWrksht.Name = "G" & My.Settings.Counter
                    Catch ex As Exception
                    Finally
                        ' execute query
                        Globals.ThisAddIn.Application.DisplayAlerts = False
                        ' The query is refreshed synchronously and imports all tables into the new
                        ' sheet from A1.
                        Dim qt As Microsoft.Office.Interop.Excel.QueryTable = oXLWrksht.QueryTables.Add(searchUrl, oXLWrksht.Range("A1"))
                        With qt
                            .WebSelectionType = Microsoft.Office.Interop.Excel.XlWebSelectionType.xlAllTables
                            .Refresh(BackgroundQuery:=False)
                        End With
                        Globals.ThisAddIn.Application.DisplayAlerts = True
                    End Try

                Catch ex As Exception
                    Globals.ThisAddIn.Application.DisplayAlerts = True
                    ' When no workbook was open at the start, the Add call fails. The user then
                    ' sees a short hint instead of the exception text.
                    MsgBox(If(wb Is Nothing, "Bitte öffne zuerst ein Excel Workbook!", ex.ToString))
                    progressForm.Close()
                    Exit Sub
                End Try


                progressForm.ProgressBar1.Value += 1
                Application.DoEvents()
                ' Brings the newly filled sheet to the front.
                oXLWrksht.Activate()

            End If


        End If

        ' Reached after a successful download in either mode. The GoTo exits jump past it to the
        ' label.
        progressForm.Close()
ExitDownload:

    End Sub

    ''' <summary>
    ''' Hides this window while Excel's range picker is open. The picked range is then copied row by
    ''' row into bulkForm's grid, and this window reappears when bulkForm closes.
    ''' </summary>
    Private Sub buttonBulk_Click(sender As Object, e As EventArgs) Handles buttonBulk.Click
        Dim bulkForm As bulkForm = New bulkForm
        ' The handler is attached before bulkForm is shown, so closing it always brings this
        ' window back.
        AddHandler bulkForm.FormClosed, AddressOf BulkDownloader_FormClosed

        Me.Hide()
        Dim myRange As Microsoft.Office.Interop.Excel.Range = Nothing
        Try
            ' Type 8 makes InputBox return a Range. On Cancel Excel returns False, which cannot be
            ' converted to a Range, so the exception is treated as a cancel.
            myRange = Globals.ThisAddIn.Application.InputBox("Zellen mit Firmennamen in erster und falls gewünscht Firmensitz in zweiter und Jahr in dritter Spalte auswählen.", Type:=8)
        Catch ex As Exception ' cancel was pressed
            bulkForm.Close()
            Me.Show()
            Exit Sub
        End Try

        ' give the user the option to make changes
        bulkForm.Show()
        If Not IsNothing(myRange) Then
            ' Shows the picked range as an absolute A1 address, for example $C$2:$E$4.
            bulkForm.rangeBox.Text = myRange.Address(, , Microsoft.Office.Interop.Excel.XlReferenceStyle.xlA1)
        Else
            bulkForm.rangeBox.Text = ""
        End If


        If Not IsNothing(myRange) Then

            ' configure columns for search if second or third column are present
            If (myRange.Columns.Count > 1) Then
                ' The location column is shown only when the range has at least two columns.
                bulkForm.SearchGridView.Columns("firmenSitz").Visible = True
            Else
                bulkForm.SearchGridView.Columns("firmenSitz").Visible = False
            End If

            If (myRange.Columns.Count > 2) Then
                ' The year column is shown only when the range has at least three columns.
                bulkForm.SearchGridView.Columns("jahrColumn").Visible = True
            Else
                bulkForm.SearchGridView.Columns("jahrColumn").Visible = False
            End If


            ' Stays -1 until the first cell starts the first grid row.
            Dim gridRowIndex As Integer = -1
            Dim previousRow As Integer = -1
            ' Columns are counted relative to the range's first column. For example, for C2:E4
            ' minColumn is 3, so a cell in E3 has relative column 3 and goes to the year column.
            Dim minColumn As Integer = myRange.Cells(1).Column


            ' Cells of a single rectangular range are enumerated row by row, left to right. A
            ' change of worksheet row therefore marks the start of a new grid row.
            For Each cell In myRange.Cells

                Dim currentRow As Integer = cell.Row
                Dim relativeColumn As Integer = cell.Column - minColumn + 1


                ' Adds exactly one grid row per worksheet row of the range.
                If (currentRow <> previousRow) Then
                    ' add a new Row
                    gridRowIndex = bulkForm.SearchGridView.Rows.Add()
                    previousRow = currentRow


                End If

                If relativeColumn = 1 Then
                    If Not IsNothing(cell.Value) Then
                        ' A row with a company name is pre-selected. A row whose first cell is
                        ' empty stays unselected and gets no name.
                        bulkForm.SearchGridView.Rows(gridRowIndex).Cells(bulkForm.SearchGridView.Columns.Item("Selected_Company").Index).Value = True
                        bulkForm.SearchGridView.Rows(gridRowIndex).Cells(bulkForm.SearchGridView.Columns.Item("Company_Search").Index).Value = cell.Value
                    Else
                        bulkForm.SearchGridView.Rows(gridRowIndex).Cells(bulkForm.SearchGridView.Columns.Item("Selected_Company").Index).Value = False

                    End If

                ElseIf relativeColumn = 2 Then
                    If Not IsNothing(cell.Value) Then
                        bulkForm.SearchGridView.Rows(gridRowIndex).Cells(bulkForm.SearchGridView.Columns.Item("firmenSitz").Index).Value = cell.Value
                    End If

                ElseIf relativeColumn = 3 Then
                    If Not IsNothing(cell.Value) Then
                        bulkForm.SearchGridView.Rows(gridRowIndex).Cells(bulkForm.SearchGridView.Columns.Item("jahrColumn").Index).Value = cell.Value
                    End If

                End If

                ' Every grid row gets the "Suche" button caption and a searchLongLocked value of
                ' "0". These are rewritten for each cell visited in the row.
                bulkForm.SearchGridView.Rows(gridRowIndex).Cells(bulkForm.SearchGridView.Columns.Item("Search_Button").Index).Value = "Suche"
                bulkForm.SearchGridView.Rows(gridRowIndex).Cells(bulkForm.SearchGridView.Columns.Item("searchLongLocked").Index).Value = "0"

            Next


        End If

    End Sub
    ''' <summary>
    ''' Brings this window back once the bulk form has closed.
    ''' </summary>
    Private Sub BulkDownloader_FormClosed(sender As Object, e As FormClosedEventArgs)
        Me.Show()
    End Sub

End Class
