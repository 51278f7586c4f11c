''' <summary>
''' A log of a few dozen QSOs in the Hamlog stand-in's layout, and a lotwreport.csv whose lines
''' match some of them.
''' </summary>
Module HamlogData
    ' call, date, time, frequency, mode, QSL
    ReadOnly Qsos(,) As String = {
        {"JA1AAA", "24/01/05", "12:30U", "14.074", "FT8", "J N"},
        {"JA2BBB", "24/01/05", "21:45J", "7.025", "CW", "J N"},
        {"JA3CCC", "24/01/06", "10:00U", "21.200", "SSB", "J N"},
        {"JA4DDD", "24/01/06", "11:00U", "14.200", "SSB", "J N"},
        {"K1EEE", "24/01/07", "03:00U", "14.074", "FT8", "J N"},
        {"JA5FFF", "24/01/07", "05:00U", "50.100", "FT8", "J N"},
        {"JA1AAA", "23/12/01", "09:00J", "7.041", "FT8", "J  "}}

    ' The first two match (the second, logged in JST, at the window's edge); the third is 16
    ' minutes off, the fourth differs in mode and the fifth in band.
    Public ReadOnly Report() As String = {
        "JA1AAA,20M,FT8,20240105,1230,JA9XYZ/1",
        "JA2BBB,40M,CW,20240105,1300,JA9XYZ",
        "JA3CCC,15M,SSB,20240106,1016,JA9XYZ",
        "JA4DDD,20M,CW,20240106,1100,JA9XYZ",
        "K1EEE,40M,FT8,20240107,0300,JA9XYZ"}

    ' QSOs logged before the ones above; as many again and more come after them.
    Public Const Fillers As Integer = 5

    ''' <summary>
    ''' Writes Hamlog.hdb (the QSOs above among others), lotwreport.csv and qsl_rcvd.csv
    ''' into a new folder whose settings point at it, and starts as the program does.
    ''' </summary>
    Function NewLog() As String
        Dim d As String = NewFolder("MyCallsign=JA9XYZ" & vbLf & "[QSL_mark]" & vbLf & "edit_QSL_mark=Yes")
        Dim hdb As New List(Of String)
        For n As Integer = 1 To Fillers + 20
            If n = Fillers + 1 Then
                For r As Integer = 0 To Qsos.GetUpperBound(0)
                    hdb.Add(Field_line(Qsos(r, 0), Qsos(r, 1), Qsos(r, 2), Qsos(r, 3), Qsos(r, 4), Qsos(r, 5)))
                Next
            End If
            hdb.Add(Field_line("JH0F" & Chr(64 + n), "23/06/" & Format(n, "00"), "10:00U", "21.074", "FT8", "J  "))
        Next
        File.WriteAllLines(d & "/Hamlog.hdb", hdb)
        File.WriteAllLines(d & "/lotwreport.csv", Report)
        File.WriteAllLines(d & "/qsl_rcvd.csv", {"Header,Header,Header", "N,CFM,L"})
        PutIni("Config", "hamlogpath", d & "\Hamlog.hdb", strPath & "LoTW2Thw.ini")
        Dim f1 As New Form1
        f1.Form1_Load_sub()
        Return d
    End Function

    Private Function Field_line(ByVal c As String, ByVal d As String, ByVal t As String, ByVal f As String, ByVal m As String, ByVal q As String) As String
        Return String.Join(vbTab, {c, d, t, "599", "599", f, m, "100110", "PM95", q, "Taro", "Tokyo", "", "", "", ""})
    End Function

    Function Hdb_field(ByVal d As String, ByVal recno As Integer, ByVal k As Integer) As String
        Return File.ReadAllLines(d & "/Hamlog.hdb")(recno - 1).Split(vbTab(0))(k - 1)
    End Function

    ''' <summary>
    ''' Runs the job on a shown Form14 and then leaves it by 戻る, which closes its log.
    ''' </summary>
    Sub With_Form14(ByVal job As Action(Of Form14))
        Dim f As New Form14
        f.Show()
        Try
            job(f)
        Finally
            f.BackToolStripMenuItem.PerformClick()
            f.Close()
        End Try
    End Sub
End Module
