''' <summary>
''' Lets the user fetch a LoTW ADIF report and convert it into CSV files, and keeps this window's
''' position between sessions. On load, the position is read back from an ini file under the shared
''' strPath. The Back item saves the position and hides the form. Button5 drives Form1's WebBrowser
''' to the LoTW query page, fills in the since-date and submits it. Button6 first backs up
''' lotwreport.adi with a timestamped name, then parses it into lotwreport.csv and
''' lotwreport_key.csv, and finally records the date through ini_write. Most working variables and
''' file numbers are shared module-level state, not locals.
''' </summary>
Public Class Form10

    ''' <summary>
    ''' Position values are kept as the text read from or written to the ini file, and Val turns
    ''' them into numbers when they are applied.
    ''' </summary>
    Dim Form10_Top As String
    Dim Form10_Left As String
    Dim Form10_Height As String
    Dim Form10_Width As String
    Dim Form10_disp_flag As Integer = 0
    ''' <summary>
    ''' Per-record ADIF values used by Button6_sub; each keeps the last value seen for its tag until
    ''' that tag appears again.
    ''' </summary>
    Dim CALL_adi As String
    Dim BAND_adi As String
    Dim MODE_adi As String
    Dim SUBMODE_adi As String
    Dim DATE_adi As String
    Dim TIME_adi As String

    Private Sub Form10_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' The saved geometry is applied only when the ini file exists; otherwise the designer's
        ' size and position stay.
        If System.IO.File.Exists(strPath & "ini\Form10_posi.ini") = True Then
            Call load_posi_Form()
            Me.Top = Val(Form10_Top)
            Me.Left = Val(Form10_Left)
            Me.Height = Val(Form10_Height)
            Me.Width = Val(Form10_Width)
            Form10_disp_flag = 1
        Else
        End If

        Label1.Text = ""
        ' get_date_before is shared state that Button5 updates when a custom since-date is used.
        Label3.Text = get_date_before

    End Sub
    ''' <summary>
    ''' Each Input call reads one comma- or line-delimited item, and the matching key prefix is
    ''' stripped from it, so "Form10_Top=120" yields "120".
    ''' </summary>
    Private Sub load_posi_Form()

        Dim FileName As String
        Dim fileNumber As Integer
        FileName = strPath & "ini\Form10_posi.ini"
        fileNumber = FreeFile()
        FileOpen(fileNumber, FileName, OpenMode.Input)
        Do Until EOF(fileNumber)
            Input(fileNumber, tmp)
            If InStr(tmp, "Form10_Top=") > 0 Then
                Form10_Top = Replace(tmp, "Form10_Top=", "")
            End If
            If InStr(tmp, "Form10_Left=") > 0 Then
                Form10_Left = Replace(tmp, "Form10_Left=", "")
            End If
            If InStr(tmp, "Form10_Height=") > 0 Then
                Form10_Height = Replace(tmp, "Form10_Height=", "")
            End If
            If InStr(tmp, "Form10_Width=") > 0 Then
                Form10_Width = Replace(tmp, "Form10_Width=", "")
            End If
        Loop

        FileClose(fileNumber)

    End Sub
    ''' <summary>
    ''' Writes four key=value lines in exactly the form load_posi_Form parses; Output mode replaces
    ''' any earlier file.
    ''' </summary>
    Private Sub save_posi_Form()

        Form10_Top = Me.Top
        Form10_Left = Me.Left
        Form10_Height = Me.Height
        Form10_Width = Me.Width
        Form10_disp_flag = 0
        fileName5 = strPath & "ini\Form10_posi.ini"
        ' fileNo5 is a shared file number, not taken from FreeFile here.
        FileOpen(fileNo5, fileName5, OpenMode.Output)

        PrintLine(fileNo5, "Form10_Top=" & Form10_Top)
        PrintLine(fileNo5, "Form10_Left=" & Form10_Left)
        PrintLine(fileNo5, "Form10_Height=" & Form10_Height)
        PrintLine(fileNo5, "Form10_Width=" & Form10_Width)
        FileClose(fileNo5)

    End Sub

    Private Sub BackToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles BackToolStripMenuItem.Click
        Form10_Top = Me.Top
        Form10_Left = Me.Left
        Call save_posi_Form()
        Form10_disp_flag = 0
        ' Hiding rather than closing keeps this instance and its fields for the next time it is
        ' shown.
        Me.Hide()
    End Sub

    Private Sub MatchToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles MatchToolStripMenuItem.Click
        Dim myForm4 As Form4 = Form4
        ' Form4 is the default instance, shown modally and disposed once the dialog returns.
        myForm4.ShowDialog(Me)
        myForm4.Dispose()
    End Sub

    Private Sub Button3_Click(sender As System.Object, e As System.EventArgs) Handles Button3.Click
        Call Button3_1_sub()
    End Sub

    Private Sub Button3_0_sub()

        ' Builds a yyyy-mm-dd label from the three date combo boxes.
        now_get_yyyy = ComboBox1.Text
        now_get_mm = ComboBox2.Text
        now_get_dd = ComboBox3.Text
        Label1.Text = now_get_yyyy & "-" & now_get_mm & "-" & now_get_dd

    End Sub

    Private Sub Button3_1_sub()

        fileName2 = strPath & "lotwreport.csv"
        FileOpen(fileNo2, fileName2, OpenMode.Output)

        fileName1 = strPath & "QSLs\Page_2.txt"
        Dim sr As New System.IO.StreamReader(fileName1, System.Text.Encoding.Default)
        Do While sr.Peek() <> -1
            tmp1 = sr.ReadLine()
            tmp2 = sr.ReadLine()
            tmp3 = sr.ReadLine()
            tmp4 = sr.ReadLine()
            tmp5 = sr.ReadLine()
            tmp6 = sr.ReadLine()
            tmp7 = sr.ReadLine()
            tmp8 = sr.ReadLine()
            tmp9 = sr.ReadLine()
            buf4 = Microsoft.VisualBasic.Left(tmp4, 10)
            buf4 = Replace(buf4, "-", "")
            buf5 = Microsoft.VisualBasic.Mid(tmp4, 12, 5)
            buf5 = Replace(buf5, ":", "")
            PrintLine(fileNo2, tmp3 & "," & tmp5 & "," & tmp6 & "," & buf4 & "," & buf5 & "," & tmp2)

        Loop
        sr.Close()

        FileClose(fileNo2)

    End Sub

    Private Sub Button5_Click(sender As System.Object, e As System.EventArgs) Handles Button5.Click

        With Form1.WebBrowser1
            .Navigate("https://lotw.arrl.org/lotwuser/qsos?qsoscmd=adi" & "f")
            web_flag = 4

            ' When the checkbox flag is "1", the combo date becomes the since-date and is
            ' persisted with ini_write; otherwise a fixed early date asks for the whole history.
            If CheckBox1_Checked_str = "1" Then
                now_get_yyyy = ComboBox1.Text
                now_get_mm = ComboBox2.Text
                now_get_dd = ComboBox3.Text
                get_date_before = now_get_yyyy & "-" & now_get_mm & "-" & now_get_dd

                buf5 = get_date_before
                Call ini_write()
            Else
                buf5 = "1960-01-01"
            End If
            Form1.Label1.Text = "1.Download report ．．．．"
            Form1.Label1.Refresh()
            Form1.Label1.ForeColor = Color.Green

            ' The page's input elements exist only after loading finishes, so the wait must come
            ' before Document is touched.
            Call OpenWebWait()

            Dim e_Element As Object
            For Each e_Element In .Document.GetElementsByTagName("input")
                'idの値を取得してIDな名前のエレメントに値を格納
                .Document.GetElementsByTagName("input")("qso_qslsince").SetAttribute("value", buf5)
            Next
            ' Submits the first form on the page with the since-date filled in.
            .Document.Forms(0).InvokeMember("Submit")

            Form1.Label1.Text = ""
            Form1.Label1.Refresh()
            Form1.Label1.ForeColor = Color.Green

        End With

    End Sub

    Private Sub CheckBox1_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBox1.CheckedChanged
        If CheckBox1.Checked = True Then
            ' Mirrors the checkbox into the shared string that Button5 tests.
            CheckBox1_Checked_str = "1"
        Else
            CheckBox1_Checked_str = "0"
        End If
    End Sub

    Private Function OpenWebWait() As Boolean
        ' A fixed three-second pause comes first, then the loop polls every 100 ms, and DoEvents
        ' lets the browser keep processing messages until it is idle and Complete.
        System.Threading.Thread.Sleep(3000)

        While Form1.WebBrowser1.IsBusy Or Form1.WebBrowser1.ReadyState <> WebBrowserReadyState.Complete
            System.Windows.Forms.Application.DoEvents()
            System.Threading.Thread.Sleep(100)
        End While
        Return True
    End Function

    Private Sub Button6_Click(sender As System.Object, e As System.EventArgs) Handles Button6.Click

        Dim fn_copy_source As String
        Dim fn_copy_target As String

        Label1.Text = ""
        fileName1 = strPath & "lotwreport.adi"
        If System.IO.File.Exists(fileName1) = True Then

            fn_copy_source = strPath & "lotwreport.adi"
            ' DateTime.Now becomes text in the current culture; for a "yyyy/MM/dd HH:mm:ss" layout
            ' the replacements and 13-character cut give "yyyyMMdd_HHmm".
            buf = System.DateTime.Now
            buf = Replace(buf, "/", "")
            buf = Replace(buf, ":", "")
            buf = Replace(buf, " ", "_")
            buf = Microsoft.VisualBasic.Left(buf, 13)
            buf1 = strPath & "lotwreport.adi"
            buf2 = strPath & "adi\lotwreport.adi"
            ' The backup goes to the adi subfolder as lotwreport_<stamp>.adi, and an existing copy
            ' with the same name is overwritten.
            buf2 = Replace(buf2, ".adi", "_" & buf & ".adi")
            fn_copy_target = buf2
            System.IO.File.Copy(fn_copy_source, fn_copy_target, True)

            Call Button6_sub()


            buf = System.DateTime.Now
            ' With the same layout, the first ten characters "yyyy/MM/dd" become "yyyy-MM-dd"
            ' before ini_write stores them.
            buf = Microsoft.VisualBasic.Left(buf, 10)
            last_logon_date = Replace(buf, "/", "-")
            Call ini_write()
            Label1.Text = "変 換 終 了"
        Else
            MessageBox.Show("lotwreport.adi は" & strPath & " に保存してください。", "保存先エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If



    End Sub

    Private Sub Button6_sub()

        ' Assumes one ADIF tag per line and takes the value as the text after the first '>', so
        ' "<BAND:3>20M" gives "20M".
        Dim str(0) As String
        Dim AryString As String()


        fileName1 = strPath & "lotwreport.adi"
        Dim sr As New System.IO.StreamReader(fileName1, System.Text.Encoding.Default)
        Try
            fileName2 = strPath & "lotwreport.csv"
            FileOpen(fileNo2, fileName2, OpenMode.Output)
            fileName3 = strPath & "lotwreport_key.csv"
            FileOpen(fileNo3, fileName3, OpenMode.Output)
            fp3 = 0
            buf4 = ""

            ' buf4 collects call, band, mode, date and time in the order their tags appear; each
            ' CALL tag starts a new row.
            Do While sr.Peek() <> -1
                tmp = sr.ReadLine()
                ' Lines before <eoh> are header and are skipped; fp3 stays 1 from then on.
                If InStr(tmp, "<eoh>") > 0 Then fp3 = 1
                If fp3 = 1 Then
                    If InStr(tmp, "<eor>") > 0 Then
                        ' With the SUBMODE setting on, a record's SUBMODE is written as its mode.
                        If SUBMODE_to_MODE = "Yes" And SUBMODE_adi <> "" Then
                            ' For example, MODE "MFSK" with SUBMODE "FT4" turns ",MFSK," in the
                            ' row into ",FT4,", and the key file gets FT4 too.
                            buf4 = Replace(buf4, "," & MODE_adi & ",", "," & SUBMODE_adi & ",")
                            MODE_adi = SUBMODE_adi
                        End If
                        ' The station's own call is the sixth field; a record without one leaves it empty.
                        PrintLine(fileNo2, buf4 & "," & APP_LoTW_OWNCALL_adi)
                        ' These two are cleared because records may omit them, and a stale value
                        ' would otherwise reach the next row.
                        APP_LoTW_OWNCALL_adi = ""
                        SUBMODE_adi = ""
                        ' Key row is call, date and time joined, band without "M", mode: "20M"
                        ' becomes "20".
                        buf1 = Replace(BAND_adi, "M", "")
                        buf3 = CALL_adi & "," & DATE_adi & TIME_adi & "," & buf1 & "," & MODE_adi
                        PrintLine(fileNo3, buf3)
                    ElseIf InStr(tmp, "<CALL:") > 0 Then
                        str(0) = ">"
                        AryString = tmp.Split(str, System.StringSplitOptions.None)
                        CALL_adi = AryString(1)
                        buf4 = CALL_adi & ","
                    ElseIf InStr(tmp, "<BAND:") > 0 Then
                        str(0) = ">"
                        AryString = tmp.Split(str, System.StringSplitOptions.None)
                        BAND_adi = AryString(1)
                        buf4 = buf4 & BAND_adi & ","
                    ElseIf InStr(tmp, "<MODE:") > 0 Then
                        str(0) = ">"
                        AryString = tmp.Split(str, System.StringSplitOptions.None)
                        MODE_adi = AryString(1)
                        buf4 = buf4 & MODE_adi & ","
                    ElseIf InStr(tmp, "<APP_LoTW_OWNCALL:") > 0 Then
                        APP_LoTW_OWNCALL_adi = tmp.Split(">"c)(1)
                    ElseIf InStr(tmp, "<SUBMODE:") > 0 Then
                        SUBMODE_adi = tmp.Split(">"c)(1)
                    ElseIf InStr(tmp, "<APP_LoTW_MODEGROUP:") > 0 Then

                    ElseIf InStr(tmp, "<QSO_DATE:") > 0 Then
                        str(0) = ">"
                        AryString = tmp.Split(str, System.StringSplitOptions.None)
                        DATE_adi = AryString(1)
                        buf4 = buf4 & DATE_adi & ","
                    ElseIf InStr(tmp, "<TIME_ON:") > 0 Then
                        str(0) = ">"
                        AryString = tmp.Split(str, System.StringSplitOptions.None)
                        ' Only HHMM is kept from TIME_ON, and no comma follows it because the own
                        ' call is appended at <eor>.
                        TIME_adi = Microsoft.VisualBasic.Left(AryString(1), 4)
                        buf4 = buf4 & TIME_adi

                    End If
                End If

            Loop
        Finally
            Rem テキストファイルを閉じる
            sr.Close()

            ' Closing in Finally releases the reader and both outputs even when a line without '>'
            ' throws mid-file.
            FileClose(fileNo2)
            FileClose(fileNo3)
        End Try

    End Sub

End Class
