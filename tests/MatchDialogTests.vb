''' <summary>
''' Form4, the 照合 dialog, on the log and report of HamlogData with a Last_update copy of the
''' report that holds some of its lines.
''' </summary>
Public Class MatchDialogTests
    Inherits FolderTests

    ''' <summary>
    ''' Writes the lines as Last_update/lotwreport.csv under the given folder, creating the
    ''' subfolder first because File.WriteAllLines does not create missing directories.
    ''' </summary>
    Private Sub Last_update(ByVal d As String, ByVal ParamArray lines() As String)
        Directory.CreateDirectory(d & "/Last_update")
        File.WriteAllLines(d & "/Last_update/lotwreport.csv", lines)
    End Sub

    <Fact>
    Sub Match_from_Download_report_takes_the_new_lines()
        Dim d As String = NewLog()
        Last_update(d, HamlogData.Report(3))
        Dim f As New Form10
        f.Show()
        ' Set up before the click that brings up Form4, so that dialog gets closed while the match
        ' runs.
        CloseDialogs("Form4")
        f.MatchToolStripMenuItem.PerformClick()
        f.Close()
        ' The indexed Where keeps every report line except index 3, the one placed in Last_update.
        Assert.Equal(HamlogData.Report.Where(Function(x, n) n <> 3), File.ReadAllLines(d & "/newadd_lotwreport.csv"))
        Assert.EndsWith(",20M_FT8,%/1", File.ReadAllLines(d & "/lotw_key_ary.csv")(0))
        ' Strings.Left(x, 6) takes the zero-padded log number that starts each key line.
        Assert.Equal({"000006", "000007", "000008", "000010"}, File.ReadAllLines(d & "/hdb_key_ary.csv").Select(Function(x) Strings.Left(x, 6)))
        Assert.Equal({"No,Callsign,Date,Time,Band,Mode,QSL,CFM,New", "000006,JA1AAA,2024/01/05,12:30U,20M,FT8,J N,CFM,J L",
                      "000007,JA2BBB,2024/01/05,12:45U,40M,CW,J N,CFM,J L"}, File.ReadAllLines(d & "/Match_OK_hdb.csv"))
        ' With these records, every matched line also needs an update, header line included.
        Assert.Equal(File.ReadAllLines(d & "/Match_OK_hdb.csv"), File.ReadAllLines(d & "/need_update_hdb.csv"))
        Assert.Equal({"Callsign,Date,Time,Band,Mode", "JA3CCC,2024/01/06,10:16U,15M,SSB", "K1EEE,2024/01/07,03:00U,40M,FT8"}, File.ReadAllLines(d & "/Match_NG_lotw.csv"))
        ' The check text uses fixed-width, space-padded columns rather than the CSV layout.
        Assert.Contains("  K1EEE           2024-01-07 03:00U 20M   FT8   2024-01-07 12:00J", File.ReadAllLines(d & "/Match_NG_lotw_csv_Check.txt"))
    End Sub

    <Fact>
    Sub Log_records_outside_the_report_dates_are_not_taken()
        Dim d As String = NewLog()
        ' ToArray is needed because the ParamArray takes the array itself; the copy holds all
        ' report lines but the first.
        Last_update(d, HamlogData.Report.Skip(1).ToArray())
        ' now_QSLs is set to 0 and the ini is re-read, so the settings held in memory change
        ' before Form11 opens.
        PutIni("logon", "now_QSLs", "0", strPath & "LoTW2Thw.ini")
        Call ini.ini_read()
        Dim f As New Form11
        f.Show()
        CloseDialogs("Form4")
        f.MatchToolStripMenuItem.PerformClick()
        f.Close()
        ' JA1AAA's other QSO, of 2023/12/01, lies outside 2024/01/04 to 2024/01/06.
        Assert.Equal({"000006,JA1AAA,2024/01/05,12:30U,14.074,FT8,J N,202401051230,20M_FT8,"}, File.ReadAllLines(d & "/hdb_key_ary.csv"))
        ' Two lines: the header plus the single JA1AAA match.
        Assert.Equal(2, File.ReadAllLines(d & "/Match_OK_hdb.csv").Length)
    End Sub
End Class
