' Stand-in for Excel's object model (Microsoft.Office.Interop.Excel). Excel is the add-in's host
' and can't run here, so this is a plain in-memory workbook with only the members the add-in
' calls: sheets, cells, hyperlinks, the range InputBox and web queries, which fetch their page
' over HTTP and import its HTML tables.
Imports System.Net
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Windows.Forms

Public Enum XlWebSelectionType
    xlAllTables = 2
End Enum

Public Enum XlReferenceStyle
    xlA1 = 1
End Enum

Public Class Application
    Public Property DisplayAlerts As Boolean = True
    Public ReadOnly Property Version As String = "16.0"
    ''' <summary>Nothing while no workbook is open.</summary>
    Public Property ActiveWorkbook As New Workbook()

    Public ReadOnly Property Worksheets As Sheets
        Get
            Return ActiveWorkbook.Worksheets
        End Get
    End Property

    ''' <summary>
    ''' The range InputBox (Type:=8): asks for a cell address such as A1:C3 or Tabelle1!A1:C3 and
    ''' returns that Range, of the active sheet when no sheet is named. An address it can't read is
    ''' asked for again; Cancel or nothing typed returns False.
    ''' </summary>
    Public Function InputBox(Prompt As String, Optional [Type] As Object = Nothing) As Object
        Using dialog As New Form With {.Text = "Eingabe", .ClientSize = New Drawing.Size(360, 130), .StartPosition = FormStartPosition.CenterScreen}
            Dim answer As New TextBox With {.Dock = DockStyle.Top}
            Dim ok As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Dock = DockStyle.Bottom}
            Dim cancel As New Button With {.Text = "Abbrechen", .DialogResult = DialogResult.Cancel, .Dock = DockStyle.Bottom}
            dialog.Controls.AddRange({answer, New Label With {.Text = Prompt, .Dock = DockStyle.Top, .Height = 45}, ok, cancel})
            dialog.AcceptButton = ok
            dialog.CancelButton = cancel
            Do While dialog.ShowDialog() = DialogResult.OK AndAlso answer.Text.Trim() <> ""
                Dim address As String() = answer.Text.Trim().Split("!"c)
                Dim sheet As Worksheet = If(address.Length = 2, ActiveWorkbook.Worksheets(address(0).Trim("'"c)), ActiveWorkbook.ActiveSheet)
                Try
                    Return sheet.Range(address(address.Length - 1))
                Catch ex As Exception ' no such sheet or no cell address
                End Try
            Loop
        End Using
        Return False
    End Function
End Class

Public Class Workbook
    Public ReadOnly Property Worksheets As Sheets
    Public Property ActiveSheet As Worksheet

    Public Sub New()
        Worksheets = New Sheets(Me)
        Worksheets.Add()
    End Sub

    Public ReadOnly Property Sheets As Sheets
        Get
            Return Worksheets
        End Get
    End Property
End Class

Public Class Sheets
    Implements IEnumerable(Of Worksheet)
    Private ReadOnly workbook As Workbook
    Private ReadOnly list As New List(Of Worksheet)
    Private lastNumber As Integer

    Friend Sub New(workbook As Workbook)
        Me.workbook = workbook
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return list.Count
        End Get
    End Property

    ''' <summary>The sheet at a position counted from 1, or of a name (Nothing where none has it).</summary>
    Default Public ReadOnly Property Item(Index As Object) As Worksheet
        Get
            If TypeOf Index Is String Then Return list.Find(Function(sheet) String.Equals(sheet.Name, Index, StringComparison.OrdinalIgnoreCase))
            Return list(CInt(Index) - 1)
        End Get
    End Property

    ''' <summary>A new sheet with Excel's next default name, placed before the active sheet and made active.</summary>
    Public Function Add() As Worksheet
        Do
            lastNumber += 1
        Loop While Item("Tabelle" & lastNumber) IsNot Nothing
        Dim sheet As New Worksheet(workbook, "Tabelle" & lastNumber)
        list.Insert(Math.Max(0, list.IndexOf(workbook.ActiveSheet)), sheet)
        sheet.Activate()
        Return sheet
    End Function

    Public Function GetEnumerator() As IEnumerator(Of Worksheet) Implements IEnumerable(Of Worksheet).GetEnumerator
        Return list.GetEnumerator()
    End Function

    Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
        Return list.GetEnumerator()
    End Function
End Class

Public Interface _Worksheet
    Sub Activate()
End Interface

