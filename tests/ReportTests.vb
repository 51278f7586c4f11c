''' <summary>
''' Checks Form10's report conversions and Form13's report view on the two-record ADIF text held in
''' Adi. Button6 turns lotwreport.adi into lotwreport.csv and lotwreport_key.csv, taking MODE or
''' SUBMODE according to the SUBMODE_to_MODE value at click time. Button3 builds the same CSV from a
''' saved QSL page. Only the record that carries APP_LoTW_OWNCALL gets an own call, so the second
''' record's last column stays empty.
''' </summary>
Public Class ReportTests
    Inherits FolderTests

    ' A report in LoTW's layout: the own call comes before CALL, SUBMODE on the first record only.
    Const Adi As String = "ARRL Logbook of the World Status Report" & vbLf & "<PROGRAMID:4>LoTW" & vbLf &
        "<APP_LoTW_NUMREC:1>2" & vbLf & "<eoh>" & vbLf &
        "<APP_LoTW_OWNCALL:8>JA9XYZ/1" & vbLf & "<STATION_CALLSIGN:6>JA9XYZ" & vbLf & "<CALL:6>JA1AAA" & vbLf &
        "<BAND:3>20M" & vbLf & "<MODE:4>MFSK" & vbLf & "<SUBMODE:3>FT4" & vbLf & "<APP_LoTW_MODEGROUP:4>DATA" & vbLf &
        "<QSO_DATE:8>20240105" & vbLf & "<TIME_ON:6>123000" & vbLf & "<QSL_RCVD:1>Y" & vbLf & "<eor>" & vbLf &
        "<CALL:6>JA2BBB" & vbLf & "<BAND:3>40M" & vbLf & "<MODE:2>CW" & vbLf & "<APP_LoTW_MODEGROUP:2>CW" & vbLf &
        "<QSO_DATE:8>20240105" & vbLf & "<TIME_ON:6>130000" & vbLf & "<QSL_RCVD:1>Y" & vbLf & "<eor>" & vbLf

    <Fact>
    Sub Conversion_writes_the_own_call_and_honours_SUBMODE()
        Dim d As String = NewFolder()
        ' Created first; after both conversions it must hold a single file, so a repeat run leaves
        ' no second copy.
        Directory.CreateDirectory(d & "/adi")
        File.WriteAllText(d & "/lotwreport.adi", Adi)
        Dim f As New Form10
        f.Show()
        ' Set after Show and read at click time; "No" keeps MODE, so the first record stays MFSK.
        SUBMODE_to_MODE = "No"
        f.Button6.PerformClick()
        ' TIME_ON 123000 becomes 1230, dropping the seconds.
        Assert.Equal({"JA1AAA,20M,MFSK,20240105,1230,JA9XYZ/1", "JA2BBB,40M,CW,20240105,1300,"}, File.ReadAllLines(d & "/lotwreport.csv"))
        SUBMODE_to_MODE = "Yes"
        f.Button6.PerformClick()
        Assert.Equal({"JA1AAA,20M,FT4,20240105,1230,JA9XYZ/1", "JA2BBB,40M,CW,20240105,1300,"}, File.ReadAllLines(d & "/lotwreport.csv"))
        ' Each key joins date and time (20240105 + 1230 = 202401051230) and drops the M from the
        ' band.
        Assert.Equal({"JA1AAA,202401051230,20,FT4", "JA2BBB,202401051300,40,CW"}, File.ReadAllLines(d & "/lotwreport_key.csv"))
        Assert.Single(Directory.GetFiles(d & "/adi"))
        Assert.Equal(Now.ToString("yyyy-MM-dd"), GetIni("logon", "last_logon_date", "", strPath & "LoTW2Thw.ini"))

        ' Without lotwreport.adi, the click must end in the 保存先エラー dialog, which CloseDialogs
        ' dismisses and the next assertion checks.
        File.Delete(d & "/lotwreport.adi")
        CloseDialogs()
        f.Button6.PerformClick()
        Assert.Equal("保存先エラー", Closed)
        f.Close()
    End Sub

    <Fact>
    Sub QSL_pages_become_lotwreport_csv()
        Dim d As String = NewFolder()
        Directory.CreateDirectory(d & "/QSLs")
        ' Nine lines per record; the blank own call of the second record becomes an empty last
        ' column, and 2024-01-05 12:30:00 becomes 20240105 and 1230.
        File.WriteAllLines(d & "/QSLs/Page_2.txt", {"qsodetail?qso=1", "JA9XYZ/1", "JA1AAA", "2024-01-05 12:30:00", "20M", "FT8", "14.07400", "qsodetail?qso=1", "YES",
                                                    "qsodetail?qso=2", "", "JA2BBB", "2024-01-05 13:00:00", "40M", "CW", "7.02500", "qsodetail?qso=2", "YES"})
        Dim f As New Form10
        f.Show()
        f.Button3.PerformClick()
        f.Close()
        Assert.Equal({"JA1AAA,20M,FT8,20240105,1230,JA9XYZ/1", "JA2BBB,40M,CW,20240105,1300,"}, File.ReadAllLines(d & "/lotwreport.csv"))
    End Sub

    <Fact>
    Sub Report_is_shown()
        Dim d As String = NewFolder()
        File.WriteAllText(d & "/lotwreport.adi", Adi)
        Dim f As New Form13
        f.Show()
        f.DispToolStripMenuItem.PerformClick()
        ' The ADIF text is shown as written, tags and all.
        Assert.Contains("<CALL:6>JA2BBB", f.TextBox1.Text)
        f.Close()
    End Sub
End Class
