''' <summary>
''' The 照合 dialog of Form10 and Form11. It takes the confirmations of lotwreport.csv that the
''' last hdb update did not hold, reads the log records of their calls through the Hamlog index
''' and matches them by Form14's rules; every file goes to strPath, and Form_flag 4 points the
''' views there.
''' </summary>
Public Class Form4

    ''' <summary>
    ''' Refresh paints the window before Match_sub, which runs all ten steps on the UI thread and
    ''' repaints only through the label refreshes in Step_disp.
    ''' </summary>
    Private Sub Form4_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Me.Refresh()
        Call Match_sub()
    End Sub

    ''' <summary>
    ''' Shows step n of 10 in Label3 and writes the same text to the log on fileNo40, so it may be
    ''' called only while that file is open: after the FileOpen before step 1 and before the
    ''' FileClose at the end or at the early exit.
    ''' </summary>
    Private Sub Step_disp(ByVal n As Integer, ByVal s As String)
        Label3.Text = " " & n & " / 10  " & s
        Label3.Refresh()
        PrintLine(fileNo40, Label3.Text)
    End Sub

    Private Sub Match_sub()
        Dim line As String
        Dim j As Integer, k As Integer, l As Integer
        ' Twenty spaces for padding: Left(x & sp, w) gives x cut or filled to w characters, so the
        ' columns of the check file line up.
        Dim sp As String = New String(" "c, 20)

        Call ini.ini_read()
        Form_flag = 4
        fileName40 = strPath & "error_Form4.log"
        ' OpenMode.Output empties the error log, so it holds only this run's steps.
        FileOpen(fileNo40, fileName40, OpenMode.Output)
        error_log_flag = 4
        Step_disp(1, "ini_read()")

        ' The lines of the report that the last hdb update (Form14's Last_update copy) did not hold.
        Step_disp(2, "newadd_lotwreport.csv")
        ' With no Last_update copy, last stays empty and every report line counts as new.
        Dim last As New List(Of String)
        If System.IO.File.Exists(strPath & "Last_update\lotwreport.csv") Then
            last.AddRange(System.IO.File.ReadAllLines(strPath & "Last_update\lotwreport.csv", System.Text.Encoding.Default))
        End If
        Dim newadd As New List(Of String)
        FileOpen(fileNo3, strPath & "newadd_lotwreport.csv", OpenMode.Output)
        For Each line In System.IO.File.ReadAllLines(strPath & "lotwreport.csv", System.Text.Encoding.Default)
            ' Lines are compared as whole text, so a confirmation counts as old only if the same
            ' line, character for character, is in the copy. Contains scans the whole list for
            ' each line, so the time grows with the product of the two files' lengths.
            If Not last.Contains(line) Then
                newadd.Add(line)
                PrintLine(fileNo3, line)
            End If
        Next
        FileClose(fileNo3)
        newadd_lotwreport_csv = "Yes"
        NewaddlotwreportcsvToolStripMenuItem.Enabled = True
        If newadd.Count = 0 Then
            Label3.Text = " 新しい QSL はありません。"
            FileClose(fileNo40)
            Exit Sub
        End If

        ' One day wider each side, so that records logged in JST are taken too.
        Step_disp(3, "lotw_start_yymmdd_val")
        ' Field 3 of a report line is the QSO date as yyyyMMdd, e.g.
        ' JA1AAA,20M,FT8,20240105,1230,...; a line without such a field makes ParseExact throw.
        ' Dates 20240105 to 20240107 give the numbers 20240104 and 20240108.
        Dim dates = newadd.Select(Function(x) Date.ParseExact(x.Split(","c)(3), "yyyyMMdd", Nothing))
        lotw_start_yymmdd_val = Val(dates.Min().AddDays(-1).ToString("yyyyMMdd"))
        lotw_end_yymmdd_val = Val(dates.Max().AddDays(1).ToString("yyyyMMdd"))

        Step_disp(4, "search_THW_index_call()")
        InitHamlogDLL()
        HamlogOpen(Th, hamlogpath, 0)
        ' Both files stay open for the whole loop, so the searches for all calls share one pair of
        ' files; hdb_key_ary.csv is read back in step 8.
        FileOpen(fileNo4, strPath & "hamlog_tmp.csv", OpenMode.Output)
        FileOpen(fileNo5, strPath & "hdb_key_ary.csv", OpenMode.Output)
        ' Field 0 is the call. Distinct searches each call once, however many confirmations it
        ' has, and passes it on in get_main_call.
        For Each line In newadd.Select(Function(x) x.Split(","c)(0)).Distinct()
            get_main_call = line
            search_THW_index_call()
        Next
        FileClose(fileNo4)
        FileClose(fileNo5)
        HamlogClose(Th, 0)
        DoneHamlogDLL()

        Step_disp(5, "make_lotw_key_ary_sub()")
        make_lotw_key_ary_sub()
        Step_disp(6, "make_hdb_key_ary_sub()")
        make_hdb_key_ary_sub()

        ' The replacement marks: rows of qsl_rcvd.csv marked CFM with a replacement in column 2.
        Step_disp(7, "Match")
        ' -1 marks an empty table, so the mark loop runs no pass when qsl_rcvd.csv is missing or
        ' has no usable row. Skip(1) drops the header, and the quotes are removed before
        ' splitting.
        hdb_qsl_L_ary_rec = -1
        If System.IO.File.Exists(strPath & "qsl_rcvd.csv") Then
            For Each line In System.IO.File.ReadAllLines(strPath & "qsl_rcvd.csv", System.Text.Encoding.Default).Skip(1)
                Dim itemAry() As String = Replace(line, """", "").Split(","c)
                If itemAry.Length > 2 AndAlso Trim(itemAry(1)) = "CFM" AndAlso Trim(itemAry(2)) <> "" Then
                    hdb_qsl_L_ary_rec += 1
                    ' Only the first character of column 0 is kept as the old mark; the appended
                    ' space turns an empty column into a blank mark.
                    hdb_qsl_L_ary(hdb_qsl_L_ary_rec) = Strings.Left(itemAry(0) & " ", 1)
                    hdb_qsl_L_CFM_ary(hdb_qsl_L_ary_rec) = itemAry(2)
                End If
            Next
        End If

        FileOpen(fileNo2, strPath & "Match_OK_hdb.csv", OpenMode.Output)
        PrintLine(fileNo2, "No,Callsign,Date,Time,Band,Mode,QSL,CFM,New")
        FileOpen(fileNo3, strPath & "Match_NG_lotw.csv", OpenMode.Output)
        PrintLine(fileNo3, "Callsign,Date,Time,Band,Mode")
        FileOpen(fileNo4, strPath & "need_update_hdb.csv", OpenMode.Output)
        PrintLine(fileNo4, "No,Callsign,Date,Time,Band,Mode,QSL,CFM,New")
        Match_OK_hdb_csv_rec = 0
        Match_NG_lotw_csv_rec = 0
        need_update_hdb_csv_rec = 0
        Dim ng As New List(Of String)

        ' The first log record with the same call and band_mode whose time lies in the window of
        ' 15 minutes either side of the LoTW time is the match.
        For j = 0 To lotw_ary_rec
            Dim match_flag As Integer = 0
            ' Records are tried in hdb order and the first that fits wins. A record is not taken
            ' out once used, so two confirmations can both match it.
            For k = 0 To hdb_ary_rec
                If lotw_call_ary(j) = hdb_call_ary(k) And lotw_band_mode_ary(j) = hdb_band_mode_ary(k) AndAlso _
                    Val(lotw_date_mae_ary(j)) <= Val(hdb_date_org_ary(k)) And Val(hdb_date_org_ary(k)) <= Val(lotw_date_ato_ary(j)) Then
                    ' Both are reset for each match, so a record whose mark has no replacement is
                    ' written with blank CFM and New columns.
                    buf3 = "   "
                    buf4 = "   "
                    ' Only the third character of the QSL field is replaced.
                    For l = 0 To hdb_qsl_L_ary_rec
                        If hdb_qsl_L_ary(l) = Mid(hdb_qsl_ary(k) & "   ", 3, 1) Then
                            buf4 = Strings.Left(hdb_qsl_ary(k), 2) & hdb_qsl_L_CFM_ary(l)
                            buf3 = "CFM"
                            Exit For
                        End If
                    Next l
                    ' The row follows the header above: Date_csv fills Date and Time, and the
                    ' band_mode key is split at its underscore into Band and Mode.
                    tmp = hdb_number_ary(k) & "," & hdb_call_ary(k) & "," & Date_csv(hdb_date_org_ary(k)) & "," & _
                        Replace(hdb_band_mode_ary(k), "_", ",") & "," & hdb_qsl_ary(k) & "," & buf3 & "," & buf4
                    PrintLine(fileNo2, tmp)
                    Match_OK_hdb_csv_rec += 1
                    ' need_update_hdb.csv repeats only those OK rows that got a new mark, so its
                    ' count never exceeds the OK count.
                    If buf3 = "CFM" Then
                        PrintLine(fileNo4, tmp)
                        need_update_hdb_csv_rec += 1
                    End If
                    match_flag = 1
                    Exit For
                End If
            Next k
            If match_flag = 0 Then
                ' Unmatched confirmations are also kept in ng, because step 8 walks them again
                ' after this file is closed.
                ng.Add(lotw_call_ary(j) & "," & Date_csv(lotw_date_org_ary(j)) & "," & Replace(lotw_band_mode_ary(j), "_", ","))
                PrintLine(fileNo3, ng(ng.Count - 1))
                Match_NG_lotw_csv_rec += 1
            End If
        Next j
        FileClose(fileNo2)
        FileClose(fileNo3)
        FileClose(fileNo4)

        ' Each unmatched confirmation is followed by every log record of its call, with the time
        ' also given in the other zone, so that near misses can be seen.
        Step_disp(8, "Match_NG_lotw_csv_Check.txt")
        ' The key file opened on fileNo5 in step 4. Of each line, field 1 is compared with the
        ' call, field 3 carries the zone letter, and fields 5 and 8 give the mode and band_mode
        ' that are printed.
        Dim hdb_lines() As String = System.IO.File.ReadAllLines(strPath & "hdb_key_ary.csv", System.Text.Encoding.Default)
        FileOpen(fileNo2, strPath & "Match_NG_lotw_csv_Check.txt", OpenMode.Output)
        PrintLine(fileNo2, New String("-"c, 85))
        For Each line In ng
            Dim n() As String = line.Split(","c)
            ' Example: JA3CCC,2024/01/06,10:16U,15M,SSB prints # and the call padded to 16, then
            ' 2024-01-06 10:16U, then 15M and SSB each padded to 6.
            PrintLine(fileNo2, "# " & Strings.Left(n(0) & sp, 16) & Replace(n(1) & " " & n(2), "/", "-") & " " & _
                Strings.Left(n(3) & sp, 6) & Strings.Left(n(4) & sp, 6))
            PrintLine(fileNo2, "")
            For Each tmp2 In hdb_lines
                Dim h() As String = tmp2.Split(","c)
                If h(1) = n(0) Then
                    ' Left(h(3), 5) drops the zone letter. A J time is moved back 9 hours to UTC
                    ' and any other time forward 9 hours to JST, e.g. 2024/01/05 21:45J adds
                    ' 2024-01-05 12:45U.
                    Dim t As Date = Date.Parse(h(2) & " " & Strings.Left(h(3), 5))
                    If Strings.Right(h(3), 1) = "J" Then
                        tmp3 = t.AddHours(-9).ToString("yyyy-MM-dd HH:mm") & "U"
                    Else
                        tmp3 = t.AddHours(9).ToString("yyyy-MM-dd HH:mm") & "J"
                    End If
                    ' Only the band part of band_mode, before the underscore, is printed.
                    PrintLine(fileNo2, "  " & Strings.Left(h(1) & sp, 16) & Replace(h(2) & " " & h(3), "/", "-") & " " & _
                        Strings.Left(h(8).Split("_"c)(0) & sp, 6) & Strings.Left(h(5) & sp, 6) & tmp3)
                End If
            Next
            PrintLine(fileNo2, New String("-"c, 85))
        Next
        FileClose(fileNo2)

        Step_disp(9, "Match OK / Match NG / need update")
        Label6.Text = "Match OK: " & Match_OK_hdb_csv_rec
        Label7.Text = "Match NG : " & Match_NG_lotw_csv_rec
        Label8.Text = "need update hdb : " & need_update_hdb_csv_rec
        PrintLine(fileNo40, Label6.Text & "  " & Label7.Text & "  " & Label8.Text)
        MatchOKhdbcsvToolStripMenuItem.Enabled = True
        NeedupdatehdbcsvToolStripMenuItem.Enabled = True
        MatchNGlotwcsvToolStripMenuItem.Enabled = True
        MatchNGlotwcsvChecktxtToolStripMenuItem.Enabled = True

        Step_disp(10, "照 合 終 了")
        ' Form14's 照合 reads the whole of lotwreport.csv again.
        newadd_lotwreport_csv = ""
        error_log_flag = 0
        FileClose(fileNo40)
    End Sub

    Private Sub BackToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BackToolStripMenuItem.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Form_flag is set again each time a view opens, not only in Match_sub, so it is 4 when the
    ''' view starts even if it changed after the match.
    ''' </summary>
    Private Sub Show_view(ByVal fm As Form)
        Form_flag = 4
        fm.Show()
    End Sub

    Private Sub MatchOKhdbcsvToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MatchOKhdbcsvToolStripMenuItem.Click
        Show_view(New Form7)
    End Sub

    Private Sub NeedupdatehdbcsvToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NeedupdatehdbcsvToolStripMenuItem.Click
        Show_view(New Form12)
    End Sub

    Private Sub MatchNGlotwcsvToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MatchNGlotwcsvToolStripMenuItem.Click
        Show_view(New Form8)
    End Sub

    Private Sub MatchNGlotwcsvChecktxtToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MatchNGlotwcsvChecktxtToolStripMenuItem.Click
        Show_view(New Form15)
    End Sub

    Private Sub NewaddlotwreportcsvToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewaddlotwreportcsvToolStripMenuItem.Click
        Show_view(New Form9)
    End Sub

End Class
