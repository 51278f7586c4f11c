Imports System
Imports System.IO
Public Class Form11
    '
    ' http 取得
    Private Declare Auto Function URLDownloadToFile Lib "urlmon.dll" ( _
    ByVal pCaller As Integer, _
    ByVal szURL As String, _
    ByVal szFileName As String, _
    ByVal dwReserved As Integer, _
    ByVal lpfnCB As Integer) As Integer
    ''' <summary>
    ''' Times the batch fetches in Button1_sub and Button0_sub_1_; Start resumes rather than
    ''' restarts, so the shown time covers every run since the form was created.
    ''' </summary>
    Dim sw As New System.Diagnostics.Stopwatch
    ''' <summary>
    ''' The four position fields hold text as read from or written to the ini file; Load turns them
    ''' back into numbers with Val.
    ''' </summary>
    Dim Form11_Top As String
    Dim Form11_Left As String
    Dim Form11_Height As String
    Dim Form11_Width As String
    ''' <summary>
    ''' Set to 1 when Load restores a saved position and back to 0 by save_posi_Form.
    ''' </summary>
    Dim Form11_disp_flag As Integer = 0
    Dim URL As String
    ''' <summary>
    ''' Only 7 and 8 are used: Load, Button9 and Button10 set 7, and the fetch routines set 8.
    ''' </summary>
    Dim web_flag As Integer
    Dim file_Name As String
    Dim URL_str As String
    Private Sub Form11_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Position is restored only when the ini exists; otherwise the designer's size and place
        ' are kept.
        If System.IO.File.Exists(strPath & "ini\Form11_posi.ini") = True Then
            load_posi_Form()
            Me.Top = Val(Form11_Top)
            Me.Left = Val(Form11_Left)
            Me.Height = Val(Form11_Height)
            Me.Width = Val(Form11_Width)
            Form11_disp_flag = 1
        End If
        Label11.Text = ""
        Label12.Text = ""

        ' CreateDirectory does nothing for a folder that already exists, so these calls can run on
        ' every load without error.
        System.IO.Directory.CreateDirectory(strPath & "QSLs\")
        System.IO.Directory.CreateDirectory(strPath & "QSLs\htm\")
        System.IO.Directory.CreateDirectory(strPath & "QSLs\form_DX\")


        ' A blank or whitespace-only last_update_date falls back to get_date_before for the shown
        ' date.
        If Trim(last_update_date) <> "" Then
            Label2.Text = last_update_date
        Else
            Label2.Text = get_date_before
        End If
        Label3.Text = last_QSOs
        Label4.Text = last_QSLs
        Label6.Text = now_QSOs
        Label7.Text = now_QSLs
        ' Integer division and Mod round the QSL count up to whole groups of 25: 60 QSLs give shou
        ' 2 and amari 10, so need_get_suu is 3, while 50 QSLs give exactly 2.
        shou = now_QSLs \ 25
        amari = now_QSLs Mod 25
        If amari > 0 Then
            need_get_suu = shou + 1
        Else
            need_get_suu = shou
        End If
        web_flag = 7
        ' Timer1_fp is cleared before any fetch; Button1_sub_1 later copies fp3 into it.
        Timer1_fp = 0
        ' The query filters on qso_qsl=yes and sorts by QSL date in descending order; its
        ' completed page is skipped by DocumentCompleted because web_flag is 7.
        URL = "https://lotw.arrl.org/lotwuser/qsos?qso_query=1&awg_id=&ac_acct=&qso_callsign=&qso_owncall=&qso_startdate=&qso_starttime=&qso_enddate=&qso_endtime=&qso_mode=&qso_band=&qso_qsl=yes&qso_dxcc=&qso_sort=QSL+Date&qso_descend=yes&acct_sel=%3B"
        WebBrowser1.Navigate(URL)
    End Sub
    ''' <summary>
    ''' Input reads one comma- or line-delimited field into tmp per pass; each key is matched
    ''' anywhere in the field and removed, leaving the value text. A key missing from the file
    ''' leaves its field unchanged.
    ''' </summary>
    Private Sub load_posi_Form()

        Dim fileName As String = strPath & "ini\Form11_posi.ini"
        ' FreeFile takes a file number that is unused at this moment, so this read does not clash
        ' with another open handle.
        Dim fileNo As Integer = FreeFile()

        FileOpen(fileNo, fileName, OpenMode.Input)
        Do Until EOF(fileNo)
            Input(fileNo, tmp)
            If InStr(tmp, "Form11_Top=") > 0 Then
                Form11_Top = Replace(tmp, "Form11_Top=", "")
            End If
            If InStr(tmp, "Form11_Left=") > 0 Then
                Form11_Left = Replace(tmp, "Form11_Left=", "")
            End If
            If InStr(tmp, "Form11_Height=") > 0 Then
                Form11_Height = Replace(tmp, "Form11_Height=", "")
            End If
            If InStr(tmp, "Form11_Width=") > 0 Then
                Form11_Width = Replace(tmp, "Form11_Width=", "")
            End If
        Loop
        FileClose(fileNo)
    End Sub
    Private Sub save_posi_Form()

        ' Integer positions are stored as text through implicit conversion; Output mode rewrites
        ' the whole ini, so each save leaves exactly four key=value lines.
        Form11_Top = Me.Top
        Form11_Left = Me.Left
        Form11_Height = Me.Height
        Form11_Width = Me.Width
        Form11_disp_flag = 0

        fileName5 = strPath & "ini\Form11_posi.ini"

        FileOpen(fileNo5, fileName5, OpenMode.Output)
        PrintLine(fileNo5, "Form11_Top=" & Form11_Top)
        PrintLine(fileNo5, "Form11_Left=" & Form11_Left)
        PrintLine(fileNo5, "Form11_Height=" & Form11_Height)
        PrintLine(fileNo5, "Form11_Width=" & Form11_Width)
        FileClose(fileNo5)
    End Sub
    ''' <summary>
    ''' The position is written first so a later Load can restore it; Hide keeps this form instance
    ''' and its fields alive for the next show, unlike Close.
    ''' </summary>
    Private Sub BackToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BackToolStripMenuItem.Click
        Form11_Top = Me.Top
        Form11_Left = Me.Left
        save_posi_Form()
        Form11_disp_flag = 0
        Me.Hide()

    End Sub
    Private Sub MatchToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MatchToolStripMenuItem.Click
        ' Form4 here is the default instance; disposing it after the modal dialog closes makes the
        ' next reference to Form4 build a new one.
        Dim f2 As Form4 = Form4
        f2.ShowDialog(Me)
        f2.Dispose()
    End Sub
    ''' <summary>
    ''' page and tbuf are read as they stand when the event fires, not when Navigate was called, so
    ''' the code that navigates must set them first.
    ''' </summary>
    Private Sub WebBrowser1_DocumentCompleted(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted
        Try
            ' web_flag acts as a two-step switch: 7 ignores the next completed document (the query
            ' page opened in Load), and 8 saves and parses the current page. Any new Navigate call
            ' must set it first.
            If web_flag = 7 Then
                web_flag = 8
                Exit Sub
            ElseIf web_flag = 8 Then
                System.IO.Directory.CreateDirectory(strPath & "QSLs\htm\Page_" & page & "\")
                tbuf = strPath & "QSLs\htm\Page_" & page & "\"
                ' Only the body's InnerHtml is saved, so the .htm holds the browser's serialized
                ' markup, not the server's original text; Button1_sub_1 then reads this same file
                ' back.
                tmp = WebBrowser1.Document.Body.InnerHtml()

                fileName2 = tbuf & "Page_" & page & ".htm"
                FileOpen(fileNo2, fileName2, OpenMode.Output)
                PrintLine(fileNo2, tmp)
                FileClose(fileNo2)

                Button1_sub_1()
            End If
        Catch ex As Exception
            MsgBox("例外が発生しました。" + vbCrLf + ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Button1 runs the timer-paced browser fetch in Button0_sub_1, not Button1_sub.
    ''' </summary>
    Public Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        '
        Button0_sub_1()

    End Sub
    ''' <summary>
    ''' Synchronous fetch: for each page from 48 to need_get_suu, which is forced to 50 so three
    ''' pages are fetched, it sets page and tbuf, then downloads and parses through Button0_sub and
    ''' pauses half a second. The UI thread is busy for the whole loop; Refresh repaints the counter
    ''' label.
    ''' </summary>
    Public Sub Button1_sub()
        Label11.Text = ""
        Label12.Text = ""
        Dim i As Integer
        Try
            ' 時間の測定を開始
            sw.Start()
            need_get_suu = 50
            For i = 48 To need_get_suu
                fp1 = i
                page = fp1.ToString
                System.IO.Directory.CreateDirectory(strPath & "QSLs\htm\Page_" & page & "\")
                tbuf = strPath & "QSLs\htm\Page_" & page & "\"
                Label11.Text = i & " / " & need_get_suu
                Label11.Refresh()
                Button0_sub()
                ' スレッドを 0.5 秒休止
                System.Threading.Thread.Sleep(500)
            Next
            ' 時間の測定を停止
            sw.Stop()
            ' 時間の測定を表示
            Label12.Text = "htm 取得終了 所要時間 : " & Microsoft.VisualBasic.Left(sw.Elapsed.ToString, 11)
        Catch ex As Exception
            MsgBox("例外が発生しました。" + vbCrLf + ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' On a result of 0 the saved file is parsed by Button1_sub_2, which matches the raw downloaded
    ''' markup rather than browser InnerHtml.
    ''' </summary>
    Public Sub Button0_sub()
        tmp2 = "https://lotw.arrl.org/lotwuser/qsos?qso_page=" & page & "&awg_id=&ac_acct="
        Dim strURL As String
        ' The target .htm file is built from tbuf, which the caller must have set for the current
        ' page.
        Dim savePath As String
        Dim result As Integer
        savePath = tbuf & "Page_" & page & ".htm"
        strURL = tmp2
        result = URLDownloadToFile(0, strURL, savePath, 0, 0)
        ' The one-second pause runs after every download, whether it succeeded or not.
        System.Threading.Thread.Sleep(1000)
        If (result = 0) Then
            Button1_sub_2()
        End If
    End Sub
    ''' <summary>
    ''' Navigate only starts a load and returns, so this loop requests pages 49 to 55 back to back.
    ''' DocumentCompleted runs later and sees the page and tbuf values as they stand then, and the
    ''' stopwatch measures only the issuing of the requests.
    ''' </summary>
    Public Sub Button0_sub_1_()
        '
        Dim i As Integer
        Try
            ' 時間の測定を開始
            sw.Start()
            web_flag = 8
            need_get_suu = 55
            For i = 49 To need_get_suu
                fp1 = i
                page = fp1.ToString
                System.IO.Directory.CreateDirectory(strPath & "QSLs\htm\Page_" & page & "\")
                tbuf = strPath & "QSLs\htm\Page_" & page & "\"
                Label11.Text = i & " / " & need_get_suu
                Label11.Refresh()
                URL = "https://lotw.arrl.org/lotwuser/qsos?qso_page=" & page & "&awg_id=&ac_acct="
                WebBrowser1.Navigate(URL)
            Next
            ' 時間の測定を停止
            sw.Stop()
            ' 時間の測定を表示
            Label12.Text = "htm 取得終了 所要時間 : " & Microsoft.VisualBasic.Left(sw.Elapsed.ToString, 11)
        Catch ex As Exception
            MsgBox("例外が発生しました。" + vbCrLf + ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Starts the paced fetch: page 48 is loaded now, and Timer1, ticking every 500 ms, asks for
    ''' the next page only after Button1_sub_1 has marked the current one done. After page 52 is
    ''' parsed, a tick moves fp3 to 53, requests page 53 and stops the timer, so pages 48 to 53 are
    ''' requested; need_get_suu (51) only appears in the label.
    ''' </summary>
    Public Sub Button0_sub_1()
        Try
            ' Button9/10 leave web_flag at 7, which would drop this fetch's first page.
            web_flag = 8
            Timer1.Interval = 500
            Timer1.Enabled = True
            fp3 = 48
            page = fp3.ToString
            need_get_suu = 51
            System.IO.Directory.CreateDirectory(strPath & "QSLs\htm\Page_" & page & "\")
            tbuf = strPath & "QSLs\htm\Page_" & page & "\"
            Label11.Text = fp3 & " / " & need_get_suu
            Label11.Refresh()
            URL = "https://lotw.arrl.org/lotwuser/qsos?qso_page=" & page & "&awg_id=&ac_acct="
            WebBrowser1.Navigate(URL)
            If fp3 > 52 Then
                Timer1.Interval = 0
                Timer1.Enabled = False
                Label12.Text = "htm 取得終了 所要時間 : "
            End If
        Catch ex As Exception
            MsgBox("例外が発生しました。" + vbCrLf + ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Loads the page numbered fp3 the same way as the first request; web_flag is still 8, so the
    ''' completed page is saved and parsed.
    ''' </summary>
    Public Sub Button0_sub_2()
        Try
            page = fp3.ToString
            System.IO.Directory.CreateDirectory(strPath & "QSLs\htm\Page_" & page & "\")
            tbuf = strPath & "QSLs\htm\Page_" & page & "\"
            Label11.Text = fp3 & " / " & need_get_suu
            Label11.Refresh()
            URL = "https://lotw.arrl.org/lotwuser/qsos?qso_page=" & page & "&awg_id=&ac_acct="
            WebBrowser1.Navigate(URL)
        Catch ex As Exception
            MsgBox("例外が発生しました。" + vbCrLf + ex.Message)
        End Try
    End Sub
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' page_ok equals the current page plus "_OK", such as "48_OK", only after Button1_sub_1
        ' has finished that page; earlier ticks do nothing, so a slow page only lengthens the
        ' wait.
        If page_ok = page & "_OK" Then
            fp3 = fp3 + 1
            page = fp3.ToString
            Button0_sub_2()
            ' Clearing page_ok makes later ticks wait until the new page's parse sets it again.
            page_ok = ""
        End If
        ' The limit is checked after the advance, so the tick that requests page 53 is also the
        ' one that stops the timer.
        If fp3 > 52 Then
            Timer1.Interval = 500
            Timer1.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Parses the browser-saved Page_&lt;page&gt;.htm in two passes. Pass one writes
    ''' Page_&lt;page&gt;_1.txt with quotes removed and lines trimmed, and pass two keeps only
    ''' listing rows in Page_&lt;page&gt;_2.txt. Its markers use the spelling found in InnerHtml,
    ''' such as &lt;TD noWrap&gt; and &lt;A href=.
    ''' </summary>
    Public Sub Button1_sub_1()
        ' Both passes share fileNo2 with fileName1 and fileName2, so each file is closed before
        ' the next FileOpen reuses the number.
        fileName2 = tbuf & "Page_" & page & "_1.txt"
        FileOpen(fileNo2, fileName2, OpenMode.Output)
        fileName1 = tbuf & "Page_" & page & ".htm"
        Dim st As StreamReader = New StreamReader(fileName1, System.Text.Encoding.Default)
        While st.Peek <> -1
            '
            tmp = st.ReadLine()
            tmp1 = Replace(tmp, vbCr, vbCrLf)
            tmp1 = Replace(tmp1, vbLf, vbCrLf)
            tmp1 = Replace(tmp1, """", "")
            tmp1 = Trim(tmp1)
            PrintLine(fileNo2, tmp1)
        End While
        st.Close()
        FileClose(fileNo2)
        fileName2 = tbuf & "Page_" & page & "_2.txt"
        FileOpen(fileNo2, fileName2, OpenMode.Output)
        fileName1 = tbuf & "Page_" & page & "_1.txt"
        Dim sf As StreamReader = New StreamReader(fileName1, System.Text.Encoding.Default)
        While sf.Peek <> -1
            '
            tmp = sf.ReadLine()
            tmp1 = Replace(tmp, """", "")
            tmp1 = Replace(tmp1, vbTab, "")
            tmp1 = Trim(tmp1)
            ' fp2 counts the page-chrome markers found on the line; a single hit on the download
            ' link, the statistics link or the callsign field drops the whole line.
            fp2 = 0
            If InStr(tmp1, "<A href=qsos?qsoscmd=adif>Download Report") > 0 Then
                fp2 = fp2 + 1
            End If
            If InStr(tmp1, "<A href=qsostats>Statistics") > 0 Then
                fp2 = fp2 + 1
            End If
            If InStr(tmp1, "name=qso_callsign>") > 0 Then
                fp2 = fp2 + 1
            End If
            If fp2 = 0 Then
                ' For noWrap cells, the link prefix, the Details anchor end and the cell tags are
                ' cut away, leaving the cell text or the bare qsodetail link; rows still holding a
                ' text input are dropped as form fields.
                If InStr(tmp1, "<TD noWrap>") > 0 Then '  LoTW.arrl.org  前半部分 Page_2 と共通
                    tmp1 = Replace(tmp1, "<TD noWrap><A href=", "")
                    tmp1 = Replace(tmp1, "target=_new>Details</A></TD>", "")
                    tmp1 = Replace(tmp1, "<TD noWrap>", "")
                    tmp1 = Replace(tmp1, "</TD>", "")
                    tmp1 = Trim(tmp1)
                    If InStr(tmp1, "<INPUT TYPE=text") = 0 Then
                        PrintLine(fileNo2, tmp1)
                    End If
                End If
                ' Replacing " target=_new>" with a line break splits a qsodetail anchor into two
                ' output lines, first the link target, such as qsodetail?qso=123, then the anchor
                ' text.
                If InStr(tmp1, "<TD><A href=qsodetail") > 0 Then  '  LoTW.arrl.org 後半部分 Page_2 と異 Page_2 は  <TD NOWRAP><A HREF=
                    If InStr(tmp1, "<TD noWrap>") = 0 Then
                        tmp1 = Replace(tmp1, "<A href=", "")
                        tmp1 = Replace(tmp1, "</A></TD>", "")
                        tmp1 = Replace(tmp1, "<TD>", "")
                        tmp1 = Replace(tmp1, "</TR>", "")
                        tmp1 = Replace(tmp1, " target=_new>", vbCrLf)
                        tmp1 = Replace(tmp1, "<A href=", "")
                        tmp1 = Trim(tmp1)
                        If InStr(tmp1, "<INPUT TYPE=text") = 0 Then
                            PrintLine(fileNo2, tmp1)
                        End If
                    End If
                End If
            End If
        End While
        sf.Close()
        FileClose(fileNo2)
        ' page_ok and Timer1_fp are set last, so an exception earlier in this method goes to
        ' DocumentCompleted's handler and leaves Timer1 waiting on this page.
        page_ok = page & "_OK"
        Timer1_fp = fp3
    End Sub
    ''' <summary>
    ''' Runs the same two passes as Button1_sub_1 on a file saved by URLDownloadToFile, but with
    ''' uppercase markers and no chrome filter. It leaves page_ok alone, so it does not drive
    ''' Timer1.
    ''' </summary>
    Public Sub Button1_sub_2()

        fileName2 = tbuf & "Page_" & page & "_1.txt"
        FileOpen(fileNo2, fileName2, OpenMode.Output)
        fileName1 = tbuf & "Page_" & page & ".htm"
        Dim st As StreamReader = New StreamReader(fileName1, System.Text.Encoding.Default)
        While st.Peek <> -1
            '
            tmp = st.ReadLine()
            tmp1 = Replace(tmp, vbCr, vbCrLf)
            tmp1 = Replace(tmp1, vbLf, vbCrLf)
            tmp1 = Replace(tmp1, """", "")
            tmp1 = Trim(tmp1)
            PrintLine(fileNo2, tmp1)
        End While
        st.Close()
        FileClose(fileNo2)

        ' LoTW.arrl.org   HTML 変換 から リンクまでを取得
        fileName2 = tbuf & "Page_" & page & "_2.txt"
        FileOpen(fileNo2, fileName2, OpenMode.Output)
        fileName1 = tbuf & "Page_" & page & "_1.txt"
        Dim sr As StreamReader = New StreamReader(fileName1, System.Text.Encoding.Default)
        While sr.Peek <> -1
            '
            tmp = sr.ReadLine()
            tmp1 = Replace(tmp, """", "")
            tmp1 = Replace(tmp1, vbTab, "")
            tmp1 = Trim(tmp1)
            If InStr(tmp1, "<TD NOWRAP>") > 0 Then
                tmp1 = Replace(tmp1, "<TD NOWRAP><A HREF=", "")
                tmp1 = Replace(tmp1, "TARGET=_new>Details</A></TD>", "")
                tmp1 = Replace(tmp1, "<TD NOWRAP>", "")
                tmp1 = Replace(tmp1, "</TD>", "")
                tmp1 = Trim(tmp1)
                If InStr(tmp1, "<INPUT TYPE=text") = 0 Then
                    PrintLine(fileNo2, tmp1)
                End If
            End If
            ' A qsodetail anchor in a cell without NOWRAP is split at " TARGET=_new>" into a link
            ' line and a text line, as in Button1_sub_1.
            If InStr(tmp1, "<A HREF=qsodetail") > 0 Then
                If InStr(tmp1, "<TD NOWRAP>") = 0 Then
                    tmp1 = Replace(tmp1, "<A HREF=", "")
                    tmp1 = Replace(tmp1, "</A></TD>", "")
                    tmp1 = Replace(tmp1, " TARGET=_new>", vbCrLf)
                    tmp1 = Replace(tmp1, "<A HREF=", "")
                    tmp1 = Trim(tmp1)
                    If InStr(tmp1, "<INPUT TYPE=text") = 0 Then
                        PrintLine(fileNo2, tmp1)
                    End If
                End If
            End If
        End While
        sr.Close()
        FileClose(fileNo2)

    End Sub
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        ' Page_1.htm , Page_2.htm を変換
        Try
            Label12.Text = ""

            fileName2 = strPath & "QSLs\Page_1.txt"
            FileOpen(fileNo2, fileName2, OpenMode.Output)
            fileName1 = strPath & "QSLs\Page_1.htm"
            Dim st As StreamReader = New StreamReader(fileName1, System.Text.Encoding.Default)
            While st.Peek <> -1
                '
                tmp = st.ReadLine()
                tmp1 = Replace(tmp, vbCr, vbCrLf)
                tmp1 = Replace(tmp1, vbLf, vbCrLf)
                tmp1 = Replace(tmp1, """", "")
                tmp1 = Trim(tmp1)
                PrintLine(fileNo2, tmp1)
            End While
            st.Close()
            FileClose(fileNo2)

            ' LoTW.arrl.org   HTML 変換 から リンクまでを取得
            fileName2 = strPath & "QSLs\Page_2.txt"
            FileOpen(fileNo2, fileName2, OpenMode.Output)
            fileName1 = strPath & "QSLs\Page_2.htm"
            Dim sr As StreamReader = New StreamReader(fileName1, System.Text.Encoding.Default)
            While sr.Peek <> -1
                '
                tmp = sr.ReadLine()
                tmp1 = Replace(tmp, """", "")
                tmp1 = Replace(tmp1, vbTab, "")
                tmp1 = Trim(tmp1)
                ' Lines with a text input inside a NOWRAP cell are the query form's, as in
                ' Button1_sub_2, and are skipped. The nested checks apply Button1_sub_2's cleanup.
                If InStr(tmp1, "<TD NOWRAP><INPUT TYPE=text") = 0 Then
                    If InStr(tmp1, "<TD NOWRAP>") > 0 Then
                        tmp1 = Replace(tmp1, "<TD NOWRAP><A HREF=", "")
                        tmp1 = Replace(tmp1, "TARGET=_new>Details</A></TD>", "")
                        tmp1 = Replace(tmp1, "<TD NOWRAP>", "")
                        tmp1 = Replace(tmp1, "</TD>", "")
                        PrintLine(fileNo2, tmp1)
                    End If
                    If InStr(tmp1, "<A HREF=qsodetail") > 0 Then
                        If InStr(tmp1, "<TD NOWRAP>") = 0 Then
                            tmp1 = Replace(tmp1, "<A HREF=", "")
                            tmp1 = Replace(tmp1, "</A></TD>", "")
                            tmp1 = Replace(tmp1, " TARGET=_new>", vbCrLf)
                            tmp1 = Replace(tmp1, "<A HREF=", "")
                            PrintLine(fileNo2, tmp1)
                        End If
                    End If
                End If
            End While
            sr.Close()
            FileClose(fileNo2)

            Label12.Text = "QSLs 解析 終了"
        Catch ex As Exception
            ' Closing fileNo2 here releases the output file if a read or write fails midway.
            FileClose(fileNo2)
            MsgBox("例外が発生しました。" + vbCrLf + ex.Message)
        End Try
    End Sub
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        ' Page_2.txt is read in records of nine lines: the first line, trimmed into buf1, is the
        ' link passed to Button7_0_sub, and the other eight are discarded.
        Try
            Label12.Text = ""
            fileName1 = strPath & "QSLs\Page_2.txt"
            count_file_rec_filename = fileName1
            count_file_rec_sub()
            ' fp is the record count shown in the progress label: 90 lines give 10.
            fp = count_file_rec / 9
            Dim sr As StreamReader = New StreamReader(fileName1, System.Text.Encoding.Default)
            fp1 = 1

            While sr.Peek <> -1
                '
                buf1 = sr.ReadLine()
                buf = sr.ReadLine()
                buf = sr.ReadLine()
                buf = sr.ReadLine()
                buf = sr.ReadLine()
                buf = sr.ReadLine()
                buf = sr.ReadLine()
                buf = sr.ReadLine()
                buf = sr.ReadLine()
                buf1 = Trim(buf1)
                Button7_0_sub()

                Label1.Text = fp1 & " / " & fp
                Label1.Refresh()
                fp1 = fp1 + 1
            End While
            sr.Close()
            Label12.Text = "QSLs 終了"
        Catch ex As Exception
            MsgBox("例外が発生しました。" + vbCrLf + ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Builds the detail URL from buf1 and names the files after the part following
    ''' "qsodetail?qso=": buf1 "qsodetail?qso=123" saves qso_123.htm. qso_123_1.txt then keeps only
    ''' lines with "&lt;TD align=right&gt;", and Button7_1_sub turns those into qso_123_2.txt. A
    ''' failed download skips both parse steps.
    ''' </summary>
    Private Sub Button7_0_sub()

        Dim URL As String
        Dim savePath As String
        Dim result As Integer
        tmp1 = "https://lotw.arrl.org/lotwuser/" & buf1
        buf2 = Replace(buf1, "qsodetail?qso=", "")
        savePath = strPath & "QSLs\qso_" & buf2 & ".htm"
        URL = tmp1
        result = URLDownloadToFile(0, URL, savePath, 0, 0)
        ' To check the result
        If (result = 0) Then
            fileName2 = strPath & "QSLs\qso_" & buf2 & "_1.txt"
            FileOpen(fileNo2, fileName2, OpenMode.Output)
            fileName1 = strPath & "QSLs\qso_" & buf2 & ".htm"
            Dim st As StreamReader = New StreamReader(fileName1, System.Text.Encoding.Default)
            While st.Peek <> -1
                tmp = st.ReadLine()
                tmp1 = Replace(tmp, vbCr, vbCrLf)
                tmp1 = Replace(tmp1, """", "")
                tmp1 = Replace(tmp1, vbTab, "")
                ' Each &nbsp; entity is written as a single underscore in the text files.
                tmp1 = Replace(tmp1, "&nbsp;", "_")
                tmp1 = Trim(tmp1)
                If InStr(tmp1, "<TD align=right>") > 0 Then
                    PrintLine(fileNo2, tmp1)
                End If
            End While
            st.Close()
            FileClose(fileNo2)
            Button7_1_sub()
        End If
    End Sub
    ''' <summary>
    ''' Bold and cell tags are removed and each "&lt;/TD&gt;&lt;TD&gt;" boundary becomes a comma, so
    ''' "&lt;TD align=right&gt;&lt;B&gt;Mode&lt;/B&gt;&lt;/TD&gt;&lt;TD&gt;CW&lt;/TD&gt;" becomes
    ''' "Mode&lt;/TD&gt;&lt;TD&gt;CW&lt;/TD&gt;", then "Mode,CW&lt;/TD&gt;", then "Mode,CW". Lines
    ''' still holding a lowercase "&lt;a href=" are left out.
    ''' </summary>
    Private Sub Button7_1_sub()
        fileName2 = strPath & "QSLs\qso_" & buf2 & "_2.txt"
        FileOpen(fileNo2, fileName2, OpenMode.Output)
        fileName1 = strPath & "QSLs\qso_" & buf2 & "_1.txt"
        Dim st As StreamReader = New StreamReader(fileName1, System.Text.Encoding.Default)
        While st.Peek <> -1
            tmp = st.ReadLine()
            tmp1 = Replace(tmp, """", "")
            tmp1 = Replace(tmp1, vbTab, "")
            tmp1 = Replace(tmp1, "&nbsp;", "_")
            tmp1 = Trim(tmp1)
            If InStr(tmp1, "<TD align=right>") > 0 Then
                tmp1 = Replace(tmp1, "<TD align=right>", "")
                tmp1 = Replace(tmp1, "<B>", "")
                tmp1 = Replace(tmp1, "</B>", "")
                tmp1 = Replace(tmp1, "</A></TD>", "")
                tmp1 = Replace(tmp1, "</TD><TD>", ",")
                tmp1 = Replace(tmp1, "</TD>", "")
                If InStr(tmp1, "<a href=") = 0 Then
                    PrintLine(fileNo2, tmp1)
                End If
            End If
        End While
        st.Close()
        FileClose(fileNo2)

    End Sub
    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        ' Uses the same nine-line records as Button7, but here the eighth line of each record is
        ' the link, and the files go to QSLs\from_DX.
        Try
            Label12.Text = ""
            System.IO.Directory.CreateDirectory(strPath & "QSLs\from_DX\")
            fileName1 = strPath & "QSLs\Page_2.txt"
            count_file_rec_filename = fileName1
            count_file_rec_sub()
            fp = count_file_rec / 9
            Dim sr As StreamReader = New StreamReader(fileName1, System.Text.Encoding.Default)
            fp1 = 1
            While sr.Peek <> -1
                '
                buf = sr.ReadLine()
                buf = sr.ReadLine()
                buf = sr.ReadLine()
                buf = sr.ReadLine()
                buf = sr.ReadLine()
                buf = sr.ReadLine()
                buf = sr.ReadLine()
                buf1 = sr.ReadLine()
                buf = sr.ReadLine()
                buf1 = Trim(buf1)
                Button8_0_sub()

                Label1.Text = fp1 & " / " & fp
                Label1.Refresh()
                fp1 = fp1 + 1
            End While
            sr.Close()
            Label12.Text = "QSLs 終了"
        Catch ex As Exception
            MsgBox("例外が発生しました。" + vbCrLf + ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Mirrors Button7_0_sub with every path under QSLs\from_DX; buf2, taken from the link, names
    ''' qso_&lt;buf2&gt;.htm, _1.txt and _2.txt there.
    ''' </summary>
    Private Sub Button8_0_sub()

        Dim URL As String
        Dim savePath As String
        Dim result As Integer
        tmp1 = "https://lotw.arrl.org/lotwuser/" & buf1
        buf2 = Replace(buf1, "qsodetail?qso=", "")
        savePath = strPath & "QSLs\from_DX\qso_" & buf2 & ".htm"
        URL = tmp1
        result = URLDownloadToFile(0, URL, savePath, 0, 0)
        ' To check the result
        If (result = 0) Then
            fileName2 = strPath & "QSLs\from_DX\qso_" & buf2 & "_1.txt"
            FileOpen(fileNo2, fileName2, OpenMode.Output)
            fileName1 = strPath & "QSLs\from_DX\qso_" & buf2 & ".htm"
            Dim st As StreamReader = New StreamReader(fileName1, System.Text.Encoding.Default)
            While st.Peek <> -1
                tmp = st.ReadLine()
                tmp1 = Replace(tmp, vbCr, vbCrLf)
                tmp1 = Replace(tmp1, """", "")
                tmp1 = Replace(tmp1, vbTab, "")
                tmp1 = Replace(tmp1, "&nbsp;", "_")
                tmp1 = Trim(tmp1)
                If InStr(tmp1, "<TD align=right>") > 0 Then
                    PrintLine(fileNo2, tmp1)
                End If
            End While
            st.Close()
            FileClose(fileNo2)
            Button8_1_sub()
        End If

    End Sub
    ''' <summary>
    ''' Applies Button7_1_sub's label,value reduction to the from_DX files.
    ''' </summary>
    Private Sub Button8_1_sub()
        fileName2 = strPath & "QSLs\from_DX\qso_" & buf2 & "_2.txt"
        FileOpen(fileNo2, fileName2, OpenMode.Output)
        fileName1 = strPath & "QSLs\from_DX\qso_" & buf2 & "_1.txt"
        Dim st As StreamReader = New StreamReader(fileName1, System.Text.Encoding.Default)
        While st.Peek <> -1
            tmp = st.ReadLine()
            tmp1 = Replace(tmp, """", "")
            tmp1 = Replace(tmp1, vbTab, "")
            tmp1 = Replace(tmp1, "&nbsp;", "_")
            tmp1 = Trim(tmp1)
            If InStr(tmp1, "<TD align=right>") > 0 Then
                tmp1 = Replace(tmp1, "<TD align=right>", "")
                tmp1 = Replace(tmp1, "<B>", "")
                tmp1 = Replace(tmp1, "</B>", "")
                tmp1 = Replace(tmp1, "</A></TD>", "")
                tmp1 = Replace(tmp1, "</TD><TD>", ",")
                tmp1 = Replace(tmp1, "</TD>", "")
                If InStr(tmp1, "<a href=") = 0 Then
                    PrintLine(fileNo2, tmp1)
                End If
            End If

        End While
        st.Close()
        FileClose(fileNo2)

    End Sub
    ''' <summary>
    ''' Downloads qso_page=0 into QSLs\Page_1.htm and reports the outcome in a message box; web_flag
    ''' 7 makes DocumentCompleted skip the next browser load.
    ''' </summary>
    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        '
        web_flag = 7
        page = "1"
        System.IO.Directory.CreateDirectory(strPath & "QSLs\")
        tmp1 = "https://lotw.arrl.org/lotwuser/qsos?qso_page=0&awg_id=&ac_acct="
        tmp2 = "https://lotw.arrl.org/lotwuser/qsos?qso_page=1&awg_id=&ac_acct="

        Dim strURL As String
        Dim savePath As String
        Dim result As Integer
        savePath = strPath & "QSLs\Page_1.htm"
        strURL = tmp1
        result = URLDownloadToFile(0, strURL, savePath, 0, 0)
        ' 結果をメッセージボックスに表示
        If (result = 0) Then
            MessageBox.Show("ダウンロードできました。")
        Else
            MessageBox.Show("エラーが発生しました。")
        End If
    End Sub
    ''' <summary>
    ''' Downloads qso_page=1 into QSLs\Page_2.htm, the file that Button4 turns into the Page_2.txt
    ''' read by Button7 and Button8.
    ''' </summary>
    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        '
        web_flag = 7
        System.IO.Directory.CreateDirectory(strPath & "QSLs\")
        page = "2"
        tmp2 = "https://lotw.arrl.org/lotwuser/qsos?qso_page=1&awg_id=&ac_acct="

        Dim strURL As String
        Dim savePath As String
        Dim result As Integer
        savePath = strPath & "QSLs\Page_2.htm"
        strURL = tmp2
        result = URLDownloadToFile(0, strURL, savePath, 0, 0)
        ' 結果をメッセージボックスに表示
        If (result = 0) Then
            MessageBox.Show("ダウンロードできました。")
        Else
            MessageBox.Show("エラーが発生しました。")
        End If
    End Sub
End Class
