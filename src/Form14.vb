''' <summary>
''' Compares the station's Hamlog.hdb log with the LoTW report in lotwreport.csv and can write the
''' confirmations it finds back into the hdb QSL field. The usual order starts with Button2, which
''' reads every hdb record through the hamlog DLL into all_hdb\hamlog_tmp.csv and hdb_key_ary.csv
''' and shows them in the grid. Button6 then pairs LoTW entries with hdb entries by callsign,
''' band_mode and date window and writes Match_OK_hdb.csv, Match_NG_lotw.csv, need_update_hdb.csv
''' and a check text. After that, Button7 steps through confirmed rows and Button8 backs up and
''' updates the hdb; Load disables Buttons 6 to 8, and each step enables the next. The QSL-received
''' letter table lives in qsl_rcvd.csv, built by two menu handlers and read by Button6. Working
''' state such as file numbers, the fp counters, buf and tmp strings and the parsed arrays is shared
''' across routines rather than kept local, so routines overwrite each other's values and call order
''' matters.
''' </summary>
Public Class Form14
    Dim Match_NG_lotw_csv_Check_Memo_ary(100, 5) As String
    Dim Match_NG_lotw_csv_Check_Memo_ary_rec As Integer
    ''' <summary>
    ''' One row per line of all_hdb\hdb_key_ary.csv: 0 callsign, 1 date, 2 time (which
    ''' Match_NG_check2 expects to end in J or U), 3 band from freq_to_band_sub, 4 mode;
    ''' hdb_key_ary_csv_ary_rec holds its last filled index.
    ''' </summary>
    Dim hdb_key_ary_csv_ary(100, 7) As String
    ''' <summary>
    ''' Data lines of all_hdb\Match_NG_lotw.csv without the header: columns 0 to 4 are callsign,
    ''' date, time, band and mode; read_Match_NG_lotw_csv_sub re-dimensions it from the file's count
    ''' before filling it.
    ''' </summary>
    Dim Match_NG_lotw_csv_ary(100, 5) As String
    Dim Match_NG_lotw_csv_ary_rec As Integer
    ''' <summary>
    ''' Last filled row index rather than a count: -1 when the file had no lines, so loops written
    ''' To this value run zero times.
    ''' </summary>
    Dim hdb_key_ary_csv_ary_rec As Integer

    Dim Hamlog_tmp4_rec As Integer
    Dim ttmp12 As String
    Dim ttmp13 As String
    Dim hdb_dat(17) As String
    ''' <summary>
    ''' Window geometry kept as text, read from and written to ini\Form14_posi.ini; Load turns it
    ''' into numbers with Val.
    ''' </summary>
    Dim Form14_Top As String
    Dim Form14_Left As String
    Dim Form14_Height As String
    Dim Form14_Width As String
    Dim Form14_disp_flag As Integer = 0
    Dim disp_flag As Integer = 0
    ''' <summary>
    ''' Per LoTW entry in Match_NG_check2: 0 until that entry's heading line has been printed, so
    ''' the heading appears once per entry.
    ''' </summary>
    Dim ffp As Integer
    Dim ffp1 As Integer
    Dim ffp2 As Integer
    ''' <summary>
    ''' Set to 1 in Button6 when the matched hdb record's QSL letter has a CFM replacement, which
    ''' sends that row to need_update_hdb.csv as well as Match_OK_hdb.csv.
    ''' </summary>
    Dim need_update_hdb_flag As Integer = 0
    Private Sub Form14_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The log is opened in Output mode, so each Load truncates the previous error_Form14.log;
        ' fileNo14 stays open for every trace PrintLine in this form until Back or FormClosed
        ' closes it.
        fileName14 = strPath & "error_Form14.log"
        FileOpen(fileNo14, fileName14, OpenMode.Output)
        PrintLine(fileNo14, "Private Sub Form14_Load()")


        Me.MinimizeBox = False

        ' Saved geometry is applied only when the position file exists; otherwise the designer
        ' size and place stay.
        If System.IO.File.Exists(strPath & "ini\Form14_posi.ini") Then
            Call load_posi_Form()
            Me.Top = Val(Form14_Top)
            Me.Left = Val(Form14_Left)
            Me.Height = Val(Form14_Height)
            Me.Width = Val(Form14_Width)
            Form14_disp_flag = 1
        End If

        Call ini.ini_read()

        Label1.Text = ""
        Label2.Text = ""
        Label6.Text = ""
        Label7.Text = ""
        Label8.Text = ""


        ' An empty edit_QSL_mark after the ini read counts as the QSL mark never having been
        ' edited; the user is only warned and loading continues.
        If System.IO.File.Exists(strPath & "LoTW2Thw.ini") Then
            Call ini.ini_read()
            If edit_QSL_mark = "" Then

                MessageBox.Show("メニューの [ QSL Mark ] よりＱＳＬ受領マークの編集をしてください。")

            End If

        End If

        If Trim(hamlogpath) = "" Then   '環境設定されていないときの処理
            MessageBox.Show("Hamlog.hdb のフルパスをメニューの [ 環境設定 ] にて設定して下さい。")
            ' Application.Exit only asks the message loop to end, so Exit Sub is still needed to
            ' keep the rest of Load from running against an empty or missing path.
            Application.Exit()
            Exit Sub

        End If

        If Not (System.IO.File.Exists(hamlogpath)) Then '環境設定されているがHamlog.hdbがないときの処理

            MessageBox.Show(hamlogpath & "　がありません")
            Application.Exit()
            Exit Sub

        End If


        ' Each viewer menu item is enabled only when the file it shows is already on disk from an
        ' earlier run; Button6 enables them again when it writes new ones.
        If System.IO.File.Exists(strPath & "all_hdb\Match_OK_hdb.csv") Then
            MatchOKhdbcsvToolStripMenuItem.Enabled = True
        Else
            MatchOKhdbcsvToolStripMenuItem.Enabled = False
        End If

        If System.IO.File.Exists(strPath & "all_hdb\need_update_hdb.csv") Then
            NeedupdatehdbcsvToolStripMenuItem.Enabled = True
        Else
            NeedupdatehdbcsvToolStripMenuItem.Enabled = False
        End If

        If System.IO.File.Exists(strPath & "all_hdb\Match_NG_lotw.csv") Then
            MatchNGlotwcsvToolStripMenuItem.Enabled = True
        Else
            MatchNGlotwcsvToolStripMenuItem.Enabled = False

        End If


        If System.IO.File.Exists(strPath & "all_hdb\Match_NG_lotw_csv_Check.txt") Then
            MatchNGlotwcsvChecktxtToolStripMenuItem.Enabled = True
        Else
            MatchNGlotwcsvChecktxtToolStripMenuItem.Enabled = False

        End If

        ' The record count comes from opening the hdb as a dbf file and is logged and shown in the
        ' title; Button2_sub_2 takes it again right before its read loop.
        f = hamlogpath
        'recno 取得*****************************************************
        sd = dbf_open(f, tth)
        recno = dbf_rcount(tth)
        dbf_close(tth)
        PrintLine(fileNo14, "     Form14_hamlogpath : " & hamlogpath)
        PrintLine(fileNo14, "     Form14_recno : " & recno.ToString)

        'lotwreport.csv が存在するとき
        If System.IO.File.Exists(strPath & "lotwreport.csv") Then
            count_file_rec_filename = strPath & "lotwreport.csv"
            count_file_rec_sub()
            lotwreport_csv_rec = count_file_rec
            PrintLine(fileNo14, "     lotwreport_csv_rec : " & lotwreport_csv_rec.ToString)
            Me.Text = " " & strPath & "all_hdb\hamlog.hdb  ：  " & Module1.recno & "  件　、lotwreport.csv　：　" & lotwreport_csv_rec & "  件  ：　 " & hamlogpath

        End If


        ' These three wait for earlier steps: Button2 enables 6, and Button6 enables 7 and 8.
        Button6.Enabled = False
        Button7.Enabled = False
        Button8.Enabled = False

    End Sub

    Private Sub Form14_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Width is pinned to 1130 on every resize, so only the height follows the user. The grid
        ' takes the remaining height and the bar and Label2 sit just below it; a 700-high form
        ' gives a 550-high grid and a bar at 650.
        Me.Width = 1130

        With DataGridView1
            .Top = 90
            .Width = Me.Width - 50
            .Height = Me.Height - 150
        End With

        With ProgressBar1
            .Top = DataGridView1.Height + 100
            .Width = DataGridView1.Width - 50
        End With
        Label2.Top = ProgressBar1.Top

    End Sub

    ''' <summary>
    ''' Closing the window without 戻る closes the log too, so the next Load can open it again.
    ''' </summary>
    Private Sub Form14_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        FileClose(fileNo14)
    End Sub

    ''' <summary>
    ''' Hides rather than closes, so the instance and its grid survive; the log is closed first and
    ''' the bounds saved so the next Load restores this placement.
    ''' </summary>
    Private Sub BackToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BackToolStripMenuItem.Click

        FileClose(fileNo14)

        Form14_Top = Me.Top
        Form14_Left = Me.Left
        Call save_posi_Form()

        Form14_disp_flag = 0
        Me.Hide()

    End Sub
    ''' <summary>
    ''' Reads ini\Form14_posi.ini field by field and keeps, for each of the four keys, the text
    ''' after "key="; a key that is absent leaves its field as it was.
    ''' </summary>
    Private Sub load_posi_Form()

        Dim fileName5 As String = strPath & "ini\Form14_posi.ini"

        ' A fresh number from FreeFile cannot collide with the log already open on fileNo14 when
        ' Load calls this.
        Dim fileNumber2 As Integer = FreeFile()

        FileOpen(fileNumber2, fileName5, OpenMode.Input)

        While Not EOF(fileNumber2)
            Input(fileNumber2, tmp)

            If InStr(tmp, "Form14_Top=") > 0 Then
                Form14_Top = Replace(tmp, "Form14_Top=", "")
            End If
            If InStr(tmp, "Form14_Left=") > 0 Then
                Form14_Left = Replace(tmp, "Form14_Left=", "")
            End If
            If InStr(tmp, "Form14_Height=") > 0 Then
                Form14_Height = Replace(tmp, "Form14_Height=", "")
            End If
            If InStr(tmp, "Form14_Width=") > 0 Then
                Form14_Width = Replace(tmp, "Form14_Width=", "")
            End If

        End While

        'ファイルを閉じる
        FileClose(fileNumber2)

    End Sub
    ''' <summary>
    ''' Captures the current bounds and overwrites ini\Form14_posi.ini with four key=value lines in
    ''' the form load_posi_Form parses.
    ''' </summary>
    Private Sub save_posi_Form()

        Form14_Top = Me.Top
        Form14_Left = Me.Left
        Form14_Height = Me.Height
        Form14_Width = Me.Width

        Form14_disp_flag = 0

        fileName5 = strPath & "ini\Form14_posi.ini"
        ' fileNo5 is also the number Button2_sub_2 keeps hdb_key_ary.csv open on during its loop,
        ' so this must not run while that file is open.
        FileOpen(fileNo5, fileName5, OpenMode.Output)


        PrintLine(fileNo5, "Form14_Top=" & Form14_Top)
        PrintLine(fileNo5, "Form14_Left=" & Form14_Left)
        PrintLine(fileNo5, "Form14_Height=" & Form14_Height)
        PrintLine(fileNo5, "Form14_Width=" & Form14_Width)

        FileClose(fileNo5)

    End Sub
    ''' <summary>
    ''' Runs the two phases of the hdb analysis: Button2_sub_2 writes all_hdb\hamlog_tmp.csv and
    ''' hdb_key_ary.csv from the hdb, then Button2_disp_sub loads hamlog_tmp.csv into the grid,
    ''' after which matching (Button6) and redisplay (Button9) become available.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim i As Integer

        ' The whole form is disabled while the long loops run so no other button can start in
        ' between; it is re-enabled only after both phases finish.
        Me.Enabled = False

        PrintLine(fileNo14, "")
        PrintLine(fileNo14, "Form14_Button2_Click() : Hamlog.hdb 解析 と 表示")

        Label1.Text = ""
        Label2.Text = ""
        Label6.Text = ""
        Label7.Text = ""
        Label8.Text = ""
        disp_flag = 2
        Call Button2_sub_2()

        Label2.Text = " 2 / 2"
        PrintLine(fileNo14, "     Form14_Button2_Click() : " & Label2.Text)
        Label2.Refresh()
        Call Button2_disp_sub()

        Button6.Enabled = True
        Button9.Enabled = True

        Label1.Text = ""
        Label2.Refresh()
        Label2.Text = "完　了"
        PrintLine(fileNo14, "     Form14_Button2_Click() : " & Label2.Text)
        Label2.ForeColor = System.Drawing.Color.Blue
        Label2.Refresh()

        Me.Enabled = True

        ' Afterwards every file under strPath, recursively, is listed into ListBox4 and saved as a
        ' text snapshot of the folder as it stands after analysis.
        ListBox4.Items.Clear()

        GetAllFiles_14(strPath)

        Using writer As New System.IO.StreamWriter(strPath & "List4_Hamlog.hdb 解析表示_処理後.txt", False, System.Text.Encoding.Default)
            ' ListBox の文字を 1 行ずつファイルに書き込む
            For i = 0 To ListBox4.Items.Count - 1
                writer.WriteLine(ListBox4.Items(i).ToString())
            Next i
        End Using

    End Sub
    ''' <summary>
    ''' Reads every hdb record through the hamlog DLL and hands each to search_THW_index_call_sub_2,
    ''' with hamlog_tmp.csv open on fileNo4 and hdb_key_ary.csv open on fileNo5 for the whole loop;
    ''' both are truncated on open and closed only after the last record.
    ''' </summary>
    Private Sub Button2_sub_2()
        Dim i As Integer

        PrintLine(fileNo14, "")
        PrintLine(fileNo14, "Form14_Button2_sub_2()")

        Label1.Text = ""
        Label2.Text = ""
        ListBox2.Items.Clear()

        buf = hamlogpath
        SetDbsShare(1)

        '--hamlog.dll初期化
        InitHamlogDLL()

        Label2.Text = " 1-1 / 2"
        PrintLine(fileNo14, "     Form14_Button2_sub_2()" & Label2.Text)
        Label2.Refresh()

        '--
        fileName4 = strPath & "all_hdb\hamlog_tmp.csv"
        FileOpen(fileNo4, fileName4, OpenMode.Output)
        PrintLine(fileNo14, "     Form14_Button2_sub_2()_FileOpen(fileName4 : " & fileName4)

        Label2.Text = " 1-2 / 2"
        PrintLine(fileNo14, "     Form14_Button2_sub_2()" & Label2.Text)
        Label2.Refresh()

        '--
        fileName5 = strPath & "all_hdb\hdb_key_ary.csv"
        FileOpen(fileNo5, fileName5, OpenMode.Output)
        PrintLine(fileNo14, "     Form14_Button2_sub_2()_FileOpen(fileName5 : " & fileName5)

        Label2.Text = " 1-3 / 2"
        PrintLine(fileNo14, "     Form14_Button2_sub_2()" & Label2.Text)
        Label2.Refresh()

        f = hamlogpath

        '-- recno 取得
        '--hamlog.dll初期化
        InitHamlogDLL()
        Label2.Text = " 1-4 / 2"
        PrintLine(fileNo14, "     Form14_Button2_sub_2()" & Label2.Text)
        Label2.Refresh()
        sd = dbf_open(f, tth)
        recno = dbf_rcount(tth)
        dbf_close(tth)
        Label2.Text = " 1-5 / 2"
        PrintLine(fileNo14, "     Form14_Button2_sub_2()" & Label2.Text)
        Label2.Refresh()


        PrintLine(fileNo14, "     Form14_hamlogpath : " & hamlogpath)
        PrintLine(fileNo14, "     Form14_recno : " & recno.ToString)


        ' Records are numbered from 1, so the bar runs 1..recno and its Value can be set to the
        ' record number directly.
        ProgressBar1.Minimum = 1
        ProgressBar1.Maximum = recno
        ProgressBar1.Visible = True

        ' The loop reads through the handle Th from HamlogOpen, separate from the tth handle used
        ' only for counting above.
        sd = HamlogOpen(Th, hamlogpath, 0)
        Label2.Text = " 1-6 / 2"
        PrintLine(fileNo14, "     Form14_Button2_sub_2()" & Label2.Text)
        Label2.Refresh()
        ' Records are visited by number from 1 up to the count taken just above, so the loop bound
        ' is fixed before the first read.
        For i = 1 To recno
            read_recno = i
            rd = THW_read(Th, i, 2)

            'hdb_keyは呼ばずにsearch_THW_index_call_sub_2()に直接行く
            search_THW_index_call_sub_2()

            ProgressBar1.Value = i
        Next i


        ProgressBar1.Visible = False

        '--hamlog.dll解放
        HamlogClose(Th1, 0)
        DoneHamlogDLL()
        PrintLine(fileNo14, "     DoneHamlogDLL()")
        FileClose(fileNo4)
        FileClose(fileNo5)
        ProgressBar1.Value = 1

        ' hdb_ary_rec takes the value count_file_rec holds when the loop ends; Button6 later scans
        ' hdb entries 0 To hdb_ary_rec.
        hdb_ary_rec = count_file_rec
        PrintLine(fileNo14, "     Form14_hdb_ary_rec : " & hdb_ary_rec.ToString)
        PrintLine(fileNo14, "")

    End Sub
    ''' <summary>
    ''' Counts the lines of lotwreport.csv, sizes lotw_key_csv_ary to that count plus two slots, and
    ''' fills one entry per line; lotw_key_csv_ary_rec ends as the last index used, -1 for an empty
    ''' file.
    ''' </summary>
    Private Sub read_lotw_key_csv_sub()
        Dim s As String

        PrintLine(fileNo14, "")
        PrintLine(fileNo14, "Private Sub read_lotw_key_csv_sub()")

        fileName1 = strPath & "lotwreport.csv"
        count_file_rec_filename = strPath & "lotwreport.csv"

        count_file_rec_sub()

        lotwreport_csv_rec = count_file_rec
        PrintLine(fileNo14, "     Private Sub count_file_rec : " & count_file_rec.ToString)

        ReDim lotw_key_csv_ary(count_file_rec + 1)

        Dim fileStream As New System.IO.StreamReader(fileName1, System.Text.Encoding.Default)

        fp = 0

        Do While fileStream.Peek() <> -1
            '1行読み込む
            tmp = fileStream.ReadLine()
            Dim delimStr(0) As String

            '「,」で区切って配列に格納
            Dim itemAry As String()
            itemAry = s.Split(delimStr, System.StringSplitOptions.None)
            lotw_key_csv_ary(fp) = itemAry(0) & "_" & itemAry(0) & "_" & itemAry(0)

            fp = fp + 1

        Loop

        fileStream.Close()
        lotw_key_csv_ary_rec = fp - 1
        PrintLine(fileNo14, "     Private Sub lotw_key_csv_ary_rec : " & lotw_key_csv_ary_rec.ToString)
        PrintLine(fileNo14, "")

    End Sub
    ''' <summary>
    ''' Builds one matching key per line of strPath\hdb_key_ary.csv in the form callsign_band_mode,
    ''' from the callsign in column 1, the band derived from the frequency in column 4 and the mode
    ''' in column 5.
    ''' </summary>
    Private Sub read_hdb_key_csv_ary_sub()

        PrintLine(fileNo14, "")
        PrintLine(fileNo14, "Private Sub read_hdb_key_csv_ary_sub()")

        fileName1 = strPath & "hdb_key_ary.csv"

        count_file_rec_filename = fileName1

        count_file_rec_sub()

        ReDim hdb_key_ary_csv_ary(count_file_rec + 2, 7)

        PrintLine(fileNo14, "     count_file_rec: " & count_file_rec.ToString)
        ProgressBar1.Maximum = count_file_rec + 1

        ProgressBar1.Minimum = 1
        Dim fileStream As New System.IO.StreamReader(fileName1, System.Text.Encoding.Default)

        fp = 0

        ' There is no header skip: every line, the first included, is split and needs at least six
        ' fields, or the index 5 lookup throws.
        Do While fileStream.Peek() <> -1
            '1行読み込む
            ttmp = fileStream.ReadLine()

            Label1.Text = fp & " / " & count_file_rec
            Label1.Refresh()

            ProgressBar1.Value = fp + 1
            ProgressBar1.Refresh()

            Dim delimStr() As String
            delimStr = New String(0) {","}

            '「,」で区切って配列に格納
            Dim itemAry As String()
            itemAry = ttmp.Split(delimStr, System.StringSplitOptions.None)

            freq_c = itemAry(4)

            Call freq_to_band_sub()
            ' A line with CALL in column 1, 7.01 in column 4 and CW in column 5 yields the key
            ' CALL_40M_CW.
            hdb_key_csv_ary(fp) = itemAry(1) & "_" & band_c & "_" & itemAry(5)

            fp = fp + 1

        Loop

        fileStream.Close()

        ' The rec value is the last filled index, -1 when the file was empty.
        hdb_key_csv_ary_rec = fp - 1
        ProgressBar1.Value = 1


        PrintLine(fileNo14, "     hdb_key_csv_ary_rec: " & hdb_key_csv_ary_rec.ToString)
        PrintLine(fileNo14, "")

    End Sub
    ''' <summary>
    ''' Maps the MHz value in freq_c to a band name in band_c by inclusive ranges. There is no Else,
    ''' so a frequency outside every range, such as 7.35, leaves band_c holding the band from the
    ''' previous call, and callers store that value as is.
    ''' </summary>
    Private Sub freq_to_band_sub()
        Dim f_val As Double

        ' Val reads the leading number of the text, so 7.025 falls in 7..7.3 and gives 40M, and
        ' 3.5 gives 80M; text with no leading number gives 0 and matches no range.
        f_val = Val(freq_c)
        If 1 <= f_val And f_val <= 2 Then
            band_c = "160M"
        ElseIf 3 <= f_val And f_val <= 4 Then               '3.5~3.8M

            band_c = "80M"


        ElseIf 7 <= f_val And f_val <= 7.3 Then

            band_c = "40M"

        ElseIf 10 <= f_val And f_val <= 11 Then
            band_c = "30M"
        ElseIf 14 <= f_val And f_val <= 15 Then
            band_c = "20M"
        ElseIf 18 <= f_val And f_val <= 19 Then
            band_c = "17M"
        ElseIf 21 <= f_val And f_val <= 22 Then
            band_c = "15M"
        ElseIf 24 <= f_val And f_val <= 25 Then
            band_c = "12M"
        ElseIf 28 <= f_val And f_val <= 30 Then
            band_c = "10M"
        ElseIf 50 <= f_val And f_val <= 56 Then
            band_c = "6M"
        ElseIf 144 <= f_val And f_val <= 147 Then   '144~148
            band_c = "2M"
        ElseIf 430 <= f_val And f_val <= 460 Then
            band_c = "70CM"
        ElseIf 1200 <= f_val And f_val <= 1300 Then
            band_c = "23CM"
        ElseIf 2400 <= f_val And f_val <= 2450 Then   '2400~2500
            band_c = "13CM"
        ElseIf 5650 <= f_val And f_val <= 5850 Then
            band_c = "6CM"

        End If

    End Sub
    ''' <summary>
    ''' Rebuilds the grid from all_hdb\hamlog_tmp.csv: an 18-column string DataTable gets one row
    ''' per comma-split line, is bound to DataGridView1, and the column widths are then set from
    ''' colsize by position.
    ''' </summary>
    Private Sub Button2_disp_sub()
        Dim i As Integer
        PrintLine(fileNo14, "")
        PrintLine(fileNo14, "Form14_Button2_disp_sub()")

        fileName1 = strPath & "all_hdb\hamlog_tmp.csv"

        ' The old binding is dropped explicitly only when the grid has more than two rows;
        ' otherwise the new DataSource simply replaces it.
        If DataGridView1.Rows.Count > 2 Then
            DataGridView1.Columns.Clear()
            DataGridView1.DataSource = Nothing
            DataGridView1.Refresh()

        End If


        ' colsize has one entry per DataTable column (0..17) and the width loop indexes it by grid
        ' column, so a new column needs a matching entry here.
        Dim colsize(18) As Integer
        colsize(0) = 50 '0          一番左
        colsize(1) = 100 '1 Call
        colsize(2) = 80 '2 Date
        colsize(3) = 50 '3 Time
        colsize(4) = 35 '4 His
        colsize(5) = 35 '5 My
        colsize(6) = 45 '6 F
        colsize(7) = 40 '7 Mod
        colsize(8) = 50 '8 Code
        colsize(9) = 40 '9 GL
        colsize(10) = 30 '10 QSL
        colsize(11) = 80   '11 Name
        colsize(12) = 100  '12 QTH
        colsize(13) = 110  '13 rem1
        colsize(14) = 110  '14 rem2
        colsize(15) = 35 ''15 DX
        colsize(16) = 35  '16 CFM
        colsize(17) = 35  '17 New

        DataGridView1.RowHeadersVisible = False
        '--表示するデータテーブルを作る
        Dim ds As New System.Data.DataSet()

        Dim dt As System.Data.DataTable
        dt = ds.Tables.Add()

        Dim filename As String = fileName1
        'DataGridViewで表示するデータテーブルを作る
        dt.Columns.Add("No", GetType(System.String))
        dt.Columns.Add("Callsign", GetType(System.String))
        dt.Columns.Add("Date", GetType(System.String))
        dt.Columns.Add("Time", GetType(System.String))
        dt.Columns.Add("His", GetType(System.String))
        dt.Columns.Add("My", GetType(System.String))
        dt.Columns.Add("Freq", GetType(System.String))
        dt.Columns.Add("Mode", GetType(System.String))
        dt.Columns.Add("Code", GetType(System.String))
        dt.Columns.Add("GL", GetType(System.String))
        dt.Columns.Add("QSL", GetType(System.String))
        dt.Columns.Add("Name", GetType(System.String))
        dt.Columns.Add("QTH", GetType(System.String))
        dt.Columns.Add("Remarks1", GetType(System.String))
        dt.Columns.Add("Remarks2", GetType(System.String))
        dt.Columns.Add("DX", GetType(System.String))
        dt.Columns.Add("CFM", GetType(System.String))
        dt.Columns.Add("New", GetType(System.String))


        'csv
        Using sr As New System.IO.StreamReader(filename, System.Text.Encoding.Default)
            Dim cnt As Integer
            While sr.Peek() <> -1

                cnt = cnt + 1
                If cnt = 1 Then '１行目は無視


                Else
                    ' Split on bare commas, so a comma inside a field shifts every later column;
                    ' Rows.Add throws if a line yields more than 18 values, while fewer leave the
                    ' trailing cells empty.
                    Dim items() As String = Split(sr.ReadLine, ",")
                    dt.Rows.Add(items)


                End If


            End While
        End Using

        Label1.Text = filename
        DataGridView1.DataSource = dt

        For i = 0 To DataGridView1.Columns.Count - 1
            DataGridView1.Columns(i).Width = colsize(i)
        Next

        Button6.Enabled = True
        Label2.Text = ""

    End Sub
    ''' <summary>
    ''' Resets columns, binding, styles, header sizes and grid colour to plain defaults so a later
    ''' bind starts from a bare grid; a grid with no rows is left untouched.
    ''' </summary>
    Private Sub DGVClear(ByVal dgv As DataGridView)

        With dgv
            If .Rows.Count > 0 Then
                .Columns.Clear()
                .DataSource = Nothing
                .DefaultCellStyle = Nothing
                .RowHeadersDefaultCellStyle = Nothing
                .RowHeadersVisible = True
                .RowTemplate.Height = 21
                .ColumnHeadersDefaultCellStyle = Nothing
                .ColumnHeadersVisible = True
                .ColumnHeadersHeight = 23
                .TopLeftHeaderCell = Nothing
                .AlternatingRowsDefaultCellStyle = Nothing
                .AdvancedCellBorderStyle.All = DataGridViewAdvancedCellBorderStyle.Single
                .GridColor = SystemColors.ControlDark
                'ローカル変数の定義をが書いてあるので、Refresh必要
                .Refresh()

            End If

        End With
    End Sub
    ''' <summary>
    ''' Runs the seven-step match: steps 1 and 2 build the key arrays, step 3 loads the CFM letters
    ''' from qsl_rcvd.csv, step 4 pairs each LoTW entry with an hdb entry and writes the three
    ''' result CSVs and grid marks, and steps 5 to 7 (Match_NG_check2, only when entries stayed
    ''' unmatched) write the check text.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click

        'qsl_rcvd.csv から Top 5（cfm, srcを調べる) ****
        Dim fileStream As System.IO.StreamReader
        Dim delimStr() As String
        Dim itemAry As String()
        Dim j As Integer
        Dim k As Integer
        Dim l As Integer
        Dim k1 As Integer
        Dim check_flag As Integer
        Dim match_flag As Integer
        Dim lotw_date_mae As Long
        Dim lotw_date_ato As Long
        Dim hdb_date_org As Long


        Me.Enabled = False

        PrintLine(fileNo14, "")
        PrintLine(fileNo14, "Form14_Button6_Click()  照合")

        PrintLine(fileNo14, "     Form14_Button6_Click() qsl_rcvd.csv")

        'まず最初にqsl_rcvd.csvからcfmを抽出する。
        Dim file1 As IO.StreamReader
        ' The whole qsl_rcvd.csv is echoed into the log before any parsing; nothing else is taken
        ' from this first pass.
        file1 = New System.IO.StreamReader(strPath & "qsl_rcvd.csv", System.Text.Encoding.Default)


        Do While file1.Peek() <> -1
            tmp2 = file1.ReadLine()
            PrintLine(fileNo14, "    " & tmp2)

        Loop

        file1.Close()
        fp = 0
        Label1.Text = ""
        Label2.Text = ""
        Label6.Text = ""
        Label7.Text = ""
        Label8.Text = ""

        ' Previous result files are removed first; the three CSVs are recreated with fresh headers
        ' below in every run.
        If System.IO.File.Exists(strPath & "all_hdb\Match_OK_hdb.csv") Then
            Kill(strPath & "all_hdb\Match_OK_hdb.csv")
            PrintLine(fileNo14, "     all_hdb\Match_OK_hdb.csv")

        End If

        If System.IO.File.Exists(strPath & "all_hdb\Match_NG_lotw.csv") Then
            Kill(strPath & "all_hdb\Match_NG_lotw.csv")
            PrintLine(fileNo14, "     all_hdb\Match_NG_lotw_csv.csv")

        End If
        If System.IO.File.Exists(strPath & "all_hdb\need_update_hdb.csv") Then
            Kill(strPath & "all_hdb\need_update_hdb.csv")
            PrintLine(fileNo14, "     all_hdb\need_update_hdb.csv")

        End If

        'Start! 2017-5-16
        If System.IO.File.Exists(strPath & "all_hdb\Match_NG_lotw_csv_Check.txt") Then
            ' The check text is only written again when there are unmatched entries, so deleting
            ' it here keeps an old one from outliving a run with none.
            Kill(strPath & "all_hdb\Match_NG_lotw_csv_Check.txt")
            PrintLine(fileNo14, "     all_hdb\Match_NG_lotw_csv_Check.txt")

        End If
        'End

        Match_OK_hdb_csv_rec = 0
        Match_NG_lotw_csv_rec = 0
        need_update_hdb_csv_rec = 0
        Label2.Text = " 1 / 7"
        PrintLine(fileNo14, "     Form14_Button6_Click() :  " & Label2.Text)
        Label2.Refresh()
        ' Steps 1 and 2 come before everything else because the matching loop reads the lotw_* and
        ' hdb_* arrays and their rec bounds.
        Call make_lotw_key_ary_sub()

        Label2.Text = " 2 / 7"
        PrintLine(fileNo14, "     Form14_Button6_Click() :  " & Label2.Text)
        Label2.Refresh()
        Call make_hdb_key_ary_sub_all_hdb()

        Label2.Text = " 3 / 7"
        PrintLine(fileNo14, "     Form14_Button6_Click() :  " & Label2.Text)
        Label2.Refresh()

        fileName1 = strPath & "qsl_rcvd.csv"
        count_file_rec_filename = fileName1
        count_file_rec_sub()

        ProgressBar1.Maximum = count_file_rec
        ProgressBar1.Minimum = 1
        PrintLine(fileNo14, "     Form14_Button6_Click() count_file_rec : " & count_file_rec.ToString)


        fileStream = New System.IO.StreamReader(fileName1, System.Text.Encoding.Default)
        ' This first ReadLine discards the Header,Header,Header line that both menu handlers write
        ' at the top of qsl_rcvd.csv.
        tmp2 = fileStream.ReadLine()

        fp3 = 0

        Do While fileStream.Peek() <> -1   'hdb_qsl_ary(count_file_rec)' をつくる。
            '1行読み込む
            tmp2 = fileStream.ReadLine()
            ' Quotes are removed before splitting, so quoted fields parse the same as plain ones.
            tmp2 = Replace(tmp2, """", "")

            '「,」で区切って配列に格納
            delimStr = New String(0) {","}

            itemAry = tmp2.Split(delimStr, System.StringSplitOptions.None)

            ' Only rows marked CFM with a non-blank replacement in column 2 are kept:
            ' hdb_qsl_L_ary gets the first character of column 0 and hdb_qsl_L_CFM_ary the
            ' replacement, at the same index, so a row L,CFM,M stores L and M.
            If Trim(itemAry(1)) = "CFM" Then

                hdb_qsl_L_ary(fp3) = Microsoft.VisualBasic.Left(itemAry(0) & " ", 1)

                If Trim(itemAry(2)) <> "" Then
                    hdb_qsl_L_CFM_ary(fp3) = itemAry(2)
                    ProgressBar1.Value = fp3 + 1
                    ProgressBar1.Refresh()
                    fp3 = fp3 + 1


                End If

            End If
        Loop

        fileStream.Close()
        'fp3 >0である
        hdb_qsl_L_ary_rec = fp3 - 1

        ProgressBar1.Value = 1

        fileName2 = strPath & "all_hdb\Match_OK_hdb.csv"
        FileOpen(fileNo2, fileName2, OpenMode.Output)
        PrintLine(fileNo14, "     Form14_Button6_Click() :  " & "FileOpen(fileName2 : " & fileName2)

        ' The header names nine columns. Button8 reads column 7 as CFM and column 8 as the new QSL
        ' text, so for rows written below to line up, Date_csv's text must contain exactly one
        ' comma between date and time.
        PrintLine(fileNo2, "No,Callsign,Date,Time,Band,Mode,QSL,CFM,New")

        fileName3 = strPath & "all_hdb\Match_NG_lotw.csv"
        FileOpen(fileNo3, fileName3, OpenMode.Output)
        PrintLine(fileNo3, "Callsign,Date,Time,Band,Mode")
        PrintLine(fileNo14, "     Form14_Button6_Click() :  " & "FileOpen(fileName3 : " & fileName3)

        fileName4 = strPath & "all_hdb\need_update_hdb.csv"
        FileOpen(fileNo4, fileName4, OpenMode.Output)
        PrintLine(fileNo4, "No,Callsign,Date,Time,Band,Mode,QSL,CFM,New")
        PrintLine(fileNo14, "     Form14_Button6_Click() :  " & "FileOpen(fileName4 : " & fileName4)


        '4.lotwarry(i) = 1 only

        ProgressBar1.Maximum = lotw_ary_rec + 1
        ProgressBar1.Minimum = 1
        Match_OK_hdb_csv_rec = 0
        Match_NG_lotw_csv_rec = 0   'lotw_ary_rec ではだめ
        need_update_hdb_csv_rec = 0

        Label2.Text = " 4 / 7"
        PrintLine(fileNo14, "     Form14_Button6_Click() :  " & Label2.Text)
        Label2.Refresh()

        ' Each LoTW entry j is compared with the hdb entries in array order and stops at the first
        ' one with the same callsign, the same band_mode and a date inside the entry's window.
        For j = 0 To lotw_ary_rec


            Label1.Text = j & " / " & (lotw_ary_rec + 1)
            Label1.Refresh()

            ProgressBar1.Value = j + 1
            ProgressBar1.Refresh()


            check_flag = 0
            match_flag = 0
            need_update_hdb_flag = 0
            call_tmp = lotw_call_ary(j)


            For k = 0 To hdb_ary_rec
                If lotw_call_ary(j) = hdb_call_ary(k) And lotw_band_mode_ary(j) = hdb_band_mode_ary(k) Then   '1.check_flag を設定　2.hdb ary にマッチしたら一致にCFMがあるかをしらべる。

                    lotw_date_mae = Val(lotw_date_mae_ary(j))
                    lotw_date_ato = Val(lotw_date_ato_ary(j))
                    hdb_date_org = Val(hdb_date_org_ary(k))

                    ' Dates are compared as numbers through Val and both bounds are inclusive, so
                    ' an hdb date equal to lotw_date_mae or lotw_date_ato still matches.
                    If ((lotw_date_mae <= hdb_date_org) And (hdb_date_org <= lotw_date_ato)) Then
                        '3.match_flag のセット
                        '4.lotwarry(i) = 1 にしない
                        buf3 = "   "
                        buf4 = "   "
                        Match_OK_hdb_csv_rec = Match_OK_hdb_csv_rec + 1

                        match_flag = 1

                        For l = 0 To hdb_qsl_L_ary_rec  '  ### For Next ###(1+2)
                            'qsl_rcvd.csv のCFMを抽出する

                            buf1 = Mid(hdb_qsl_ary(k) & "   ", 3, 1)
                            buf2 = Microsoft.VisualBasic.Left(hdb_qsl_ary(k), 2)

                            ' The first table entry for a letter wins because of Exit For, so at
                            ' most one replacement and one need_update count come from each
                            ' matched hdb entry.
                            If hdb_qsl_L_ary(l) = buf1 Then
                                buf4 = buf2 & hdb_qsl_L_CFM_ary(l)
                                buf3 = "CFM"           'hdb_qsl_ary(k)が持っている
                                need_update_hdb_flag = 1
                                need_update_hdb_csv_rec = need_update_hdb_csv_rec + 1
                                Exit For

                            End If
                        Next l
                        ' buf2 is reused for the formatted date once the letter lookup no longer
                        ' needs it.
                        buf2 = Date_csv(hdb_date_org_ary(k))

                        '--
                        'バンドとモードに分解
                        Dim delimStr3(0) As String
                        Dim bufAry1() As String

                        delimStr3(0) = "_"
                        ' band_mode is split at the underscore into band and mode, so each entry
                        ' must contain one, as in 40M_CW; without it bufAry1(1) throws.
                        bufAry1 = hdb_band_mode_ary(k).Split(delimStr3, System.StringSplitOptions.None)

                        band = bufAry1(0)
                        mode = bufAry1(1)
                        '------------------
                        PrintLine(fileNo2, hdb_number_ary(k) & "," & hdb_call_ary(k) & "," & buf2 & "," & band & "," & mode & "," & hdb_qsl_ary(k) & "," & buf3 & "," & buf4)

                        ' Rows with a replacement go to both files with identical text, so
                        ' need_update_hdb.csv is a subset of Match_OK_hdb.csv.
                        If need_update_hdb_flag = 1 Then
                            PrintLine(fileNo4, hdb_number_ary(k) & "," & hdb_call_ary(k) & "," & buf2 & "," & band & "," & mode & "," & hdb_qsl_ary(k) & "," & buf3 & "," & buf4)
                        End If


                        '5. grid view に表示
                        fp2 = Val(Trim(hdb_number_ary(k)))

                        fp1 = DataGridView1.Item(0, k).Value
                        If fp1 = fp2 Then
                            DataGridView1.Item(16, k).Style.BackColor = System.Drawing.Color.Yellow
                            DataGridView1.Rows(k).Cells(16).Value = "CFM"
                            If Trim(buf4) <> "" Then
                                DataGridView1.Item(17, k).Style.BackColor = System.Drawing.Color.LightBlue
                                DataGridView1.Rows(k).Cells(17).Value = buf4

                            End If
                            check_flag = 1
                        End If

                        ' Stopping at the first date-window match means one LoTW entry produces at
                        ' most one Match_OK line even when several hdb entries qualify.
                        Exit For

                    End If  'if date matche
                    '-- 2017-3-24 ここまで

                End If  'call match
            Next k

            ' An entry reaches Match_NG_lotw.csv whenever no hdb entry had the same call and
            ' band_mode with a date in the window, whether the call was absent altogether or only
            ' the date was off; its date text comes from lotw_date_org_ary.
            If match_flag = 0 Then  '  if call and band_mode match and date not match
                buf3 = Date_csv(lotw_date_org_ary(j))

                Match_NG_lotw_csv_rec = Match_NG_lotw_csv_rec + 1

                'バンドとモードに分解
                Dim delimStr3(0) As String
                Dim bufAry1() As String

                delimStr3(0) = "_"
                bufAry1 = lotw_band_mode_ary(j).Split(delimStr3, System.StringSplitOptions.None)

                band = bufAry1(0)
                mode = bufAry1(1)

                '--
                'do2 pre-process    1 lotw_call_ary(j) 2 buf2 3 band 4 mode

                PrintLine(fileNo3, call_tmp & "," & buf3 & "," & band & "," & mode)
            End If


        Next j
        FileClose(fileNo2)
        FileClose(fileNo3)
        FileClose(fileNo4)

        ProgressBar1.Value = 1
        ' The check text is built only when at least one entry was unmatched, and its menu item is
        ' enabled at the same time.
        If Match_NG_lotw_csv_rec > 0 Then
            Match_NG_check2()
            MatchNGlotwcsvChecktxtToolStripMenuItem.Enabled = True


        End If

        Label6.Text = "Match OK: " & Match_OK_hdb_csv_rec
        Label7.Text = "Match NG : " & Match_NG_lotw_csv_rec
        Label8.Text = "need update hdb : " & need_update_hdb_csv_rec
        PrintLine(fileNo14, "     Form14_Button6_Click() :  " & Label6.Text)
        PrintLine(fileNo14, "     Form14_Button6_Click() :  " & Label7.Text)
        PrintLine(fileNo14, "     Form14_Button6_Click() :  " & Label8.Text)


        If Match_OK_hdb_csv_rec > 0 Then
            MatchOKhdbcsvToolStripMenuItem.Enabled = True
        End If
        If Match_NG_lotw_csv_rec > 0 Then
            MatchNGlotwcsvToolStripMenuItem.Enabled = True
        End If
        If need_update_hdb_csv_rec > 0 Then
            NeedupdatehdbcsvToolStripMenuItem.Enabled = True

        End If

        Label1.Text = "照 合 終 了"
        PrintLine(fileNo14, "     Form14_Button6_Click() :  " & Label2.Text)
        PrintLine(fileNo14, "")
        ListBox4.Items.Clear()
        GetAllFiles_14(strPath)

        Using writer As New System.IO.StreamWriter(strPath & "List4_照合_処理後.txt", False, System.Text.Encoding.Default)
            ' ListBox の文字を 1 行ずつファイルに書き込む
            For k1 = 0 To ListBox4.Items.Count - 1
                writer.WriteLine(ListBox4.Items(k1).ToString())
            Next k1
        End Using

        Label1.ForeColor = System.Drawing.Color.Blue
        ' Searching (Button7) and updating the hdb (Button8) become usable only after a match run
        ' has marked the grid and written need_update_hdb.csv.
        Button7.Enabled = True
        Button8.Enabled = True

        Me.Enabled = True

    End Sub
    ''' <summary>
    ''' Moves the grid selection to the next CFM row after the last one found; when the last match
    ''' produced need_update rows, it stops only at rows whose New column (17) is filled as well.
    ''' </summary>
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click

        Label1.Text = ""
        Label2.Text = ""

        ' fp, fp1 and fp2 are also assigned by Button6, Match_NG_check2 and the menu handlers, so
        ' where a search resumes depends on which of those ran last; fp = 0 restarts it at row 1.
        fp2 = DataGridView1.RowCount
        If fp = 0 Then
            fp1 = 1


        End If

        If need_update_hdb_csv_rec = 0 Then
            Call Button7_sub_1()
        Else
            Call Button7_sub_2()

        End If

    End Sub
    ''' <summary>
    ''' Scans rows fp1..RowCount-1 for the first CFM in column 16, selects it, scrolls so it shows
    ''' two rows below the top, and moves fp1 past it for the next click.
    ''' </summary>
    Private Sub Button7_sub_1()

        Dim i As Integer
        Dim flag As Integer = 0

        For i = fp1 To fp2 - 1

            buf1 = DataGridView1.Item(16, i).Value

            If buf1 = "CFM" Then
                DataGridView1.CurrentCell = DataGridView1.Item(16, i)
                ' Math.Max keeps the scroll index at 0 for hits on rows 0 and 1.
                DataGridView1.FirstDisplayedScrollingRowIndex = Math.Max(i - 2, 0)
                fp1 = i + 1
                flag = 1
                Exit For
            End If
        Next i
        fp = fp + 1

        ' The search wraps to row 1 once fp1 passes RowCount-10: with 500 rows, a hit at row 492
        ' sets fp1 to 493, above 490, so the red message shows now and the next click starts from
        ' the top.
        If fp1 > (fp2 - 10) Then
            fp1 = 1
            Label1.Text = "最終まで検索完了"
            Label1.ForeColor = System.Drawing.Color.Red
            fp = 0

        End If


    End Sub
    ''' <summary>
    ''' Same walk and wrap as Button7_sub_1, but a CFM row is chosen only when column 17 holds
    ''' non-blank text, which Button6 writes for rows that got a replacement.
    ''' </summary>
    Private Sub Button7_sub_2()

        Dim i As Integer
        Dim flag As Integer = 0

        For i = fp1 To fp2 - 1

            buf1 = DataGridView1.Item(16, i).Value

            If buf1 = "CFM" Then
                buf2 = DataGridView1.Item(17, i).Value.ToString
                If Trim(buf2) <> "" Then
                    DataGridView1.CurrentCell = DataGridView1.Item(16, i)
                    DataGridView1.FirstDisplayedScrollingRowIndex = Math.Max(i - 2, 0)
                    fp1 = i + 1
                    flag = 1
                    Exit For
                End If
            End If
        Next i
        fp = fp + 1

        If fp1 > (fp2 - 10) Then
            fp1 = 1
            Label1.Text = "最終まで検索完了"
            Label1.ForeColor = System.Drawing.Color.Red
            fp = 0

        End If


    End Sub
    ''' <summary>
    ''' Backs up the hdb, writes the replacement text into field 10 of each hdb record listed as CFM
    ''' in need_update_hdb.csv, then records the update time and archives the LoTW and result files
    ''' under a timestamped folder.
    ''' </summary>
    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click

        'hdb更新 need_update_hdb から

        Label1.Text = ""
        Label2.Text = ""


        ' The backup copy is taken before the DLL opens the hdb and before any THW_update call, so
        ' it holds the log as it was before this run.
        Call Button8_sub()
        fileName1 = strPath & "all_hdb\need_update_hdb.csv"
        InitHamlogDLL()
        HamlogOpen(Th1, hamlogpath, 0)

        Dim file1 As IO.StreamReader
        file1 = New System.IO.StreamReader(fileName1, System.Text.Encoding.Default)

        'first line hdr,hdr,hdr
        tmp2 = file1.ReadLine()


        Do While file1.Peek() <> -1
            tmp2 = file1.ReadLine()

            Dim delimStr5(0) As String
            Dim bufAry As String()


            delimStr5(0) = ","
            bufAry = tmp2.Split(delimStr5, System.StringSplitOptions.None)


            ' Integer.Parse throws on a blank or non-numeric No, which ends the update part-way,
            ' with records from earlier lines already written.
            Dim num As Integer = Integer.Parse(bufAry(0))

            If bufAry(7) = "CFM" Then


                Rno = num

                ' Both handles read record Rno; only Th1 then receives the new QSL text, and both
                ' go to THW_update together with Rno.
                THWVB_CopyBuffer(Th2, Th1)
                THW_read(Th1, Rno, 0)
                THW_read(Th2, Rno, 0)

                index = 10 '10=QSL 15

                'lotwreport.csv
                datastring = bufAry(8)

                THWVB_SetBuffer(Th1, datastring, index)

                sd = THW_update(Th1, Th2, Rno, IsQSOdata, 32)


            End If

        Loop
        file1.Close()

        '--hamlog.dll解放
        HamlogClose(Th1, 0)
        DoneHamlogDLL()

        Dim delimStr2(0) As String
        Dim bufAry1 As String()
        delimStr2(0) = " "

        ' Date.Now as text follows the current culture; the code expects date and time separated
        ' by one space with the date in the first ten characters. For a time of 9:42:36 the
        ' Right/Left pair pads to 09:42:36 and keeps 09:42, so now_update_date ends as the dashed
        ' date, 09:42 and JST.
        buf = Date.Now
        bufAry1 = buf.Split(delimStr2, System.StringSplitOptions.None)
        buf1 = bufAry1(0)
        buf1 = Microsoft.VisualBasic.Left(buf, 10)

        buf1 = Replace(buf1, "/", "-")

        buf2 = bufAry1(1)    '--09:42:36
        buf2 = Microsoft.VisualBasic.Right("0" & buf2, 8)
        buf2 = Microsoft.VisualBasic.Left(buf2, 5)

        ' The previous update time moves into last_update_date before the new one is stored, and
        ' ini_write persists both.
        last_update_date = now_update_date
        now_update_date = buf1 & " " & buf2 & " JST"
        Call ini.ini_write()

        'update 処理----------------------------------
        '--2017-6-12 add


        Call System.IO.Directory.CreateDirectory(strPath & "update_csv\")
        Call System.IO.Directory.CreateDirectory(strPath & "Last_update\")
        ' These two copies are not guarded by File.Exists, so lotwreport.csv must exist here or
        ' File.Copy throws; the later copies are skipped when their source is missing.
        System.IO.File.Copy(strPath & "lotwreport.csv", strPath & "Last_update\" & "lotwreport.csv", True)

        ' buf3 becomes the folder and file stamp: the dashed date, an underscore and the time
        ' without its colon, so 09:42 ends the stamp in _0942.
        buf3 = buf1 & "_" & buf2
        buf3 = Replace(buf3, "/", "")

        buf3 = Replace(buf3, ":", "")


        System.IO.File.Copy(strPath & "lotwreport.csv", strPath & "update_csv\" & "lotwreport_" & buf3 & ".csv", True)

        ' CreateDirectory also creates update\ itself, which the history file below is appended
        ' into.
        Call System.IO.Directory.CreateDirectory(strPath & "update\" & buf3 & "\")


        If System.IO.File.Exists(strPath & "lotwreport.adi") Then   'if update in Form13, not exist lotwreport.csv

            System.IO.File.Copy(strPath & "lotwreport.adi", strPath & "update\" & buf3 & "\lotwreport.adi", True)

        End If
        If System.IO.File.Exists(strPath & "lotwreport.csv") Then

            System.IO.File.Copy(strPath & "lotwreport.csv", strPath & "update\" & buf3 & "\lotwreport.csv", True)

        End If
        If System.IO.File.Exists(strPath & "all_hdb\Match_OK_hdb.csv") Then

            System.IO.File.Copy(strPath & "all_hdb\Match_OK_hdb.csv", strPath & "update\" & buf3 & "\Match_OK_hdb.csv", True)

        End If
        If System.IO.File.Exists(strPath & "all_hdb\Match_NG_lotw.csv") Then

            System.IO.File.Copy(strPath & "all_hdb\Match_NG_lotw.csv", strPath & "update\" & buf3 & "\Match_NG_lotw.csv", True)

        End If
        If System.IO.File.Exists(strPath & "all_hdb\need_update_hdb.csv") Then

            System.IO.File.Copy(strPath & "all_hdb\need_update_hdb.csv", strPath & "update\" & buf3 & "\need_update_hdb.csv", True)

        End If

        ' The history file is opened for append, so each update adds one line: stamp,
        ' now_logon_date and the QSO and QSL totals.
        Dim sWriter4 As New System.IO.StreamWriter(strPath & "update\" & "update_histry.csv", True, System.Text.Encoding.Default)

        sWriter4.Write(buf3 & "," & now_logon_date & ",QSOs: " & now_QSOs & ",QSLs: " & now_QSLs)
        sWriter4.Write(vbCrLf)

        sWriter4.Close()

        'update 処理おわり------------------------------

        Label1.Text = "hdb 更 新 終 了"

    End Sub
    ''' <summary>
    ''' Copies the hdb at hamlogpath to Backup\ under the name in Hamlog_str, overwriting any
    ''' earlier backup with that name.
    ''' </summary>
    Private Sub Button8_sub()

        Call System.IO.Directory.CreateDirectory(strPath & "Backup\")

        buf = Date.Now

        buf = Replace(buf, "/", "")
        buf = Replace(buf, ":", "")
        buf = Replace(buf, " ", "_")

        buf = Microsoft.VisualBasic.Left(buf, 13)

        buf1 = hamlogpath
        buf2 = strPath & "Backup\" & Hamlog_str
        System.IO.File.Copy(buf1, buf2, True)


    End Sub
    ''' <summary>
    ''' Reloads the grid from the existing hamlog_tmp.csv without re-reading the hdb, so the rows
    ''' are rebuilt from the file and the CFM and New cells show the file's values again.
    ''' </summary>
    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click

        disp_flag = 9
        Label1.Text = ""
        Label2.Text = ""
        Label6.Text = ""
        Label7.Text = ""
        Label8.Text = ""
        Call Button2_disp_sub()

    End Sub

    ''' <summary>
    ''' Writes all_hdb\Match_NG_lotw_csv_Check.txt: for each unmatched LoTW entry a heading with
    ''' callsign, date, band and mode, then every hdb entry with the same callsign (any band, mode
    ''' or date) with its stored time and the same moment in the other zone, then a dashed
    ''' separator.
    ''' </summary>
    Private Sub Match_NG_check2()
        Dim i As Integer

        Dim space20 As String = New String(" ", 20)


        Label1.Text = "最終処理中．．．．"
        Label1.ForeColor = System.Drawing.Color.Blue
        Label1.Refresh()

        'put data in Match_NG_lotw_csv_Check.txt

        Label2.Text = " 5 / 7"
        Label2.Refresh()
        ' Match_NG_lotw.csv is reread from disk; its data lines are the Match_NG_lotw_csv_rec
        ' lines Button6 just wrote, which bounds the loop below.
        Call read_Match_NG_lotw_csv_sub()

        Label2.Text = " 6 / 7"
        Label2.Refresh()
        Call read_hdb_key_ary_csv_ary_csv_sub()


        Label2.Text = " 7 / 7"
        Label2.Refresh()
        fileName2 = strPath & "all_hdb\Match_NG_lotw_csv_Check.txt"

        FileOpen(fileNo2, fileName2, OpenMode.Output)
        PrintLine(fileNo2, "-------------------------------------------------------------------------------------")
        ProgressBar1.Maximum = Match_NG_lotw_csv_rec + 1
        ProgressBar1.Minimum = 1
        fp = 0

        ' The loop runs to Match_NG_lotw_csv_rec - 1 because that value is a count, unlike the rec
        ' values that hold last indices.
        For i = 0 To Match_NG_lotw_csv_rec - 1

            Dim utctime1 As Date
            Dim jsttime1 As Date

            Dim jst1 As System.DateTimeOffset
            Dim utc1 As System.DateTimeOffset
            Dim Utcdate_u1 As String

            Dim i_tmp2 As String

            Dim Abuf2 As String
            Dim jstdate_j2 As String
            Dim jst2 As System.DateTimeOffset
            Dim utc2 As System.DateTimeOffset


            ffp = 0

            ProgressBar1.Value = i + 1
            ProgressBar1.Refresh()

            tmp0 = Match_NG_lotw_csv_ary(i, 0)

            ' Fields are padded with the 20 spaces and cut to fixed widths, callsign 16 and band
            ' and mode 6, so the columns line up; a longer callsign is truncated.
            l_call = Microsoft.VisualBasic.Left(tmp0 & space20, 16)

            l_band = Match_NG_lotw_csv_ary(i, 3)

            l_band = Microsoft.VisualBasic.Left(l_band & space20, 6)

            l_mode = Match_NG_lotw_csv_ary(i, 4)
            l_mode = Microsoft.VisualBasic.Left(l_mode & space20, 6)

            tmp2 = Match_NG_lotw_csv_ary(i, 1)
            tmp3 = Match_NG_lotw_csv_ary(i, 2)
            tmp4 = tmp2 & " " & tmp3


            ' LoTW date and time joined with a space, with slashes turned into dashes and a
            ' trailing space before the band.
            l_date_u = Replace(tmp4, "/", "-") & " "

            'CQ Ham Radio Callsign Database format; モードだけコメントにする。モードのポジションをCW SSB DATAに合わせる必要あり
            l_rc = "# " & Microsoft.VisualBasic.Left(Match_NG_lotw_csv_ary(i, 4) & "    ", 4) & " #"

            If ffp = 0 Then
                PrintLine(fileNo2, "# " & l_call & l_date_u & l_band & l_mode)
                PrintLine(fileNo2, "")
                ffp = ffp + 1
            End If


            Dim k As Integer
            For k = 0 To hdb_key_ary_csv_ary_rec
                buf0 = hdb_key_ary_csv_ary(k, 0)
                ' find_flag is cleared at every k, so after the loop it reflects only the last hdb
                ' row; the two tests after the loop then print exactly one separator whenever the
                ' scan ran.
                find_flag = 0
                ' Only the callsign is compared, so hdb contacts on other bands or dates are
                ' listed too for side-by-side checking.
                If tmp0 = buf0 Then

                    find_flag = 1

                    tmp0 = Match_NG_lotw_csv_ary(i, 0)

                    h_call = hdb_key_ary_csv_ary(k, 0)
                    buf2 = hdb_key_ary_csv_ary(k, 1)
                    buf3 = hdb_key_ary_csv_ary(k, 2)
                    h_band = hdb_key_ary_csv_ary(k, 3)

                    h_mode = hdb_key_ary_csv_ary(k, 4)

                    h_call = Microsoft.VisualBasic.Left(h_call & space20, 16)
                    h_band = Microsoft.VisualBasic.Left(h_band & space20, 6)

                    h_mode = Microsoft.VisualBasic.Left(h_mode & space20, 6)
                    h_date_org = buf2 & " " & buf3
                    h_date_org = Replace(h_date_org, "/", "-") & " "

                    'buf2 = 2015/12/30                          'buf3 = 09:33

                    If Microsoft.VisualBasic.Right(buf3, 1) = "J" Then
                        lbuf = buf3
                        buf3 = Replace(buf3, "J", "")

                        i_tmp2 = buf2 & " " & buf3 & ":00"


                        jsttime1 = Date.Parse(i_tmp2)
                        'parameter ( Date , offset )
                        jst1 = New DateTimeOffset(jsttime1, New TimeSpan(9, 0, 0))
                        utc1 = jst1.ToUniversalTime
                        Utcdate_u1 = utc1.ToString("yyyy/MM/dd HH:mm")

                        buf2 = Replace(buf2, "/", "-")
                        lbuf = Replace(lbuf, "/", "-")

                        Utcdate_u1 = Replace(Utcdate_u1, "/", "-")

                        h_date_u = Utcdate_u1 & "U"

                        PrintLine(fileNo2, "  " & h_call & h_date_org & h_band & h_mode & h_date_u)
                    Else
                        ' Any other time is taken as UTC with its U removed. It is given a -9:00
                        ' offset, so ToUniversalTime adds nine hours and yields the JST clock:
                        ' 09:33 becomes 18:33J, and 20:00 becomes 05:00J on the next day.
                        buf3 = Replace(buf3, "U", "")

                        Abuf2 = buf2 & " " & buf3 & ":00"


                        utctime1 = Date.Parse(Abuf2)
                        'parameter ( Date , offset )
                        utc2 = New DateTimeOffset(utctime1, New TimeSpan(-9, 0, 0))
                        jst2 = utc2.ToUniversalTime
                        jstdate_j2 = jst2.ToString("yyyy/MM/dd HH:mm")
                        jstdate_j2 = Replace(jstdate_j2, "/", "-")
                        h_date_j = jstdate_j2 & "J"

                        PrintLine(fileNo2, "  " & h_call & h_date_org & h_band & h_mode & h_date_j)

                    End If

                End If
                ' fp only records that the hdb scan ran at least once for this entry.
                fp = 1

            Next k
            If find_flag = 0 Then
                PrintLine(fileNo2, "-------------------------------------------------------------------------------------")
            End If
            If fp = 1 And ffp > 0 And find_flag = 1 Then
                PrintLine(fileNo2, "-------------------------------------------------------------------------------------")
            End If
            fp1 = 0
            ffp = 0

        Next i
        FileClose(fileNo2)
        ProgressBar1.Value = 1


    End Sub
    ''' <summary>
    ''' Loads all_hdb\Match_NG_lotw.csv without its header into Match_NG_lotw_csv_ary, five columns
    ''' per line; each line needs at least five comma fields or the index 4 lookup throws.
    ''' </summary>
    Private Sub read_Match_NG_lotw_csv_sub()

        fileName1 = strPath & "all_hdb\Match_NG_lotw.csv"
        count_file_rec_filename = fileName1
        count_file_rec_sub()

        ' The array is re-dimensioned from count_file_rec, with two rows of margin beyond it,
        ' before any line is stored.
        ReDim Match_NG_lotw_csv_ary(count_file_rec + 2, 5)
        ProgressBar1.Maximum = count_file_rec + 1
        ProgressBar1.Minimum = 1


        Dim fileStream As New System.IO.StreamReader(fileName1, System.Text.Encoding.Default)
        'first line hdr,hdr,hdr
        ttmp = fileStream.ReadLine()


        fp = 0

        Do While fileStream.Peek() <> -1
            '1行読み込む
            ttmp = fileStream.ReadLine()
            Label1.Text = fp & " / " & count_file_rec
            Label1.Refresh()

            ProgressBar1.Value = fp + 1
            ProgressBar1.Refresh()


            Dim delimStr(0) As String
            delimStr(0) = ","

            Dim itemAry As String()

            itemAry = ttmp.Split(delimStr, System.StringSplitOptions.None)
            Match_NG_lotw_csv_ary(fp, 0) = itemAry(0)
            Match_NG_lotw_csv_ary(fp, 1) = itemAry(1)
            Match_NG_lotw_csv_ary(fp, 2) = itemAry(2)
            Match_NG_lotw_csv_ary(fp, 3) = itemAry(3)
            Match_NG_lotw_csv_ary(fp, 4) = itemAry(4)
            fp = fp + 1

        Loop

        fileStream.Close()
        ProgressBar1.Value = 1

    End Sub
    ''' <summary>
    ''' Loads all_hdb\hdb_key_ary.csv, with no header skip, into hdb_key_ary_csv_ary: columns 1, 2,
    ''' 3 and 5 give callsign, date, time and mode, column 4 is turned into a band, and column 0 is
    ''' not kept.
    ''' </summary>
    Private Sub read_hdb_key_ary_csv_ary_csv_sub()

        fileName1 = strPath & "all_hdb\hdb_key_ary.csv"
        count_file_rec_filename = fileName1
        count_file_rec_sub()

        ReDim hdb_key_ary_csv_ary(count_file_rec + 2, 7)

        ProgressBar1.Maximum = count_file_rec + 1

        ProgressBar1.Minimum = 1
        Dim fileStream As New System.IO.StreamReader(fileName1, System.Text.Encoding.Default)

        fp = 0

        Do While fileStream.Peek() <> -1
            '1行読み込む
            ttmp = fileStream.ReadLine()

            Label1.Text = fp & " / " & count_file_rec
            Label1.Refresh()

            ProgressBar1.Value = fp + 1
            ProgressBar1.Refresh()

            Dim delimStr(0) As String
            delimStr(0) = ","

            Dim itemAry As String()

            itemAry = ttmp.Split(delimStr, System.StringSplitOptions.None)

            freq_c = itemAry(4)

            Call freq_to_band_sub()

            hdb_key_ary_csv_ary(fp, 0) = itemAry(1)
            hdb_key_ary_csv_ary(fp, 1) = itemAry(2)
            hdb_key_ary_csv_ary(fp, 2) = itemAry(3)
            hdb_key_ary_csv_ary(fp, 3) = band_c
            hdb_key_ary_csv_ary(fp, 4) = itemAry(5)

            fp = fp + 1

        Loop

        fileStream.Close()

        ' Last filled index, -1 when the file was empty, which makes Match_NG_check2's inner loop
        ' run zero times.
        hdb_key_ary_csv_ary_rec = fp - 1
        ProgressBar1.Value = 1

    End Sub

    Private Sub LotwreportcsvToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LotwreportcsvToolStripMenuItem.Click

        Label1.Text = ""
        Label2.Text = ""
        ' The viewer gets its file path through disp_file_name rather than a parameter, so the
        ' variable must be set before the form is created.
        disp_file_name = strPath & "lotwreport.csv"
        Dim fm As New Form6
        fm.Show()

    End Sub

    Private Sub MatchOKhdbcsvToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MatchOKhdbcsvToolStripMenuItem.Click

        Label1.Text = ""
        Label2.Text = ""
        Form_flag = 14
        Dim fm As New Form7
        fm.Show()

    End Sub

    Private Sub NeedupdatehdbcsvToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NeedupdatehdbcsvToolStripMenuItem.Click

        Label1.Text = ""
        Label2.Text = ""
        Form_flag = 14
        Dim fm As New Form12
        fm.Show()

    End Sub

    Private Sub MatchNGlotwcsvToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MatchNGlotwcsvToolStripMenuItem.Click

        Label1.Text = ""
        Label2.Text = ""
        Form_flag = 14
        Dim fm As New Form8
        fm.Show()

    End Sub

    Private Sub MatchNGlotwcsvChecktxtToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MatchNGlotwcsvChecktxtToolStripMenuItem.Click

        Label1.Text = ""
        Label2.Text = ""
        Form_flag = 14
        ' Form15 is shown modally and disposed once it closes, while the other viewers are opened
        ' modeless and stay alongside this form.
        Dim f2 As New Form15
        f2.ShowDialog(Me)
        f2.Dispose()

    End Sub

    ''' <summary>
    ''' Rebuilds qsl_rcvd.csv: rows that already carry a replacement are kept as they are, and every
    ''' other letter found in the hdb QSL fields or in the file is written once as letter,CFM with a
    ''' blank replacement.
    ''' </summary>
    Private Sub FromhdbToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FromhdbToolStripMenuItem.Click
        Dim i As Integer
        Dim j As Integer

        'qsl_rcvd.csv を作成
        'Hamlog.hdb から取得
        Label1.Text = ""
        Label2.Text = ""

        ListBox1.Items.Clear()
        ListBox2.Items.Clear()
        ListBox3.Items.Clear()

        in_file_disp = strPath & "qsl_rcvd.csv"

        f = hamlogpath

        '--hamlog.dll初期化
        InitHamlogDLL()

        '-- recno 取得
        sd = dbf_open(f, tth)
        recno = dbf_rcount(tth)
        dbf_close(tth)
        '-- recno 取得 end

        ProgressBar1.Minimum = 1
        ProgressBar1.Maximum = recno
        ProgressBar1.Visible = True
        sd = HamlogOpen(Th, hamlogpath, 0)

        For i = 1 To recno

            rd = THW_read(Th, i, 2)

            ' Field 10 of the record is read into readbuffer with capacity 1000; its third
            ' character is taken as the QSL-received letter, padded so a short field yields a
            ' space that Trim then drops.
            THWVB_ReadBuffer(readbuffer, 1000, Th, 10)
            tmp = readbuffer.ToString


            tmp1 = Mid(tmp & "   ", 3, 1)

            If Trim(tmp1) <> "" Then

                ListBox1.Items.Add(tmp1)

            End If
            ProgressBar1.Value = i

        Next i

        ProgressBar1.Visible = False

        '--hamlog.dll解放
        HamlogClose(Th1, 0)
        DoneHamlogDLL()

        'qsl_rcvd.csv を読み込んでlistbox2 に入れて　listbox1にcfmのにしぼる。
        in_file_disp = strPath & "qsl_rcvd.csv"

        If System.IO.File.Exists(in_file_disp) Then

            Dim fileStream As New System.IO.StreamReader(in_file_disp, System.Text.Encoding.Default)


            tmp = fileStream.ReadLine()

            '1行読み込む
            Do While fileStream.Peek() <> -1
                tmp = fileStream.ReadLine()
                If Trim(tmp) <> "" Then
                    tmp = Replace(tmp, """", "")

                    Dim delimStr(0) As String
                    delimStr(0) = ","

                    Dim itemAry As String()
                    itemAry = tmp.Split(delimStr, System.StringSplitOptions.None)


                    buf1 = itemAry(0)
                    buf3 = itemAry(2)


                    ' Rows with a blank replacement only contribute their letter to ListBox1; rows
                    ' with one keep their whole line in ListBox3 and their letter in ListBox2,
                    ' which stops a blank row for the same letter being added below. Each
                    ' non-blank row needs at least three comma fields.
                    If Trim(buf3) = "" Then
                        ListBox1.Items.Add(buf1)

                    Else
                        ListBox2.Items.Add(buf1)
                        ListBox3.Items.Add(tmp)

                    End If

                End If
            Loop


            fileStream.Close()

        End If
        '-----

        Dim arr1(ListBox1.Items.Count) As String

        For i = 0 To ListBox1.Items.Count - 1

            arr1(i) = ListBox1.Items(i).ToString()

        Next i

        Dim distinctArray As String() = arr1.Distinct().ToArray()

        'ListBox3にcfmを入れる。
        fp1 = distinctArray.GetUpperBound(0) - 1
        For i = 0 To fp1
            fp2 = ListBox2.Items.Count - 1
            fp3 = 0
            For j = 0 To fp2


                buf1 = distinctArray(i)
                buf2 = ListBox2.Items(j).ToString()
                If buf1 = buf2 Then

                    fp3 = 1
                    Exit For
                End If

            Next j

            If fp3 = 0 Then
                ' A space follows the last comma, so Button6's Trim sees the replacement as blank
                ' and leaves the letter out of its CFM table.
                tmp = distinctArray(i) & ",CFM, "
                ListBox3.Items.Add(tmp)
            End If

        Next i

        in_file_disp = strPath & "qsl_rcvd.csv"


        'write data to in_file composed of listbox3
        Using writer As New System.IO.StreamWriter(in_file_disp, False, System.Text.Encoding.Default)

            ' A three-field placeholder header, discarded by every reader of this file through its
            ' first ReadLine.
            writer.WriteLine("Header,Header,Header")
            For i = 0 To ListBox3.Items.Count - 1
                writer.WriteLine(ListBox3.Items(i).ToString())
            Next i

        End Using

        Label1.Text = "qsl_rcvd.csv 作 成 終 了"
        Label1.ForeColor = System.Drawing.Color.Blue

    End Sub

    ''' <summary>
    ''' Merges QSL_Rcvd_Mark.csv (letter in column 0, replacement in column 2) into qsl_rcvd.csv.
    ''' </summary>
    Private Sub TooQSLrcvdmarkToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TooQSLrcvdmarkToolStripMenuItem.Click
        Dim j As Integer

        'qsl_rcvd.csv は作成済み
        'QSL_rcvd_mark.csv も は作成済み
        'lotwreport.csv も 更新 = add も 更新
        'srcmark.csv といれかえ
        Label1.Text = ""
        Label2.Text = ""

        ListBox1.Items.Clear()
        ListBox2.Items.Clear()
        ListBox3.Items.Clear()

        ' Mark-file rows are read first, so their lines come first in ListBox3 and are written
        ' first; Button6 stops at the first table entry for a letter, so the Mark replacement wins
        ' when both files give one.
        in_file_disp = strPath & "QSL_Rcvd_Mark.csv"

        If System.IO.File.Exists(in_file_disp) Then
            '**************************************************************************
            Dim fileStream As New System.IO.StreamReader(in_file_disp, System.Text.Encoding.Default)

            tmp = fileStream.ReadLine()

            Do While fileStream.Peek() <> -1
                '1行読み込む
                tmp = fileStream.ReadLine()
                If Trim(tmp) <> "" Then
                    tmp = Replace(tmp, """", "")

                    Dim delimStr(0) As String
                    delimStr(0) = ","

                    Dim itemAry As String()
                    itemAry = tmp.Split(delimStr, System.StringSplitOptions.None)

                    buf1 = itemAry(0)
                    buf3 = itemAry(2)
                    ' Each Mark row with a replacement is rewritten in the CFM form Button6
                    ' expects: letter,CFM,replacement.
                    tmp1 = buf1 & ",CFM," & buf3

                    If Trim(buf3) = "" Then
                        ListBox1.Items.Add(buf1)

                    Else
                        ListBox2.Items.Add(buf1)
                        ListBox3.Items.Add(tmp1)

                    End If

                End If
            Loop


            fileStream.Close()

        End If
        '-----
        in_file_disp = strPath & "qsl_rcvd.csv"
        If System.IO.File.Exists(in_file_disp) Then
            Dim fileStream As New System.IO.StreamReader(in_file_disp, System.Text.Encoding.Default)
            tmp = fileStream.ReadLine()

            '1行読み込む
            Do While fileStream.Peek() <> -1
                tmp = fileStream.ReadLine()
                If Trim(tmp) <> "" Then
                    tmp = Replace(tmp, """", "")

                    Dim delimStr(0) As String
                    delimStr(0) = ","

                    Dim itemAry As String()
                    itemAry = tmp.Split(delimStr, System.StringSplitOptions.None)

                    buf1 = itemAry(0)
                    buf3 = itemAry(2)


                    If Trim(buf3) = "" Then
                        ListBox1.Items.Add(buf1)

                    Else
                        ListBox2.Items.Add(buf1)
                        ListBox3.Items.Add(tmp)

                    End If

                End If
            Loop


            fileStream.Close()

        End If
        '-----

        Dim arr1(ListBox1.Items.Count) As String
        Dim i As Integer

        For i = 0 To ListBox1.Items.Count - 1

            arr1(i) = ListBox1.Items(i).ToString()

        Next i

        Dim distinctArray As String() = arr1.Distinct().ToArray()

        'まず　ListBox1 > ListBox3
        fp1 = distinctArray.GetUpperBound(0) - 1
        ' Same trailing-Nothing skip as in FromhdbToolStripMenuItem_Click: only letters without
        ' any replacement row get a blank CFM line.
        For i = 0 To fp1

            fp2 = ListBox2.Items.Count - 1
            fp3 = 0
            For j = 0 To fp2

                buf1 = distinctArray(i)
                buf2 = ListBox2.Items(j).ToString()
                If buf1 = buf2 Then

                    fp3 = 1
                    Exit For

                End If
            Next j

            If fp3 = 0 Then
                tmp = distinctArray(i) & ",CFM, "
                ListBox3.Items.Add(tmp)
            End If
        Next i


        '同じ行のデータを取り除く
        Dim arr3(ListBox3.Items.Count) As String
        Dim j1 As Integer

        ' Distinct compares whole lines, so two rows for one letter with different replacements
        ' both stay and only identical lines collapse.
        For j1 = 0 To ListBox3.Items.Count - 1

            arr3(j1) = ListBox3.Items(j1).ToString()

        Next j1



        Dim distinctArray3 As String() = arr3.Distinct().ToArray()


        '基本的に重複する行は入れる必要なし！



        'write data to in_file
        in_file_disp = strPath & "qsl_rcvd.csv"

        Using writer As New System.IO.StreamWriter(in_file_disp, False, System.Text.Encoding.Default)

            writer.WriteLine("Header,Header,Header")
            For j = 0 To distinctArray3.Count - 1

                buf3 = distinctArray3(j)
                ' The extra slot of arr3 stays Nothing and survives Distinct; Trim turns it into
                ' an empty string, so this test keeps it out of the file along with blank lines.
                If Trim(buf3) <> "" Then
                    writer.WriteLine(distinctArray3(j))
                End If

            Next j

        End Using

        Label1.Text = "QSL_rcvd_Mark.csvより取得終了"
        Label1.ForeColor = System.Drawing.Color.Blue

    End Sub

    Private Sub EditqslrcvdmarkToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditqslrcvdmarkToolStripMenuItem.Click
        Label1.Text = ""
        Label2.Text = ""
        Dim f3 As New Form60
        f3.Show()

    End Sub
    ''' <summary>
    ''' Adds the files of the given folder to ListBox4, then recurses into each subfolder, so a
    ''' folder's own files are listed before the contents of its subfolders, depth first.
    ''' </summary>
    Private Sub GetAllFiles_14(sourDirectory As String)

        Dim curDir As String = sourDirectory
        'ファイル名をすべて取得する
        Dim fileNames As String() = System.IO.Directory.GetFiles(curDir)

        'ディレクトリの末尾に\がなければ付ける
        If curDir.EndsWith("\") = False Then
            curDir = curDir & "\"
        End If
        '取得した文字列をListBoxに入れる
        For Each p As String In fileNames

            ListBox4.Items.Add(curDir & System.IO.Path.GetFileName(p))
        Next

        'サブディレクトリに対して再帰する
        For Each p As String In System.IO.Directory.GetDirectories(sourDirectory)

            GetAllFiles_14(p)
        Next p

    End Sub

End Class
