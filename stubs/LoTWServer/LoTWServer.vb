''' <summary>
''' LoTW stand-in server for the QSL pages that Form11 fetches (LoTW's own site can't be reached
''' here). Usage: LoTWServer PORT QSL_LIST_FILE. It listens on 127.0.0.1 and makes every page from
''' the list, one QSL a line: own call, call, date and time (yyyy-mm-dd hh:mm:ss), band, mode,
''' frequency, QSL date. A QSL's ID is its line number.
'''   /lotwuser/qsos?qso_page=N        page N (from 0) of 25 QSLs
'''   /lotwuser/qsodetail?qso=ID       that QSL's detail rows
''' </summary>
Module LoTWServer
    Const PageSize As Integer = 25

    Sub Main(ByVal args() As String)
        Dim qsls()() As String = IO.File.ReadAllLines(args(1)).Where(Function(x) x.Trim() <> "").Select(Function(x) x.Split(","c)).ToArray()
        Dim listener As New Net.HttpListener()
        listener.Prefixes.Add("http://127.0.0.1:" & args(0) & "/")
        listener.Start()
        Do
            Dim ctx As Net.HttpListenerContext = listener.GetContext()
            Dim q As Collections.Specialized.NameValueCollection = ctx.Request.QueryString
            Dim html As String = Nothing
            Select Case ctx.Request.Url.AbsolutePath
                Case "/lotwuser/qsos"
                    html = List_page(qsls, Val(q("qso_page")))
                Case "/lotwuser/qsodetail"
                    Dim id As Integer = Val(q("qso"))
                    If id >= 1 And id <= qsls.Length Then html = Detail_page(qsls(id - 1))
            End Select
            If html Is Nothing Then ctx.Response.StatusCode = 404 : html = "Not Found"
            Dim body() As Byte = Text.Encoding.UTF8.GetBytes(html)
            ctx.Response.ContentType = "text/html; charset=utf-8"
            ctx.Response.OutputStream.Write(body, 0, body.Length)
            ctx.Response.Close()
        Loop
    End Sub

    ''' <summary>
    ''' One table row a QSL, a cell a line: the Details link, own call, call, date and time, band,
    ''' mode, frequency, and the QSL date linked to the detail page.
    ''' </summary>
    Function List_page(ByVal qsls()() As String, ByVal page As Integer) As String
        Dim s As New Text.StringBuilder("<HTML><BODY>" & vbLf & "<TABLE>" & vbLf)
        For id As Integer = page * PageSize + 1 To Math.Min((page + 1) * PageSize, qsls.Length)
            Dim r() As String = qsls(id - 1)
            Dim link As String = "<A HREF=""qsodetail?qso=" & id & """ TARGET=""_new"">"
            s.Append("<TR>" & vbLf & "<TD NOWRAP>" & link & "Details</A></TD>" & vbLf)
            For c As Integer = 0 To 5
                s.Append("<TD NOWRAP>" & r(c) & "</TD>" & vbLf)
            Next
            s.Append("<TD>" & vbLf & link & r(6) & "</A></TD>" & vbLf & "</TR>" & vbLf)
        Next
        Return s.Append("</TABLE>" & vbLf & "</BODY></HTML>" & vbLf).ToString()
    End Function

    Function Detail_page(ByVal r() As String) As String
        Dim names() As String = {"Station call sign", "Worked", "Date/Time", "Band", "Mode", "Frequency", "QSL rcvd"}
        Dim s As New Text.StringBuilder("<HTML><BODY>" & vbLf & "<TABLE>" & vbLf)
        For c As Integer = 0 To 6
            s.Append("<TR>" & vbLf & "<TD align=""right""><B>" & names(c) & "</B></TD><TD>" & r(c) & "</TD>" & vbLf & "</TR>" & vbLf)
        Next
        Return s.Append("</TABLE>" & vbLf & "</BODY></HTML>" & vbLf).ToString()
    End Function
End Module
