''' <summary>
''' Drives Form11's QSL buttons against a LoTWServer.exe process started under mono on a random
''' local port and fed 27 generated QSL rows, with the program pointed at it through the
''' LOTW2THW_LOTW_URL environment variable. The test waits until the port accepts a connection,
''' clicks the buttons in order, and then checks the text saved for page 2 and the detail file of
''' QSO 27. The Finally block kills the server and clears the variable even when a click throws.
''' </summary>
Public Class QSLPageTests
    Inherits FolderTests

    <Fact>
    Sub QSL_pages_and_details_are_fetched_and_parsed()
        ' now_QSLs=27 matches the 27 rows written below.
        Dim d As String = NewFolder("[logon]" & vbLf & "now_QSLs=27")
        Dim qsls As New List(Of String)
        For n As Integer = 1 To 27
            ' Format(n, "00") zero-pads, so n = 5 gives JA1Q05 on 2024-01-05.
            qsls.Add("JA9XYZ/1,JA1Q" & Format(n, "00") & ",2024-01-" & Format(n, "00") & " 12:30:00,20M,FT8,14.07400,2024-02-01")
        Next
        File.WriteAllLines(d & "/qsls.csv", qsls)
        ' Next(1000) returns 0 to 999, so the port lies between 18000 and 18999.
        Dim port As Integer = 18000 + New Random().Next(1000)
        Dim server As Process = Process.Start("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "LoTWServer.exe") & """ " & port & " """ & d & "/qsls.csv""")
        Environment.SetEnvironmentVariable("LOTW2THW_LOTW_URL", "http://127.0.0.1:" & port)
        Try
            For n As Integer = 1 To 100   ' until the server listens, 10 seconds at most
                Try
                    ' A successful connect only proves the port is listening; the Using block
                    ' closes the probe at once.
                    Using c As New Net.Sockets.TcpClient("127.0.0.1", port)
                    End Using
                    Exit For
                Catch ex As Net.Sockets.SocketException
                    ' 100 tries of 100 ms each; if the server never listens, the loop simply ends
                    ' and the clicks run anyway.
                    Threading.Thread.Sleep(100)
                End Try
            Next
            Dim f As New Form11
            f.Show()
            CloseDialogs()
            f.Button4.PerformClick()   ' no pages yet: the error is shown and the file it opened is closed
            ' Append mode creates Page_1.txt when it is absent and keeps any content; closing it
            ' right away releases fileNo2.
            FileOpen(fileNo2, d & "/QSLs/Page_1.txt", OpenMode.Append)
            FileClose(fileNo2)
            CloseDialogs(count:=2)
            f.Button9.PerformClick()
            f.Button10.PerformClick()
            Assert.True(File.Exists(d & "/QSLs/Page_1.htm") And File.Exists(d & "/QSLs/Page_2.htm"))
            f.Button4.PerformClick()
            f.Button7.PerformClick()
            f.Close()
        Finally
            server.Kill()
            Environment.SetEnvironmentVariable("LOTW2THW_LOTW_URL", Nothing)
        End Try
        ' The first line of a record keeps a trailing space, while the eighth line of the same
        ' record does not.
        Assert.Equal({"qsodetail?qso=26 ", "JA9XYZ/1", "JA1Q26", "2024-01-26 12:30:00", "20M", "FT8", "14.07400", "qsodetail?qso=26", "2024-02-01"},
                     File.ReadAllLines(d & "/QSLs/Page_2.txt").Take(9))
        ' 18 lines are two nine-line records, for QSOs 26 and 27.
        Assert.Equal(18, File.ReadAllLines(d & "/QSLs/Page_2.txt").Length)
        ' The detail file is named after QSO 27 and page 2, and holds one label,value line per
        ' field.
        Assert.Equal({"Station call sign,JA9XYZ/1", "Worked,JA1Q27", "Date/Time,2024-01-27 12:30:00", "Band,20M", "Mode,FT8", "Frequency,14.07400", "QSL rcvd,2024-02-01"},
                     File.ReadAllLines(d & "/QSLs/qso_27_2.txt"))
    End Sub
End Class
