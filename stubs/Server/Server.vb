' Stand-in for the report service that the add-in searches (GET /add-in/search/) and downloads
' annual reports from (GET /add-in/report/). It serves the reports listed in reports.csv beside
' it and accepts the one token it was started with.
' Start: mono Server.exe <listen prefix> <token>, e.g. mono Server.exe http://127.0.0.1:8080/ my-token
Imports System.Collections.Specialized
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Text.Json

Module Server
    ' Columns of reports.csv: name, seat, register type, register number, fiscal year, then the figures.
    Private figureNames As String()

    Sub Main(args As String())
        Dim lines As String() = File.ReadAllLines(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "reports.csv"))
        figureNames = lines(0).Split(";"c).Skip(5).ToArray()
        Dim reports As List(Of String()) = lines.Skip(1).Select(Function(line) line.Split(";"c)).ToList()
        Dim listener As New HttpListener()
        listener.Prefixes.Add(args(0))
        listener.Start()
        Console.WriteLine("Listening on " & args(0))
        Do
            Dim context As HttpListenerContext = listener.GetContext()
            Try
                Answer(context, args(1), reports)
            Catch ex As Exception
                context.Response.StatusCode = 500
            End Try
            context.Response.Close()
        Loop
    End Sub

    Private Sub Answer(context As HttpListenerContext, token As String, reports As List(Of String()))
        Dim query As NameValueCollection = context.Request.QueryString
        Dim longForm As Boolean = query("search_long_results") = "true"
        Dim tokenValid As Boolean = query("token") = token
        Dim body As String
        context.Response.ContentType = "application/json; charset=utf-8"
        If context.Request.Url.AbsolutePath.EndsWith("/add-in/search/") Then
            Dim results As List(Of String)
            If Not tokenValid Then
                results = New List(Of String) From {"Error: Token invalid."}
            ElseIf String.IsNullOrWhiteSpace(query("search_term")) AndAlso String.IsNullOrWhiteSpace(query("companyRegisterNumber")) Then
                results = New List(Of String) From {"Error: Search Term empty."}
            Else
                results = Search(reports, query).Select(Function(report) ResultLine(report, longForm)).ToList()
                If results.Count = 0 Then results.Add("No search results.")
            End If
            body = JsonSerializer.Serialize(New Dictionary(Of String, List(Of String)) From {{"data", results}})
        ElseIf context.Request.Url.AbsolutePath.EndsWith("/add-in/report/") Then
            Dim found As String() = If(tokenValid, Search(reports, query).FirstOrDefault(Function(report) ResultLine(report, longForm) = query("report_string")), Nothing)
            If found Is Nothing Then
                context.Response.StatusCode = If(tokenValid, 404, 401)
                Return
            End If
            body = ReportPage(found)
            context.Response.ContentType = "text/html; charset=utf-8"
        Else
            context.Response.StatusCode = 404
            Return
        End If
        Dim bytes As Byte() = Encoding.UTF8.GetBytes(body)
        context.Response.OutputStream.Write(bytes, 0, bytes.Length)
    End Sub

    ''' <summary>
    ''' The reports whose name contains the search term and whose seat contains the location (both
    ''' case-insensitive), whose year is at least the start year and whose register type and number
    ''' are the given ones; each criterion only where it is given.
    ''' </summary>
    Private Function Search(reports As List(Of String()), query As NameValueCollection) As IEnumerable(Of String())
        Dim startYear As Integer = 0
        Integer.TryParse(query("search_start_year"), startYear)
        Return reports.Where(Function(report) Contains(report(0), query("search_term")) AndAlso Contains(report(1), query("search_location")) _
            AndAlso CInt(report(4)) >= startYear _
            AndAlso (String.IsNullOrWhiteSpace(query("companyRegisterType")) OrElse report(2) = query("companyRegisterType").Trim()) _
            AndAlso (String.IsNullOrWhiteSpace(query("companyRegisterNumber")) OrElse report(3) = query("companyRegisterNumber").Trim()))
    End Function

    Private Function Contains(field As String, part As String) As Boolean
        Return String.IsNullOrWhiteSpace(part) OrElse field.IndexOf(part.Trim(), StringComparison.OrdinalIgnoreCase) >= 0
    End Function

    ''' <summary>Name, seat and year; the long form adds the register and the fiscal period.</summary>
    Private Function ResultLine(report As String(), longForm As Boolean) As String
        If Not longForm Then Return report(0) & ", " & report(1) & ", " & report(4)
        Return report(0) & ", " & report(1) & ", " & report(2) & " " & report(3) & ", Geschäftsjahr 01.01." & report(4) & " - 31.12." & report(4)
    End Function

    ''' <summary>One HTML table: a header row, then company, seat, register, year and each figure.</summary>
    Private Function ReportPage(report As String()) As String
        Dim names As IEnumerable(Of String) = {"Firma", "Sitz", "Register", "Geschäftsjahr"}.Concat(figureNames)
        Dim values As IEnumerable(Of String) = {report(0), report(1), report(2) & " " & report(3), report(4)}.Concat(report.Skip(5))
        Dim page As New StringBuilder("<html><body><table><tr><th>Posten</th><th>Wert</th></tr>")
        For Each row As String In names.Zip(values, Function(name, value) "<tr><td>" & WebUtility.HtmlEncode(name) & "</td><td>" & WebUtility.HtmlEncode(value) & "</td></tr>")
            page.Append(row)
        Next
        Return page.Append("</table></body></html>").ToString()
    End Function
End Module
