Imports System.IO
Imports System.Net
Imports System.Text.Json
Imports System.Web

Public Class bulkForm
    ''' <summary>
    ''' Kept on the form although the methods below fetch the application from Globals.ThisAddIn
    ''' directly.
    ''' </summary>
    Private comboBoxColumn As DataGridViewComboBoxColumn
    Private excelApp As Microsoft.Office.Interop.Excel.Application = Globals.ThisAddIn.Application
    ''' <summary>
    ''' Focus starts on the bulk search button.
    ''' </summary>
    Public Sub New()
        ' Diese Funktion ist für Visual Studio erforderlich
        InitializeComponent()

        ' Initialisieren Sie die Anwendung nach dem Aufruf des Aktivierens
        buttonSuche.Select()
    End Sub

    ''' <summary>
    ''' Searches a single grid row when its button cell is clicked. Unlike the bulk search, it
    ''' requests the long result form and reports errors in a message box.
    ''' </summary>
    Private Sub SearchGridView_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles SearchGridView.CellContentClick
        ' TLS 1.2 is set process-wide before any request is sent, as in the other handlers.
        Net.ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
        ' Referenzzelle holen
        Dim searchTerm As String
        Dim firmenSitz As String
        Dim jahrColumn As String
        Dim searchResultsCell As DataGridViewComboBoxCell
        ' Open Progress Form
        Dim progressForm As New ProgressForm
        ''' Progressbar initial
        progressForm.ProgressBar1.Minimum = 0
        ' One row means a single step, so the bar goes from 0 to 1.
        progressForm.ProgressBar1.Maximum = 1
        progressForm.ProgressBar1.Value = 0
        ' Force the UI to update
        Application.DoEvents()

        ' Clicks on the header (RowIndex -1), on other columns, or on rows without a search term
        ' do nothing except open and close the progress form.
        If e.RowIndex >= 0 AndAlso e.RowIndex < SearchGridView.Rows.Count AndAlso e.ColumnIndex = SearchGridView.Columns("Search_Button").Index AndAlso SearchGridView.Rows(e.RowIndex).Cells(SearchGridView.Columns("Company_Search").Index).Value IsNot Nothing Then

            progressForm.Show()

            Dim tokenSend As String

            searchTerm = SearchGridView.Rows(e.RowIndex).Cells("Company_Search").Value
            firmenSitz = SearchGridView.Rows(e.RowIndex).Cells("firmenSitz").Value
            jahrColumn = SearchGridView.Rows(e.RowIndex).Cells("jahrColumn").Value

            ' Verweis auf die ComboBoxCell
            searchResultsCell = CType(SearchGridView.Rows(e.RowIndex).Cells("Search_Results"), DataGridViewComboBoxCell)

            ' ComboBox initialisieren
            searchResultsCell.Items.Clear()
            searchResultsCell.Value = Nothing

            ' Any failure below, including a network error, a missing "data" property, a non-array
            ' value or a non-string element, ends in the Catch.
            Try
                ' Token an Server senden
                tokenSend = My.MySettings.Default.ApiUrl & "add-in/search/?token=" & My.MySettings.Default.Token _
                             & "&search_term=" & HttpUtility.UrlEncode(searchTerm) _
                             & "&search_long_results=true"

                ' Define what string gets returned.
                SearchGridView.Rows(e.RowIndex).Cells("searchLongLocked").Value = "true"

                ' The Locked columns record the parameters that produced the current result
                ' list. The download reads them instead of the editable cells, so later edits
                ' do not mismatch the chosen result.
                SearchGridView.Rows(e.RowIndex).Cells("jahrColumnLocked").Value = jahrColumn
                SearchGridView.Rows(e.RowIndex).Cells("firmenSitzLocked").Value = firmenSitz

                ' Jahr Suche ändert das Verhalten der Suche auf dem Server:
                If Trim(jahrColumn) <> "" Then
                    tokenSend = tokenSend & "&search_start_year=" & HttpUtility.UrlEncode(jahrColumn)
                End If

                ' Firmensitz  Suche ändert das Verhalten der Suche auf dem Server:
                If Trim(firmenSitz) <> "" Then
                    tokenSend = tokenSend & "&search_location=" & HttpUtility.UrlEncode(firmenSitz)

                End If

                ' send the Request.
                Dim request As HttpWebRequest = WebRequest.Create(tokenSend)
                ' Nothing means no proxy is used, so system proxy settings are bypassed.
                request.Proxy = Nothing
                request.UserAgent = "melrizo.net"
                Dim response As HttpWebResponse = request.GetResponse()
                ' Die Response kommt via JSON im Body an. Parse es in ein Stream.
                Dim dataStream As Stream = response.GetResponseStream()

                Dim responseString As String
                Using reader As New StreamReader(dataStream)
                    responseString = reader.ReadToEnd()
                End Using
                ' Deserialize the JSON response into a our object.

                ' The body is expected as {"data": [string, ...]}. Each string becomes one
                ' selectable result.
                Using doc As JsonDocument = JsonDocument.Parse(responseString)
                    Dim root = doc.RootElement
                    Dim dataElement = root.GetProperty("data")
                    For Each element As JsonElement In dataElement.EnumerateArray()
                        Dim item = element.GetString()
                        ' Trim(Nothing) yields "" and every string contains "", so without a year
                        ' all non-empty results are kept. With "2021", only entries containing
                        ' "2021" remain.
                        If Not String.IsNullOrEmpty(item) AndAlso item.Contains(Trim(jahrColumn)) Then
                            searchResultsCell.Items.Add(item)
                        End If
                    Next
                End Using

                ' Wert immer kurze Version der Firma in der ComboBoxCell setzen
                If searchResultsCell.Items.Count > 0 Then
                    ' The first result is preselected, so a row can be downloaded without opening
                    ' the list.
                    searchResultsCell.Value = searchResultsCell.Items(0)
                End If
                ' Token ist immer die Kurzversion
                SearchGridView.Rows(e.RowIndex).Cells("searchTermLocked").Value = searchTerm


                ' Download becomes available after the first successful single-row search.
                buttonDownload.Enabled = True

            Catch ex As Exception
                ' show any errors as a message box
                MsgBox(ex.ToString)
                progressForm.Close()
            End Try
        End If
        ''' Increment Progress (erst hier modifizierbar)
        progressForm.ProgressBar1.Value += 1
        ' Force the UI to update
        Application.DoEvents()
        progressForm.Close()
    End Sub

    ''' <summary>
    ''' Rebuilds the grid from a new Excel selection. The dialog is hidden so the user can click
    ''' cells in the worksheet.
    ''' </summary>
    Private Sub buttonEingabe_Click(sender As Object, e As EventArgs) Handles buttonEingabe.Click
        ' Grid leerräumen
        SearchGridView.Rows.Clear()
        ' Dialogfenster verstecken
        Me.Hide()
        Dim userSelectedRange As Microsoft.Office.Interop.Excel.Range = Nothing
        Try
            ' Type 8 makes InputBox return a Range. On cancel Excel returns False, the cast
            ' throws, and userSelectedRange stays Nothing.
            userSelectedRange = CType(Globals.ThisAddIn.Application.InputBox("Zellen mit Firmennamen in erster und falls gewünscht Firmensitz in zweiter und Jahr in dritter Spalte auswählen.", Type:=8), Microsoft.Office.Interop.Excel.Range)
        Catch ex As Exception

        End Try
        Me.Show()
        ' Also prevent from losing focus an selecting other window
        If userSelectedRange IsNot Nothing Then
            rangeBox.Text = userSelectedRange.Address
        Else
            rangeBox.Text = ""
        End If

        If userSelectedRange IsNot Nothing Then
            ' Column 2 of the selection holds the seat and column 3 the year. Their grid columns
            ' are shown only when the selection is that wide. Further columns are ignored.
            If userSelectedRange.Columns.Count > 1 Then
                SearchGridView.Columns("firmenSitz").Visible = True
            Else
                SearchGridView.Columns("firmenSitz").Visible = False
            End If
            If userSelectedRange.Columns.Count > 2 Then
                SearchGridView.Columns("jahrColumn").Visible = True
            Else
                SearchGridView.Columns("jahrColumn").Visible = False
            End If

            ' Populate SearchGridView with userSelectedRange data
            Dim previousRow As Integer = -1
            Dim gridRowIndex As Integer = -1
            ' Columns are taken relative to the selection's first column. For B2:D4, startColumn
            ' is 2, so cell D3 has relativeColumn 3.
            Dim startColumn As Integer = userSelectedRange.Cells(1).Column
            ' Cells are visited row by row. A change of sheet row starts a new grid row, so B2:D4
            ' gives three grid rows.
            For Each cell In userSelectedRange.Cells

                ' Get the row of the current cell
                Dim currentRow As Integer = cell.Row
                ' Get the relative column of the current cell to userSelectedRange
                Dim relativeColumn As Integer = cell.Column - startColumn + 1

                ' If this cell is in a different row than the previous one, add a new row to the DataGridView
                If currentRow <> previousRow Then
                    ' Rows.Add returns the index of the new row, which the cells of that sheet row
                    ' then fill.
                    gridRowIndex = SearchGridView.Rows.Add()
                    previousRow = currentRow
                End If

                ' Für spalte 1 = checked und firmenname, für die anderen einfach eintragen.
                If relativeColumn = 1 Then
                    ' A row whose first cell is empty stays unchecked and has no search term, so
                    ' both search and download skip it.
                    If cell.Value IsNot Nothing Then
                        SearchGridView.Rows(gridRowIndex).Cells("Selected_Company").Value = True
                        SearchGridView.Rows(gridRowIndex).Cells("Company_Search").Value = cell.Value
                    Else
                        SearchGridView.Rows(gridRowIndex).Cells("Selected_Company").Value = False
                    End If


                ElseIf relativeColumn = 2 Then
                    If cell.Value IsNot Nothing Then
                        SearchGridView.Rows(gridRowIndex).Cells("firmenSitz").Value = cell.Value
                    End If
                ElseIf relativeColumn = 3 Then
                    If cell.Value IsNot Nothing Then
                        SearchGridView.Rows(gridRowIndex).Cells("jahrColumn").Value = cell.Value
                    End If
                End If
                ' Search muss überall angehakt sein
                SearchGridView.Rows(gridRowIndex).Cells("Search_Button").Value = "Suche"
                ' Search Long muss überall gesetzt sein
                SearchGridView.Rows(gridRowIndex).Cells("searchLongLocked").Value = "0"
            Next cell
        End If
    End Sub

    ''' <summary>
    ''' Searches every checked row with a non-blank term, always in the short form ("0" in
    ''' searchLongLocked).
    ''' </summary>
    Private Sub buttonSuche_Click(sender As Object, e As EventArgs) Handles buttonSuche.Click
        ' Reference SearchTerm ComboBoxCells
        Dim searchTerm As String
        Dim firmenSitz As String
        Dim jahrColumn As String
        Dim searchResultsCell As DataGridViewComboBoxCell
        ' Open Progress Form
        Dim progressForm As New ProgressForm
        'Hat auch Wirkung
        Net.ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12

        ' Set ProgressBar to Amount of Rows to be searched
        progressForm.ProgressBar1.Minimum = 0
        ' One step per grid row. A row whose request fails continues the loop before the
        ' increment.
        progressForm.ProgressBar1.Maximum = SearchGridView.Rows.Count
        progressForm.ProgressBar1.Value = 0
        progressForm.Show()
        ' Force the UI to update
        Application.DoEvents()

        For Each row As DataGridViewRow In SearchGridView.Rows
            ' Exclude new row
            If row.IsNewRow Then Continue For
            ' Handle search_button checked
            Dim checkboxChecked As Boolean = Convert.ToBoolean(row.Cells("Selected_Company").Value)
            ' Handle desired token request
            firmenSitz = row.Cells("firmenSitz").Value
            ' Year and seat are read from the editable cells here and copied into the Locked
            ' columns, blank or not.
            jahrColumn = row.Cells("jahrColumn").Value
            searchTerm = Convert.ToString(row.Cells("Company_Search").Value)
            searchResultsCell = CType(row.Cells("Search_Results"), DataGridViewComboBoxCell)

            ' ComboBox initialisieren
            searchResultsCell.Items.Clear()

            ' Token Request is only allowed if search_button is ticked and search term is not null
            If checkboxChecked AndAlso Not String.IsNullOrWhiteSpace(searchTerm) Then
                searchResultsCell.Value = Nothing
                Try
                    ' Token an Server senden hier immer Kurzsuche.
                    Dim tokenSend As String
                    tokenSend = My.MySettings.Default.ApiUrl & "add-in/search/?token=" & My.MySettings.Default.Token _
                                    & "&search_term=" & HttpUtility.UrlEncode(searchTerm)
                    ' Defining what was searched.
                    row.Cells("searchLongLocked").Value = "0"
                    row.Cells("jahrColumnLocked").Value = jahrColumn
                    row.Cells("firmenSitzLocked").Value = firmenSitz

                    ' Jahr Suche ändert das Verhalten der Suche auf dem Server:
                    If Trim(jahrColumn) <> "" Then
                        tokenSend = tokenSend & "&search_start_year=" & HttpUtility.UrlEncode(jahrColumn)
                    End If

                    ' Firmensitz  Suche ändert das Verhalten der Suche auf dem Server:
                    If Trim(firmenSitz) <> "" Then
                        tokenSend = tokenSend & "&search_location=" & HttpUtility.UrlEncode(firmenSitz)
                    End If

                    ' Define what string gets returned.
                    row.Cells("searchTermLocked").Value = searchTerm

                    ' send the Request.
                    Dim request As HttpWebRequest = WebRequest.Create(tokenSend)
                    request.Proxy = Nothing
                    request.UserAgent = "melrizo.net"
                    Dim response As HttpWebResponse = request.GetResponse()
                    ' Die Response kommt via JSON im Body an. Parse es in ein Stream.
                    Dim dataStream As Stream = response.GetResponseStream()

                    Dim responseString As String
                    Using reader As New StreamReader(dataStream)
                        responseString = reader.ReadToEnd()
                    End Using
                    ' Deserialize the JSON response into our object.

                    Using doc As JsonDocument = JsonDocument.Parse(responseString)
                        Dim root = doc.RootElement
                        Dim dataElement = root.GetProperty("data")
                        For Each element As JsonElement In dataElement.EnumerateArray()
                            Dim item = element.GetString()
                            If Not String.IsNullOrEmpty(item) AndAlso item.Contains(Trim(jahrColumn)) Then
                                searchResultsCell.Items.Add(item)
                            End If
                        Next
                    End Using
                    ' Wert immer kurze Version der Firma in der ComboBoxCell setzen
                    If searchResultsCell.Items.Count > 0 Then
                        searchResultsCell.Value = searchResultsCell.Items(0)
                    End If

                Catch ex As Exception
                    ' Failures are not reported here. The row keeps the empty list it got at the
                    ' start of this pass, and no chosen result.
                    Continue For
                End Try
            End If
            ''' Increment Progress (erst hier modifizierbar)
            progressForm.ProgressBar1.Value += 1
            ' Force the UI to update
            Application.DoEvents()
        Next

        progressForm.Close()
        buttonDownload.Enabled = True
    End Sub



    ''' <summary>
    ''' Downloads each checked row's chosen report into its own new sheet and lists links to them on
    ''' an index sheet.
    ''' </summary>
    Private Sub buttonDownload_Click(sender As Object, e As EventArgs) Handles buttonDownload.Click
        Net.ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12

        ' Excel-Anwendung initialisieren (falls nicht schon getan)
        Dim xlApp As Microsoft.Office.Interop.Excel.Application = Globals.ThisAddIn.Application

        ' Aktuelles Arbeitsbuch abrufen
        Dim xlWorkbook As Microsoft.Office.Interop.Excel.Workbook = xlApp.ActiveWorkbook

        ' Sicherstellen, dass ein Arbeitsbuch geöffnet ist
        If xlWorkbook Is Nothing Then
            MessageBox.Show("Kein aktives Excel Arbeitsbuch gefunden!")
            Exit Sub
        End If

        ' Maximale Anzahl von Arbeitsblätter für die verwendete excel-version
        Dim maxSheets As Integer = 250

        ' Wenn die Version ein höheres Limit hat, verwende dieses
        If Val(xlApp.Version) >= 12.0 Then
            ' Val reads the leading number of the version string, so "16.0" gives 16.
            maxSheets = 1000
        End If

        ' Anzahl der vorhandenen Blätter
        Dim existingSheets As Integer = xlWorkbook.Sheets.Count

        ' Berechne die Anzahl der verbleibenden Blätter, ohne das Übersichtsblatt
        Dim remainingSheets As Integer = maxSheets - existingSheets - 1

        ' Zählvariable für die Anzahl der geplanten neuen Blätter
        Dim newSheetsCount As Integer = 0

        ' Zähle die neuen Blätter, die hinzugefügt werden sollen
        For Each row As DataGridViewRow In SearchGridView.Rows
            If Not row.IsNewRow AndAlso Convert.ToBoolean(row.Cells("Selected_Company").Value) Then
                newSheetsCount += 1
            End If
        Next

        ' Example: with a limit of 1000, 990 existing sheets and 15 checked rows, 9 sheets remain
        ' beside the index sheet and 6 are reported as too many. Nothing is downloaded then.
        If newSheetsCount > remainingSheets Then
            Dim excessSheets As Integer = newSheetsCount - remainingSheets
            MessageBox.Show(excessSheets.ToString() + " ausgewählte Firmen sind mit dieser Excel Version zu viel. Excel erlaubt nur " + maxSheets.ToString() + " Blätter in einem Arbeitsbuch.", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        ElseIf newSheetsCount > 50 Then
            ' Warning Message
            Dim WarningResult As DialogResult = MessageBox.Show("Diese Operation benötigt viel Arbeitsspeicher. " + newSheetsCount.ToString() + " Blätter werden hinzugefügt. Falls du viele andere Programme offen hast, solltest du diese besser erst schließen, sonst könnte dein PC abstürzen. Möchtest du fortfahren?", "Arbeitsspeicher Warnung", MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
            If WarningResult = DialogResult.No Then
                Exit Sub
            End If
        End If

        Dim errorresults As New List(Of String)

        ' Reference the ProgressBar on the UserControl1
        Dim progressForm As New ProgressForm
        ' Set ProgressBar to Amount of Rows to be searched
        progressForm.ProgressBar1.Minimum = 0
        progressForm.ProgressBar1.Maximum = SearchGridView.Rows.Count
        progressForm.ProgressBar1.Value = 0
        progressForm.Show()
        ' Force the UI to update
        Application.DoEvents()
        ' GReports sheet
        Dim homeSheet As Microsoft.Office.Interop.Excel.Worksheet
        ' Only one new Worksheet for the Report List is created
        homeSheet = xlApp.Worksheets.Add()
        ' Rename sheet. Cant use sheetname "History" in German Excel.
        Try
            ' Renaming fails if a sheet with this name already exists, for example after an
            ' earlier run. Excel's default name is then kept.
            homeSheet.Name = "GReports"
        Catch ex As Exception
            ' Just go default number then from back-end. Not sure if this is the best
        End Try
        ' Append to excel sheet with URL to the sheet in start row 5, increasing the row index each time
        ' After creating the Sheet with a name, write to it as a table a title line:
        homeSheet.Cells(2, 2).Value = "Melrizo.net Firmenabschluss"
        homeSheet.Cells(2, 2).Font.Bold = True
        homeSheet.Cells(2, 3).Value = "Excel Blatt"
        homeSheet.Cells(2, 3).Font.Bold = True
        ' Construct and send token and change content to datagridview on API SERVER
        Dim homeSheetStartRow As Integer = 3
        For Each row As DataGridViewRow In SearchGridView.Rows
            If Not row.IsNewRow Then
                Dim checkboxChecked As Boolean = Convert.ToBoolean(row.Cells("Selected_Company").Value)
                ' Handle desired token request
                Dim searchTerm As String = Convert.ToString(row.Cells("searchTermLocked").Value)
                Dim firmenSitz As String = row.Cells("firmenSitzLocked").Value
                Dim searchLong As String = row.Cells("searchLongLocked").Value
                Dim jahrColumn As String = row.Cells("jahrColumnLocked").Value
                Dim searchResults As String = Convert.ToString(row.Cells("Search_Results").Value)
                ' Rows never searched have no locked term and are skipped without counting as
                ' errors.
                If checkboxChecked AndAlso Not String.IsNullOrWhiteSpace(searchTerm) AndAlso Not String.IsNullOrWhiteSpace(searchResults) Then
                    ' Wenn der Text einem bekannten Fehlerstring entspricht, aufhören.
                    If searchResults = "No search results." OrElse searchResults = "Error: Token invalid." OrElse searchResults = "Error: Search Term empty." OrElse searchResults = "Error: Token request limit reached." Then
                        errorresults.Add(searchTerm)
                        Continue For
                    End If
                    Dim tokenSend As String
                    ' The "URL;" prefix marks the connection string as an Excel web query.
                    tokenSend = "URL;" & My.MySettings.Default.ApiUrl & "add-in/report/?token=" & My.MySettings.Default.Token _
                                 & "&search_term=" & HttpUtility.UrlEncode(searchTerm) _
                                 & "&report_string=" & HttpUtility.UrlEncode(searchResults) _
                                 & "&search_long_results=" & HttpUtility.UrlEncode(searchLong)

                    ' Wenn die Jahr Suche erfolgt ist verwende Jahr excel in URL als suchstring:
                    If Trim(jahrColumn) <> "" Then
                        tokenSend = tokenSend & "&search_start_year=" & HttpUtility.UrlEncode(jahrColumn)
                    End If

                    ' Wenn die Firmensitz Suche erfolgt ist verwende Firmensitz excel in URL als suchstring:
                    If Trim(firmenSitz) <> "" Then
                        tokenSend = tokenSend & "&search_location=" & HttpUtility.UrlEncode(firmenSitz)
                    End If
                    Dim pgroupSheet As Microsoft.Office.Interop.Excel.Worksheet = Nothing
                    Try
                        ' Pagegroupsheet create for each row searched.
                        pgroupSheet = Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets.Add()
                        Try
                            ' Increment the counter and save the new value
                            My.MySettings.Default.Counter += 1
                            My.MySettings.Default.Save()
                            ' Pagegroupsheet Name kann bis zu 30 character sein. Firmen haben max. 65. Doesnt matter. Take counter
                            pgroupSheet.Name = "G" & CStr(My.MySettings.Default.Counter)
                        Catch ex As Exception
                            ' Just go default number then from back-end. Not sure if this is the best
                        End Try

                        ' Paste Table in the WorksheetCollection and store the returned listobject in a variable.
                        ' Application turns off screenupdates so QueryTable can be written.
                        Globals.ThisAddIn.Application.DisplayAlerts = False
                        ' Alerts are turned off just before this, so Excel does not stop the loop
                        ' with dialogs while the query runs.
                        Dim newQueryTable As Microsoft.Office.Interop.Excel.QueryTable = pgroupSheet.QueryTables.Add(Connection:=tokenSend, Destination:=pgroupSheet.Range("A1"))
                        ' Every HTML table in the returned page is imported.
                        newQueryTable.WebSelectionType = Microsoft.Office.Interop.Excel.XlWebSelectionType.xlAllTables
                        ' A synchronous refresh makes download errors land in the Catch below. The
                        ' links are written only after the data is there.
                        newQueryTable.Refresh(BackgroundQuery:=False)

                        ' Append to excel sheet with URL to the sheet in start row homeSheetStartRow, increasing the row index each time
                        homeSheet.Hyperlinks.Add(Anchor:=homeSheet.Cells(homeSheetStartRow, 2),
                                                 Address:="",
                                                 SubAddress:="'" & pgroupSheet.Name & "'!A1",
                                                 TextToDisplay:=searchResults)
                        ' Append to excel sheet with URL to the sheet in start row homeSheetStartRow, increasing the row index each time
                        homeSheet.Hyperlinks.Add(Anchor:=homeSheet.Cells(homeSheetStartRow, 3),
                                                 Address:="",
                                                 SubAddress:="'" & pgroupSheet.Name & "'!A1",
                                                 TextToDisplay:=pgroupSheet.Name)

                        ' The index row advances only after both links are written. A failed
                        ' download leaves its sheet in place but adds no index row.
                        homeSheetStartRow += 1

                        ' Successful rows are unchecked, so only failed rows stay checked, as the
                        ' closing message states.
                        Globals.ThisAddIn.Application.DisplayAlerts = True
                        ' Only if download succeeded, uncheck box.

                        row.Cells("Selected_Company").Value = False
                    Catch ex As Exception
                        ' skip missing files, only log missing files
                        Globals.ThisAddIn.Application.DisplayAlerts = True
                        errorresults.Add(searchTerm)
                    End Try
                End If
                ''' Increment Progress (erst hier modifizierbar)
                progressForm.ProgressBar1.Value += 1
                ' Force the UI to update
                Application.DoEvents()
            End If
        Next

        homeSheet.Columns.AutoFit()
        ' Close the ProgressForm
        progressForm.Close()
        ' Activate is called through _Worksheet because on Worksheet the name also refers to the
        ' Activate event.
        CType(homeSheet, Microsoft.Office.Interop.Excel._Worksheet).Activate()

        ' Nach Schleife und Download die Ergebnislogik
        If errorresults.Count > 0 Then
            ' Zeige Nachricht an falls es Probleme gab
            MessageBox.Show(errorresults.Count.ToString() + " Berichte konnten nicht heruntergeladen werden und bleiben mit einem Häkchen markiert.", "Download abgeschlossen mit Fehlern", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            ' Zeige Nachricht alles geklappt
            MessageBox.Show("Alle Berichte wurden erfolgreich heruntergeladen.", "Download abgeschlossen", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub
End Class
