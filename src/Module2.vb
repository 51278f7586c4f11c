' Looks up every log record for one call sign through the native index calls from Hamlog50.dll,
' keeps those whose date falls inside the start/end range, and writes each kept record twice: as a
' cleaned raw line to fileNo4 and as a key line to fileNo5. The same module loads key CSV files
' back into parallel public arrays. make_lotw_key_ary_sub reads the report file, widens each
' contact time into a 15 minute window either side and also writes lotw_key_ary.csv, while the two
' make_hdb_key_ary subs read hdb_key_ary.csv from the main or all_hdb folder. The subs take no
' parameters and pass values through module state such as read_recno, fp4, band and hdb_dat, so
' search_THW_index_call drives search_THW_index_call_sub, which drives _sub_2. Two header cell
' classes paint DataGridView headers without their content background.
Option Strict Off
Option Explicit On
Module Module2

    ''' <summary>
    ''' THindx is the one handle passed by reference to all four native index calls here; the search
    ''' and each next step act on it between open and close.
    ''' </summary>
    Declare Function idx_open Lib "Hamlog50.dll" (ByVal s As String, ByRef p As Module1.TIDXh) As Integer

    Public THindx As Module1.TIDXh

    Declare Sub idx_close Lib "Hamlog50.dll" (ByRef p As Module1.TIDXh)
    Declare Function idx_search Lib "Hamlog50.dll" (ByRef p As Module1.TIDXh, ByVal s As String, ByVal l As Integer) As Integer
    Declare Function idx_next Lib "Hamlog50.dll" (ByRef p As Module1.TIDXh) As Integer

    Public Ret As Integer

    Private arr3 As New List(Of Integer)
    ''' <summary>
    ''' Collects every record number the scan visits, first hit included; cleared at the start of
    ''' each scan.
    ''' </summary>
    Private arr4 As New List(Of Integer)

    Public get_main_call As String
    ''' <summary>
    ''' Set to 1 only while search_THW_index_call walks the index, 0 otherwise.
    ''' </summary>
    Public search_THW_index_call_flag As Integer

    ''' <summary>
    ''' First record number found for the call; any idx_next result below it ends the scan.
    ''' </summary>
    Private rec_no_1st As Integer
    Private rec_no As Integer
    ''' <summary>
    ''' Counts records found after the first one in the current scan.
    ''' </summary>
    Private get_code_ary_rec As Integer

    Private dt As DateTime


    '  2012 / 09 / 18 Add
    Public Sub search_THW_index_call()

        Dim i2 As Integer

        Dim frm4 As Form4 = My.Forms.Form4
        ' Refresh repaints the label at once, before the long index scan keeps the UI thread busy.
        frm4.Label3.Text = " 4 / 10 search_THW_index_call()"
        frm4.Label3.Refresh()

        Label3_tmp = " 4 / 10  Module2:Public Sub search_THW_index_call()"
        ' Progress lines go to fileNo40 when error_log_flag is 4, to fileNo14 when it is 14, and
        ' nowhere for other values; the subs below log the same way.
        If error_log_flag = 4 Then
            PrintLine(fileNo40, "     " & Label3_tmp)
        ElseIf error_log_flag = 14 Then
            PrintLine(fileNo14, "     " & Label3_tmp)
        End If

        '
        'ThIndex Call
        '
        If Len(get_main_call) > 1 Then
            search_THW_index_call_flag = 1
            arr4.Clear()
            SetDbsShare(1)
            Ret = idx_open(Hamlog_dx0_str, THindx)
            get_code_ary_rec = 0
            ' Only a positive result is treated as a hit; otherwise nothing is read or written.
            rec_no_1st = idx_search(THindx, get_main_call, 0)
            If rec_no_1st > 0 Then
                arr4.Add(rec_no_1st)
                fp5 = fp5 + 1
                ' read_recno is how the record number reaches search_THW_index_call_sub and
                ' _sub_2.
                read_recno = rec_no_1st
                search_THW_index_call_sub()
                ' At most 50001 further records are read per call; the loop ends earlier as soon
                ' as idx_next returns a number smaller than the first hit, for example 0.
                For i2 = 0 To 50000
                    rec_no = idx_next(THindx)
                    If rec_no_1st > rec_no Then Exit For
                    get_code_ary_rec = get_code_ary_rec + 1
                    arr4.Add(rec_no)
                    fp5 = fp5 + 1
                    read_recno = rec_no
                    search_THW_index_call_sub()
                Next
            End If
            search_THW_index_call_flag = 0
        End If
        idx_close(THindx)
        frm4 = Nothing
    End Sub
    Public Sub search_THW_index_call_sub()

        Label3_tmp = "      Module2:Public Sub search_THW_index_call_sub()"
        If error_log_flag = 4 Then
            PrintLine(fileNo40, "     " & Label3_tmp)
        ElseIf error_log_flag = 14 Then
            PrintLine(fileNo14, "     " & Label3_tmp)
        End If

        ' Loads record read_recno into the native buffer, then copies field 2, the date, out as
        ' text.
        c = THW_read(0, read_recno, 2)
        THWVB_ReadBuffer(readbuffer, 1000, Th1, 2)
        tmp1 = readbuffer.ToString

        ' Two-digit years above 50 become 19xx, others 20xx: "12/09/18" gives Val("12") = 12, so
        ' "2012/09/18", and after removing the slashes fp_s = 20120918.
        fp4 = Val(Left(tmp1, 2))
        If fp4 > 50 Then
            tmp1 = "19" & tmp1
        Else
            tmp1 = "20" & tmp1
        End If

        tmp2 = Replace(tmp1, "/", "")
        fp_s = Val(tmp2)

        ' The test is inclusive at both ends and compares eight-digit yyyymmdd numbers.
        If (fp_s >= lotw_start_yymmdd_val) And (fp_s <= lotw_end_yymmdd_val) Then
            search_THW_index_call_sub_2()
        End If
    End Sub

    Public Sub search_THW_index_call_sub_2()

        Label3_tmp = "      Module2:Public Sub search_THW_index_call_sub2()"
        Dim k As Integer
        If error_log_flag = 4 Then
            PrintLine(fileNo40, "     " & Label3_tmp)
        ElseIf error_log_flag = 14 Then
            PrintLine(fileNo14, "     " & Label3_tmp)
        End If

        ' The fileNo4 line starts with the record number right-aligned in six characters, e.g. 123
        ' becomes "   123,".
        ttmp = Right("      " & read_recno, 6) & ","
        ' Fields 1 to 14 go to the same index in hdb_dat and in row i of Hamlog_hdb_ary. Line
        ' breaks are dropped, double quotes become single quotes and commas become periods, so no
        ' field can add a column or a line to the comma-separated output.
        For k = 1 To 14
            THWVB_ReadBuffer(readbuffer, 1000, Th1, k)

            tmp = readbuffer.ToString
            tmp = Replace(tmp, vbCrLf, "")
            tmp = Replace(tmp, vbCr, "")
            tmp = Replace(tmp, vbLf, "")
            tmp = Replace(tmp, """", "'")
            tmp = Replace(tmp, ",", ".")

            Hamlog_hdb_ary(i, k) = tmp
            hdb_dat(k) = tmp
            ttmp = ttmp & tmp & ","
        Next k

        ' Field 16 is cleaned the same way. Field 15 is never read.
        THWVB_ReadBuffer(readbuffer, 1000, Th1, 16)
        tmp = readbuffer.ToString
        tmp = Replace(tmp, vbCrLf, "")
        tmp = Replace(tmp, vbCr, "")
        tmp = Replace(tmp, vbLf, "")
        tmp = Replace(tmp, """", "'")
        tmp = Replace(tmp, ",", ".")

        ' Field 16 lands in slot 15, so slots 1 to 15 hold fields 1 to 14 and 16.
        Hamlog_hdb_ary(i, 15) = tmp
        hdb_dat(15) = tmp
        ttmp = ttmp & tmp

        PrintLine(fileNo4, ttmp & ",   ")

        Calls_c = hdb_dat(1)
        ymd_c = hdb_dat(2)
        hhmm_c = hdb_dat(3)
        rmk1_c = hdb_dat(13)
        rmk2_c = hdb_dat(14)

        ' A "J" in the time marks a local time: the date gets its century and both values go to
        ' JST_to_UTC through ymd_jst and hhmm_jst, while ymd_org and hhmm_org keep the logged
        ' text. Otherwise the logged date and time are used as UTC, changed only by the century.
        If InStr(hhmm_c, "J") > 0 Then
            ymd_jst = hdb_dat(2)
            hhmm_jst = hdb_dat(3)
            fp4 = Val(Left(ymd_jst, 2))
            If fp4 > 50 Then
                ymd_jst = "19" & ymd_jst
            Else
                ymd_jst = "20" & ymd_jst
            End If
            ymd_org = ymd_jst
            hhmm_org = hhmm_jst
            JST_to_UTC()
        Else
            fp4 = Val(Left(ymd_c, 2))
            If fp4 > 50 Then
                ymd_c = "19" & ymd_c
            Else
                ymd_c = "20" & ymd_c
            End If

            ymd_utc = ymd_c
            hhmm_utc = hdb_dat(3)
            ymd_org = ymd_c
            hhmm_org = hdb_dat(3)
        End If
        ' Builds the yyyyMMddHHmm match key from the UTC date and the first five characters of the
        ' time: "2012/09/18" and "12:34" give "201209181234".
        tbuf = ymd_utc & " " & Left(hhmm_utc, 5)
        hdb_date_org = Replace(tbuf, "/", "")
        hdb_date_org = Replace(hdb_date_org, ":", "")
        hdb_date_org = Replace(hdb_date_org, " ", "")

        freq_c = hdb_dat(6)
        mode_c = hdb_dat(7)
        code_c = hdb_dat(8)
        qsl_c = hdb_dat(10)
        ' PSK3 and PSK6 are widened only for the band_mode key; the mode column below keeps mode_c
        ' as logged.
        If mode_c = "PSK3" Then
            mode = "PSK31"
        ElseIf mode_c = "PSK6" Then
            mode = "PSK63"
        Else
            mode = mode_c
        End If

        ' freq_to_band_sub reads fp4 and sets band, both shared module state.
        fp4 = Val(freq_c)
        freq_to_band_sub()

        buf6 = Right("000000" & read_recno, 6)
        ' Only the part after the first "/" of remark 2 is kept, prefixed with "%/";
        ' make_lotw_key_ary_sub builds the same column from its sixth field.
        If InStr(rmk2_c, "/") > 0 Then
            Dim buf7() As String = rmk2_c.Split(New String() {"/"}, StringSplitOptions.None)
            tmp1 = "%/" & buf7(1)
        Else
            tmp1 = ""

        End If


        ' Columns 0, 1, 6, 7 and 8 here (record number, call, QSL, date key, band_mode) are the
        ' positions make_hdb_key_ary_sub reads back.
        tbuf3 = buf6 & "," & _
        Calls_c & "," & _
        ymd_org & "," & _
        hhmm_org & "," & _
        freq_c & "," & _
        mode_c & "," & _
        qsl_c & "," & _
        hdb_date_org & "," & _
        band & "_" & mode & "," & _
        tmp1

        PrintLine(fileNo5, tbuf3)

    End Sub

    ''' <summary>
    ''' "yyyyMMddHHmm" becomes "yyyy/MM/dd,HH:mmU", the date and time columns of the match files.
    ''' </summary>
    Public Function Date_csv(ByVal s As String) As String
        ' Positions are fixed: "201209181234" gives "2012/09/18,12:34U"; shorter input leaves the
        ' later parts empty.
        Return Left(s, 4) & "/" & Mid(s, 5, 2) & "/" & Mid(s, 7, 2) & "," & Mid(s, 9, 2) & ":" & Mid(s, 11, 2) & "U"
    End Function

    Public Sub freq_to_band_sub()

        ' fp4 is matched against whole-number band edges, e.g. 14 gives "20M" and 432 gives
        ' "70CM"; a value in no range leaves band as it was.
        Select Case fp4
            Case 1 To 2 : band = "160M"
            Case 3 To 4 : band = "80M"
            Case 7 To 7 : band = "40M"
            Case 10 To 10 : band = "30M"
            Case 14 To 14 : band = "20M"
            Case 18 To 18 : band = "17M"
            Case 21 To 22 : band = "15M"
            Case 24 To 25 : band = "12M"
            Case 28 To 30 : band = "10M"
            Case 50 To 55 : band = "6M"
            Case 144 To 146 : band = "2M"
            Case 430 To 460 : band = "70CM"
            Case 1200 To 1300 : band = "23CM"
            Case 2400 To 2450 : band = "13CM"
            Case 5650 To 5850 : band = "6CM"
        End Select

    End Sub
    '
    ' 2012 / 09 / 27  add
    '       make"lotw_key_ary"-------------
    '
    Public Sub make_lotw_key_ary_sub()

        Dim dt_mae As DateTime
        Dim dt_ato As DateTime

        '
        ' Set "fileName1-Name
        '
        If newadd_lotwreport_csv = "Yes" Then
            fileName1 = strPath & "newadd_lotwreport.csv"
        Else
            fileName1 = strPath & "lotwreport.csv"
        End If

        '
        ' Count up lotwreport.csv -> lotw_ary_rec
        '
        count_file_rec_filename = fileName1
        count_file_rec_sub()
        lotw_ary_rec = count_file_rec

        ' Arrays get upper bound count + 1 from the counted records; rows are filled from index 0.
        ReDim lotw_call_ary(lotw_ary_rec + 1)
        ReDim lotw_band_mode_ary(lotw_ary_rec + 1)
        ReDim lotw_date_org_ary(lotw_ary_rec + 1)
        ReDim lotw_date_mae_ary(lotw_ary_rec + 1)
        ReDim lotw_date_ato_ary(lotw_ary_rec + 1)

        '
        ' lotw_key_ary.csv
        '
        fileName2 = strPath & "lotw_key_ary.csv"
        FileOpen(fileNo2, fileName2, OpenMode.Output)

        Form4.ProgressBar1.Maximum = count_file_rec
        Form4.ProgressBar1.Minimum = 1

        Dim reader As New System.IO.StreamReader(fileName1, System.Text.Encoding.Default)
        fp3 = 0
        Try
            ' Each line needs at least six comma-separated fields: 0 call, 1 and 2 joined as
            ' band_mode, 3 date as yyyymmdd, 4 time as hhmm, 5 remark.
            Do While (reader.Peek() <> -1)

                lotw_tmp = reader.ReadLine()
                Dim buf_ary() As String = lotw_tmp.Split(New String() {","}, StringSplitOptions.None)
                buf = buf_ary(3)
                buf1 = Left(buf, 4)
                buf2 = Mid(buf, 5, 2)
                buf3 = Right(buf, 2)

                buf = buf_ary(4)
                buf4 = Left(buf, 2)
                buf5 = Right(buf, 2)

                tmp = buf_ary(5)

                If InStr(tmp, "/") > 0 Then
                    Dim buf7() As String = tmp.Split(New String() {"/"}, StringSplitOptions.None)
                    tmp1 = "%/" & buf7(1)
                Else
                    tmp1 = ""
                End If

                ' Date and time become "yyyy/MM/dd HH:mm" for DateTime.Parse; a line that fails to
                ' parse throws out of the loop, and the Finally still closes both files.
                lbuf1 = buf1 & "/" & buf2 & "/" & buf3 & " " & buf4 & ":" & buf5

                dt_mae = DateTime.Parse(lbuf1)
                ' The window spans 15 minutes each side, and AddMinutes crosses day ends: date
                ' 20120918, time 0005 gives "201209172350" before and "201209180020" after.
                dt_mae = dt_mae.AddMinutes(-15)
                lbuf2 = dt_mae.ToString("yyyy/MM/dd HH:mm")
                lotw_ymd_utc_mae = Left(lbuf2, 10)
                lotw_hhmm_utc_mae = Mid(lbuf2, 12, 5)

                lotw_ymd_utc_mae = Replace(lotw_ymd_utc_mae, "/", "")
                lotw_hhmm_utc_mae = Replace(lotw_hhmm_utc_mae, ":", "")

                dt_ato = DateTime.Parse(lbuf1)
                dt_ato = dt_ato.AddMinutes(15)
                lbuf3 = dt_ato.ToString("yyyy/MM/dd HH:mm")
                lotw_ymd_utc_ato = Left(lbuf3, 10)
                lotw_hhmm_utc_ato = Mid(lbuf3, 12, 5)

                lotw_ymd_utc_ato = Replace(lotw_ymd_utc_ato, "/", "")
                lotw_hhmm_utc_ato = Replace(lotw_hhmm_utc_ato, ":", "")

                buf1 = buf_ary(0)
                buf2 = buf_ary(1)
                ' The original key joins the raw date and time, e.g. "201209180005", the same
                ' yyyyMMddHHmm shape as hdb_date_org.
                buf3 = buf_ary(3) & buf_ary(4)
                buf4 = lotw_ymd_utc_mae & lotw_hhmm_utc_mae
                buf5 = lotw_ymd_utc_ato & lotw_hhmm_utc_ato
                buf6 = buf2 & "_" & buf_ary(2)

                lotw_call_ary(fp3) = buf1
                lotw_date_org_ary(fp3) = buf3
                lotw_date_mae_ary(fp3) = buf4
                lotw_date_ato_ary(fp3) = buf5
                lotw_band_mode_ary(fp3) = buf6

                PrintLine(fileNo2, buf1 & "," & _
                buf3 & "," & _
                buf4 & "," & _
                buf5 & "," & _
                buf6 & "," & _
                tmp1)
                ' The progress value runs one ahead of fp3 because the bar minimum is 1.
                Form4.ProgressBar1.Value = fp3 + 1
                fp3 = fp3 + 1
            Loop
        Finally
            reader.Close()
            FileClose(fileNo2)
        End Try

        ' lotw_ary_rec ends as the last filled index, so the arrays run 0 to lotw_ary_rec and an
        ' empty file gives -1.
        lotw_ary_rec = fp3 - 1

        Form4.ProgressBar1.Value = 1

    End Sub
    Public Sub make_hdb_key_ary_sub()

        Dim reader As System.IO.StreamReader

        '
        ' hdb_key_ary.csv
        '
        fileName1 = strPath & "hdb_key_ary.csv"
        count_file_rec_filename = fileName1
        count_file_rec_sub()
        hdb_ary_rec = count_file_rec

        ReDim hdb_number_ary(hdb_ary_rec + 1)
        ReDim hdb_call_ary(hdb_ary_rec + 1)
        ReDim hdb_band_mode_ary(hdb_ary_rec + 1)
        ReDim hdb_date_org_ary(hdb_ary_rec + 1)
        ReDim hdb_qsl_ary(hdb_ary_rec + 1)

        Form4.ProgressBar1.Maximum = count_file_rec
        Form4.ProgressBar1.Minimum = 1

        reader = New System.IO.StreamReader(fileName1, System.Text.Encoding.Default)
        fp3 = 0
        ' Only columns 0, 1, 6, 7 and 8 are kept, the positions search_THW_index_call_sub_2 writes
        ' for record number, call, QSL, date key and band_mode.
        Do While (reader.Peek() <> -1)

            tmp2 = reader.ReadLine()
            Dim buf_ary() As String = tmp2.Split(New String() {","}, StringSplitOptions.None)

            hdb_number_ary(fp3) = buf_ary(0)
            hdb_call_ary(fp3) = buf_ary(1)
            hdb_date_org_ary(fp3) = buf_ary(7)
            hdb_band_mode_ary(fp3) = buf_ary(8)
            hdb_qsl_ary(fp3) = buf_ary(6)

            Form4.ProgressBar1.Value = fp3 + 1
            fp3 = fp3 + 1
        Loop

        reader.Close()

        ' hdb_ary_rec is the last filled index, -1 for an empty file.
        hdb_ary_rec = fp3 - 1

        Form4.ProgressBar1.Value = 1

        FileClose(fileNo2)

    End Sub
    Public Sub make_hdb_key_ary_sub_all_hdb()

        Dim reader As System.IO.StreamReader

        '
        ' hdb_key_ary.csv
        '
        fileName1 = strPath & "all_hdb\hdb_key_ary.csv"
        count_file_rec_filename = fileName1
        count_file_rec_sub()
        hdb_ary_rec = count_file_rec

        ReDim hdb_number_ary(hdb_ary_rec + 1)
        ReDim hdb_call_ary(hdb_ary_rec + 1)
        ReDim hdb_band_mode_ary(hdb_ary_rec + 1)
        ReDim hdb_date_org_ary(hdb_ary_rec + 1)
        ReDim hdb_qsl_ary(hdb_ary_rec + 1)

        Form4.ProgressBar1.Maximum = count_file_rec
        Form4.ProgressBar1.Minimum = 1

        reader = New System.IO.StreamReader(fileName1, System.Text.Encoding.Default)
        fp3 = 0
        Do While (reader.Peek() <> -1)

            tmp2 = reader.ReadLine()
            Dim buf_ary() As String = tmp2.Split(New String() {","}, StringSplitOptions.None)

            hdb_number_ary(fp3) = buf_ary(0)
            hdb_call_ary(fp3) = buf_ary(1)
            hdb_date_org_ary(fp3) = buf_ary(7)
            hdb_band_mode_ary(fp3) = buf_ary(8)
            hdb_qsl_ary(fp3) = buf_ary(6)

            Form4.ProgressBar1.Value = fp3 + 1
            fp3 = fp3 + 1
        Loop

        reader.Close()

        hdb_ary_rec = fp3 - 1

        Form4.ProgressBar1.Value = 1

        FileClose(fileNo2)

    End Sub

    ''' <summary>
    ''' Paints every part of the row header except the content background, whatever paintParts asks
    ''' for.
    ''' </summary>
    Public Class dgvRowHeaderCell
        Inherits DataGridViewRowHeaderCell
        Protected Overrides Sub Paint(ByVal graphics As System.Drawing.Graphics, ByVal clipBounds As System.Drawing.Rectangle, ByVal cellBounds As System.Drawing.Rectangle, ByVal rowIndex As Integer, ByVal cellState As System.Windows.Forms.DataGridViewElementStates, ByVal value As Object, ByVal formattedValue As Object, ByVal errorText As String, ByVal cellStyle As System.Windows.Forms.DataGridViewCellStyle, ByVal advancedBorderStyle As System.Windows.Forms.DataGridViewAdvancedBorderStyle, ByVal paintParts As System.Windows.Forms.DataGridViewPaintParts)
            MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, cellState, value, formattedValue, errorText, cellStyle, advancedBorderStyle, Not DataGridViewPaintParts.ContentBackground)
        End Sub
    End Class
    ''' <summary>
    ''' Paints every part of the column header except the content background, whatever paintParts
    ''' asks for.
    ''' </summary>
    Public Class dgvColumnHeaderCell
        Inherits DataGridViewColumnHeaderCell
        Protected Overrides Sub Paint(ByVal graphics As System.Drawing.Graphics, ByVal clipBounds As System.Drawing.Rectangle, ByVal cellBounds As System.Drawing.Rectangle, ByVal rowIndex As Integer, ByVal cellState As System.Windows.Forms.DataGridViewElementStates, ByVal value As Object, ByVal formattedValue As Object, ByVal errorText As String, ByVal cellStyle As System.Windows.Forms.DataGridViewCellStyle, ByVal advancedBorderStyle As System.Windows.Forms.DataGridViewAdvancedBorderStyle, ByVal paintParts As System.Windows.Forms.DataGridViewPaintParts)
            MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, cellState, value, formattedValue, errorText, cellStyle, advancedBorderStyle, Not DataGridViewPaintParts.ContentBackground)
        End Sub
    End Class

    ''' <summary>
    ''' Slots 1 to 15 hold the current record's fields; slots 0, 16 and 17 are unused here.
    ''' </summary>
    Private hdb_dat(17) As String

    'Key_csv
    Public lotw_key_csv_ary(100) As String
    Public hdb_key_csv_ary(100) As String

    'lotw-report
    Public lotw_call_ary() As String
    Public lotw_date_ary() As String
    Public lotw_date_org_ary() As String
    Public lotw_date_mae_ary() As String
    Public lotw_date_ato_ary() As String
    Public lotw_band_mode_ary() As String
    Public lotw_ary_rec As Integer

    'hambaselog(hdb_ary)
    'hdb_key_ary
    Public hdb_number_ary() As String
    Public hdb_call_ary() As String
    Public hdb_date_org_ary() As String
    Public hdb_date_mae_ary() As String
    Public hdb_date_ato_ary() As String
    Public hdb_band_mode_ary() As String
    Public hdb_qsl_ary() As String
    Public hdb_ary_rec As Integer
    Public hdb_qsl_L_CFM_ary(500) As String
    Public hdb_qsl_L_ary(500) As String
    Public hdb_qsl_L_ary_rec As Integer

    ''' <summary>
    ''' Current record date as a yyyymmdd number, e.g. 20120918.
    ''' </summary>
    Dim fp_s As Long
    ''' <summary>
    ''' Compared inclusively with fp_s, an eight-digit yyyymmdd number, in
    ''' search_THW_index_call_sub.
    ''' </summary>
    Public lotw_start_yymmdd_val As Long
    Public lotw_end_yymmdd_val As Long
    Public lotw_key_csv_ary_rec As Integer
    Dim Label3_tmp As String
    Public hdb_key_csv_ary_rec As Integer

End Module