Public Class Worksheet
    Implements _Worksheet
    Private ReadOnly workbook As Workbook
    Private sheetName As String
    Friend ReadOnly Values As New Dictionary(Of (Row As Integer, Column As Integer), Object)
    Friend ReadOnly BoldCells As New HashSet(Of (Row As Integer, Column As Integer))
    Public ReadOnly Property QueryTables As New QueryTables()
    Public ReadOnly Property Hyperlinks As New Hyperlinks()

    Friend Sub New(workbook As Workbook, name As String)
        Me.workbook = workbook
        sheetName = name
    End Sub

    ''' <summary>The sheet's name; as in Excel, a name another sheet of the workbook has is refused.</summary>
    Public Property Name As String
        Get
            Return sheetName
        End Get
        Set(value As String)
            Dim holder As Worksheet = workbook.Worksheets(value)
            If holder IsNot Nothing AndAlso holder IsNot Me Then Throw New ArgumentException("Der Name '" & value & "' wird bereits verwendet.")
            sheetName = value
        End Set
    End Property

    Public ReadOnly Property Cells As Range
        Get
            Return New Range(Me, 1, 1, 1048576, 16384)
        End Get
    End Property

    ''' <summary>A cell or block in A1 notation, such as A1 or $B$2:$D$4.</summary>
    Public ReadOnly Property Range(Cell1 As String) As Range
        Get
            Dim parts As Match = Regex.Match(Cell1.Trim(), "^\$?([A-Z]+)\$?(\d+)(?::\$?([A-Z]+)\$?(\d+))?$", RegexOptions.IgnoreCase)
            If Not parts.Success Then Throw New ArgumentException("Keine Zelladresse: " & Cell1)
            Dim last As Integer = If(parts.Groups(3).Success, 3, 1)
            Return New Range(Me, CInt(parts.Groups(2).Value), ColumnNumber(parts.Groups(1).Value), CInt(parts.Groups(last + 1).Value), ColumnNumber(parts.Groups(last).Value))
        End Get
    End Property

    ''' <summary>The block from the first to the last filled row and column.</summary>
    Public ReadOnly Property UsedRange As Range
        Get
            If Values.Count = 0 Then Return New Range(Me, 1, 1, 1, 1)
            Return New Range(Me, Values.Keys.Min(Function(cell) cell.Row), Values.Keys.Min(Function(cell) cell.Column), Values.Keys.Max(Function(cell) cell.Row), Values.Keys.Max(Function(cell) cell.Column))
        End Get
    End Property

    Public ReadOnly Property Columns As Range
        Get
            Return UsedRange.Columns
        End Get
    End Property

    Public Sub Activate() Implements _Worksheet.Activate
        workbook.ActiveSheet = Me
    End Sub

    Private Shared Function ColumnNumber(letters As String) As Integer
        Dim number As Integer = 0
        For Each letter As Char In letters.ToUpperInvariant()
            number = number * 26 + AscW(letter) - AscW("A"c) + 1
        Next
        Return number
    End Function
End Class

Public Class Range
    Implements IEnumerable(Of Range)
    Private ReadOnly sheet As Worksheet
    Private ReadOnly top, left, bottom, right As Integer
    Private ReadOnly byColumns As Boolean

    Friend Sub New(sheet As Worksheet, top As Integer, left As Integer, bottom As Integer, right As Integer, Optional byColumns As Boolean = False)
        Me.sheet = sheet
        Me.top = top
        Me.left = left
        Me.bottom = bottom
        Me.right = right
        Me.byColumns = byColumns
    End Sub

    Public ReadOnly Property Row As Integer
        Get
            Return top
        End Get
    End Property

    Public ReadOnly Property Column As Integer
        Get
            Return left
        End Get
    End Property

    ''' <summary>The first cell's value; Nothing where it is empty.</summary>
    Public Property Value As Object
        Get
            Dim content As Object = Nothing
            sheet.Values.TryGetValue((top, left), content)
            Return content
        End Get
        Set(value As Object)
            If value Is Nothing OrElse value.Equals("") Then
                sheet.Values.Remove((top, left))
            Else
                sheet.Values((top, left)) = value
            End If
        End Set
    End Property

    Public ReadOnly Property Font As Font
        Get
            Return New Font(sheet, (top, left))
        End Get
    End Property

    Public ReadOnly Property Cells As Range
        Get
            Return Me
        End Get
    End Property

    ''' <summary>Cells(row, column) counted from this range's first cell, or Cells(n) counted row by row.</summary>
    Default Public ReadOnly Property Item(RowIndex As Integer, Optional ColumnIndex As Object = Nothing) As Range
        Get
            Dim cellRow As Integer = top + RowIndex - 1
            Dim cellColumn As Integer = left
            If ColumnIndex Is Nothing Then
                cellRow = top + (RowIndex - 1) \ (right - left + 1)
                cellColumn = left + (RowIndex - 1) Mod (right - left + 1)
            Else
                cellColumn = left + CInt(ColumnIndex) - 1
            End If
            Return New Range(sheet, cellRow, cellColumn, cellRow, cellColumn)
        End Get
    End Property

    Public ReadOnly Property Columns As Range
        Get
            Return New Range(sheet, top, left, bottom, right, True)
        End Get
    End Property

    ''' <summary>The number of cells, or of columns for a range taken from Columns.</summary>
    Public ReadOnly Property Count As Integer
        Get
            Return If(byColumns, 1, bottom - top + 1) * (right - left + 1)
        End Get
    End Property

    ''' <summary>Nothing is rendered, so there is no width to fit.</summary>
    Public Sub AutoFit()
    End Sub

    ''' <summary>The address in A1 style, such as $A$1:$C$3.</summary>
    Public ReadOnly Property Address(Optional RowAbsolute As Object = True, Optional ColumnAbsolute As Object = True, Optional ReferenceStyle As XlReferenceStyle = XlReferenceStyle.xlA1) As String
        Get
            Dim first As String = CellAddress(top, left, RowAbsolute, ColumnAbsolute)
            If top = bottom AndAlso left = right Then Return first
            Return first & ":" & CellAddress(bottom, right, RowAbsolute, ColumnAbsolute)
        End Get
    End Property

    Private Shared Function CellAddress(cellRow As Integer, cellColumn As Integer, rowAbsolute As Boolean, columnAbsolute As Boolean) As String
        Dim letters As String = ""
        Do While cellColumn > 0
            letters = ChrW(AscW("A"c) + (cellColumn - 1) Mod 26) & letters
            cellColumn = (cellColumn - 1) \ 26
        Loop
        Return If(columnAbsolute, "$", "") & letters & If(rowAbsolute, "$", "") & cellRow
    End Function

    ''' <summary>The cells one by one, row by row.</summary>
    Public Iterator Function GetEnumerator() As IEnumerator(Of Range) Implements IEnumerable(Of Range).GetEnumerator
        For cellRow As Integer = top To bottom
            For cellColumn As Integer = left To right
                Yield New Range(sheet, cellRow, cellColumn, cellRow, cellColumn)
            Next
        Next
    End Function

    Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
        Return GetEnumerator()
    End Function
End Class

Public Class Font
    Private ReadOnly sheet As Worksheet
    Private ReadOnly cell As (Row As Integer, Column As Integer)

    Friend Sub New(sheet As Worksheet, cell As (Row As Integer, Column As Integer))
        Me.sheet = sheet
        Me.cell = cell
    End Sub

    Public Property Bold As Boolean
        Get
            Return sheet.BoldCells.Contains(cell)
        End Get
        Set(value As Boolean)
            If value Then sheet.BoldCells.Add(cell) Else sheet.BoldCells.Remove(cell)
        End Set
    End Property
End Class

Public Class QueryTables
    Public Function Add(Connection As Object, Destination As Range) As QueryTable
        Return New QueryTable(CStr(Connection), Destination)
    End Function
End Class

''' <summary>A web query: Connection is "URL;" and the page's address.</summary>
Public Class QueryTable
    Private ReadOnly connection As String
    Private ReadOnly destination As Range
    Public Property WebSelectionType As XlWebSelectionType

    Friend Sub New(connection As String, destination As Range)
        Me.connection = connection
        Me.destination = destination
    End Sub

    ''' <summary>
    ''' Fetches the page and writes each row of its HTML tables into the cells from Destination
    ''' down. An HTTP error throws, as a failed web query does.
    ''' </summary>
    Public Sub Refresh(Optional BackgroundQuery As Object = Nothing)
        Dim page As String
        Using client As New WebClient With {.Encoding = Encoding.UTF8}
            page = client.DownloadString(connection.Substring(connection.IndexOf(";"c) + 1))
        End Using
        Dim rowIndex As Integer = 1
        For Each tableRow As Match In Regex.Matches(page, "<tr[^>]*>(.*?)</tr>", RegexOptions.Singleline Or RegexOptions.IgnoreCase)
            Dim columnIndex As Integer = 1
            For Each tableCell As Match In Regex.Matches(tableRow.Groups(1).Value, "<t[dh][^>]*>(.*?)</t[dh]>", RegexOptions.Singleline Or RegexOptions.IgnoreCase)
                destination.Cells(rowIndex, columnIndex).Value = WebUtility.HtmlDecode(Regex.Replace(tableCell.Groups(1).Value, "<[^>]*>", "")).Trim()
                columnIndex += 1
            Next
            rowIndex += 1
        Next
    End Sub
End Class

Public Class Hyperlinks
    Implements IEnumerable(Of Hyperlink)
    Private ReadOnly links As New List(Of Hyperlink)

    Public ReadOnly Property Count As Integer
        Get
            Return links.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(Index As Integer) As Hyperlink
        Get
            Return links(Index - 1)
        End Get
    End Property

    ''' <summary>The anchor cell shows TextToDisplay and keeps the link's target.</summary>
    Public Function Add(Anchor As Object, Address As String, Optional SubAddress As Object = Nothing, Optional TextToDisplay As Object = Nothing) As Hyperlink
        Dim link As New Hyperlink With {.Range = Anchor, .Address = Address, .SubAddress = SubAddress, .TextToDisplay = TextToDisplay}
        link.Range.Value = TextToDisplay
        links.Add(link)
        Return link
    End Function

    Public Function GetEnumerator() As IEnumerator(Of Hyperlink) Implements IEnumerable(Of Hyperlink).GetEnumerator
        Return links.GetEnumerator()
    End Function

    Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
        Return links.GetEnumerator()
    End Function
End Class

Public Class Hyperlink
    Public Property Range As Range
    Public Property Address As String
    Public Property SubAddress As String
    Public Property TextToDisplay As String
End Class
