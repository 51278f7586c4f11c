''' <summary>
''' Drives Form14 through its buttons on the log that NewLog writes, each test in a fresh folder
''' that FolderTests deletes afterwards. Button2 fills the grid and the all_hdb key files, Button6
''' matches, and Button7 and Button8 work on that match, so the tests click them in that order. Row
''' is 5, the number of filler records before the HamlogData QSOs. Grid rows count from 0, so JA1AAA
''' is grid row 5, while hdb records count from 1, so it is record 6. The expected counts follow
''' from the report: JA1AAA and JA2BBB match, and three lines do not.
''' </summary>
Public Class Form14Tests
    Inherits FolderTests
    Const Row As Integer = HamlogData.Fillers   ' grid row of the first QSO after the fillers

    <Fact>
    Sub Analysis_shows_every_record_and_writes_the_key_files()
        Dim d As String = NewLog()
        With_Form14(Sub(f)
                        f.Button2.PerformClick()
                        ' NewLog writes 25 fillers and 7 QSOs, 32 records, which is Row + 27.
                        Assert.Equal(Row + 27, f.DataGridView1.Rows.Cast(Of DataGridViewRow).Count(Function(r) Not r.IsNewRow))
                        Assert.Equal("JA2BBB", f.DataGridView1.Item(1, Row + 1).Value)
                    End Sub)
        Assert.Equal(Row + 27, File.ReadAllLines(d & "/all_hdb/hamlog_tmp.csv").Length)
        Dim keys() As String = File.ReadAllLines(d & "/all_hdb/hdb_key_ary.csv")
        ' Record 7 is JA2BBB at 21:45J. Its key gives 202401051245, nine hours earlier in UTC, and
        ' 7.025 MHz under 40M_CW.
        Assert.Equal("000007,JA2BBB,2024/01/05,21:45J,7.025,CW,J N,202401051245,40M_CW,", keys(Row + 1))
    End Sub

    <Fact>
    Sub Analysis_shows_Japanese_names_and_QTHs_in_their_own_columns()
        Dim d As String = NewLog()
        Dim hdb() As String = File.ReadAllLines(d & "/Hamlog.hdb")
        ' The first record gets a multibyte name and QTH, and a remark in the empty field after
        ' them, so the field count stays the same.
        hdb(0) = hdb(0).Replace("Taro" & vbTab & "Tokyo" & vbTab, "山田" & vbTab & "静岡県浜松市" & vbTab & "via buro")
        File.WriteAllLines(d & "/Hamlog.hdb", hdb)
        With_Form14(Sub(f)
                        f.Button2.PerformClick()
                        ' Columns 10 to 13 of grid row 0 are QSL, name, QTH and remark.
                        Assert.Equal({"J  ", "山田", "静岡県浜松市", "via buro"}, Enumerable.Range(10, 4).Select(Function(k) f.DataGridView1.Item(k, 0).Value))
                    End Sub)
    End Sub

    <Fact>
    Sub Match_marks_the_confirmed_records_and_writes_the_results()
        Dim d As String = NewLog()
        With_Form14(Sub(f)
                        f.Button2.PerformClick()
                        f.Button6.PerformClick()
                        ' The two OK are JA1AAA and JA2BBB. Both carry J N, whose N the
                        ' qsl_rcvd.csv row N,CFM,L replaces, so both need an update.
                        Assert.Equal("Match OK: 2", f.Label6.Text)
                        Assert.Equal("Match NG : 3", f.Label7.Text)
                        Assert.Equal("need update hdb : 2", f.Label8.Text)
                        Assert.Equal("CFM", f.DataGridView1.Item(16, Row).Value)
                        Assert.Equal("J L", f.DataGridView1.Item(17, Row).Value)
                    End Sub)
        Assert.Equal("000006,JA1AAA,2024/01/05,12:30U,20M,FT8,J N,CFM,J L", File.ReadAllLines(d & "/all_hdb/need_update_hdb.csv")(1))
        ' A header line and the two matched records.
        Assert.Equal(3, File.ReadAllLines(d & "/all_hdb/Match_OK_hdb.csv").Length)
        Assert.Contains("JA3CCC,2024/01/06,10:16U,15M,SSB", File.ReadAllLines(d & "/all_hdb/Match_NG_lotw.csv"))
        Dim check As String = File.ReadAllText(d & "/all_hdb/Match_NG_lotw_csv_Check.txt")
        Assert.Contains("# JA3CCC          2024-01-06 10:16U 15M   SSB", check)
        ' The 10:00U record of JA3CCC is listed under its heading as the near miss, 16 minutes
        ' off.
        Assert.Contains("  JA3CCC          2024-01-06 10:00U ", check)
        ' One # heading for each of the three unmatched confirmations.
        Assert.Equal(3, check.Split({vbLf}, StringSplitOptions.None).Count(Function(x) x.StartsWith("#")))
    End Sub

    <Fact>
    Sub Match_rules_window_zone_band_and_mode()
        Dim d As String = NewLog()
        With_Form14(Sub(f)
                        f.Button2.PerformClick()
                        f.Button6.PerformClick()
                    End Sub)
        Dim ok() As String = File.ReadAllLines(d & "/all_hdb/Match_OK_hdb.csv")
        ' 12:45U in the log (21:45J) is exactly 15 minutes before LoTW's 13:00: inside.
        Assert.Contains("000007,JA2BBB,2024/01/05,12:45U,40M,CW,J N,CFM,J L", ok)
        Dim ng As String = File.ReadAllText(d & "/all_hdb/Match_NG_lotw.csv")
        Assert.Contains("JA3CCC", ng)   ' 16 minutes off
        Assert.Contains("JA4DDD", ng)   ' mode differs
        Assert.Contains("K1EEE", ng)    ' band differs
        ' JA1AAA also has a 40M record from 2023; its 20M FT8 record takes the match.
        Assert.DoesNotContain("JA1AAA", ng)
    End Sub

    <Fact>
    Sub CFM_search_goes_to_the_first_record_to_update()
        NewLog()
        With_Form14(Sub(f)
                        f.Button2.PerformClick()
                        f.Button6.PerformClick()
                        ' fp1 is cleared first, so the assertion shows Button7 set it. 6 is JA1AAA
                        ' counted from 1, while the selected grid row 5 counts from 0, and the
                        ' view is scrolled to leave two rows above it.
                        fp1 = 0
                        f.Button7.PerformClick()
                        Assert.Equal(Row + 1, fp1)
                        Assert.Equal(Row - 2, f.DataGridView1.FirstDisplayedScrollingRowIndex)
                        Assert.Equal(Row, f.DataGridView1.CurrentCell.RowIndex)
                    End Sub)
    End Sub

    <Fact>
    Sub Update_writes_the_new_QSL_marks_into_the_hdb()
        Dim d As String = NewLog()
        With_Form14(Sub(f)
                        f.Button2.PerformClick()
                        f.Button6.PerformClick()
                        f.Button8.PerformClick()
                        Assert.Equal("hdb 更 新 終 了", f.Label1.Text)
                    End Sub)
        ' Records 6 and 7 get J L in field 10, the QSL. Record 8, JA3CCC, is unmatched and keeps J
        ' N, and record 6 still starts with its call.
        Assert.Equal("J L", Hdb_field(d, Row + 1, 10))
        Assert.Equal("J L", Hdb_field(d, Row + 2, 10))
        Assert.Equal("J N", Hdb_field(d, Row + 3, 10))
        Assert.Equal("JA1AAA", Hdb_field(d, Row + 1, 1))
        ' The backup holds the hdb as it was before the update.
        Assert.Equal("J N", File.ReadAllLines(d & "/Backup/Hamlog.hdb")(Row).Split(vbTab(0))(9))
        ' Form4 compares the report with this copy, so a later Form4 match over the same report
        ' finds no new line.
        Assert.Equal(HamlogData.Report, File.ReadAllLines(d & "/Last_update/lotwreport.csv"))
        Assert.Single(File.ReadAllLines(d & "/update/update_histry.csv"))
        Assert.Single(Directory.GetDirectories(d & "/update"))
        Assert.NotEqual("", GetIni("update", "now_update_date", "", strPath & "LoTW2Thw.ini"))
    End Sub

    <Fact>
    Sub Display_only_shows_the_last_analysis()
        NewLog()
        ' Closed by the window's close button, not 戻る: the next Form14 opens its log again.
        Dim first As New Form14
        first.Show()
        first.Button2.PerformClick()
        first.Close()
        With_Form14(Sub(f)
                        Assert.Contains("lotwreport.csv", f.Text)   ' its Load ran to the end
                        f.Button9.PerformClick()
                        ' Button9 shows the saved analysis without running a new one: grid row Row
                        ' + 4 is the fifth QSO, K1EEE.
                        Assert.Equal("K1EEE", f.DataGridView1.Item(1, Row + 4).Value)
                    End Sub)
    End Sub

    <Fact>
    Sub QSL_marks_are_taken_from_the_hdb_and_from_QSL_Rcvd_Mark()
        Dim d As String = NewLog()
        ' The file is replaced with a header and an X row, so the N row that NewLog wrote is gone
        ' before the first click.
        File.WriteAllLines(d & "/qsl_rcvd.csv", {"Header,Header,Header", "X,CFM,Y"})
        With_Form14(Sub(f) f.FromhdbToolStripMenuItem.PerformClick())
        ' From the hdb only mark N is added, with CFM and a blank replacement. The blank mark of
        ' the fillers' "J  " gives no row, and the X row stays.
        Assert.Equal({"Header,Header,Header", "N,CFM, ", "X,CFM,Y"}, File.ReadAllLines(d & "/qsl_rcvd.csv"))

        File.WriteAllLines(d & "/QSL_Rcvd_Mark.csv", {" Old, CFM, New", "N,CFM,L"})
        With_Form14(Sub(f) f.TooQSLrcvdmarkToolStripMenuItem.PerformClick())
        ' The header of QSL_Rcvd_Mark.csv is not carried over; its N row fills in the replacement
        ' L.
        Assert.Equal({"Header,Header,Header", "N,CFM,L", "X,CFM,Y"}, File.ReadAllLines(d & "/qsl_rcvd.csv"))
    End Sub

    <Fact>
    Sub QSL_mark_editor_adds_deletes_and_saves_rows()
        Dim d As String = NewLog()
        File.Copy("QSL_Rcvd_Mark.csv", d & "/QSL_Rcvd_Mark.csv")
        ' Form1 is shown because its Load opens the session log that the editor's save prints to.
        Dim main As New Form1
        main.Show()
        With_Form14(Sub(f) f.EditqslrcvdmarkToolStripMenuItem.PerformClick())
        Dim editor As Form60 = Application.OpenForms.OfType(Of Form60).Single()
        ' Two rows are added. The first gets a replacement holding a comma, and the second is made
        ' current and then deleted.
        editor.Button1.PerformClick()
        editor.Button1.PerformClick()
        editor.DataGridView1.Item(0, 0).Value = "N"
        editor.DataGridView1.Item(1, 0).Value = "CFM"
        editor.DataGridView1.Item(2, 0).Value = "L,M"
        editor.DataGridView1.CurrentCell = editor.DataGridView1.Item(0, 1)
        editor.Button2.PerformClick()
        ' CloseDialogs is started before the save, because the click waits on its message box
        ' until the timer closes it.
        CloseDialogs()
        editor.SAVEToolStripMenuItem.PerformClick()
        Assert.Equal("  L,M", editor.DataGridView1.Item(2, 0).Value)
        editor.Close()
        main.Close()
        ' The file quotes L,M because of its comma and keeps the original header, while the grid
        ' shows the value with two leading spaces.
        Assert.Equal({" Old, CFM, New", "N,CFM,""L,M"""}, File.ReadAllLines(d & "/QSL_Rcvd_Mark.csv"))
        ' The backup folder lies under JA9XYZ, the MyCallsign that NewLog's settings give.
        Assert.Single(Directory.GetFiles(d & "/JA9XYZ/Backup_QSL_Rcvd_Mark"))
        Assert.Equal("Yes", GetIni("QSL_mark", "edit_QSL_mark", "", strPath & "LoTW2Thw.ini"))
    End Sub
End Class
