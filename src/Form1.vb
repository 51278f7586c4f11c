''' <summary>
''' The main window: opens each screen from its menu, keeps the session log fileNo30 open while
''' the program runs and logs on to LoTW in WebBrowser1.
''' </summary>
Public Class Form1

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Append mode keeps the earlier sessions' lines. Form60's 保存 prints to it.
        FileOpen(fileNo30, strPath & "LoTW2Thw.log", OpenMode.Append)
        PrintLine(fileNo30, CStr(Now) & " Form1_Load()")
        Call Form1_Load_sub()

        ' The logon page is filled in by DocumentCompleted once it has loaded; Navigate returns at
        ' once, so the window is not held up.
        web_flag = 1
        WebBrowser1.Navigate("https://lotw.arrl.org/lotwuser/default")
    End Sub

    ''' <summary>
    ''' Reads the settings and sets what the other screens take from them. Form5 calls it again
    ''' after the settings are saved.
    ''' </summary>
    Public Sub Form1_Load_sub()
        Call ini.ini_read()

        System.IO.Directory.CreateDirectory(strPath & "ini\")
        System.IO.Directory.CreateDirectory(strPath & "adi\")
        System.IO.Directory.CreateDirectory(strPath & "all_hdb\")

        login_id_ = MyCallsign
        ' Only the file name is kept, e.g. "C:\Hamlog\Hamlog.hdb" gives "Hamlog.hdb"; the index
        ' sits beside the hdb with the extension .dx0.
        Hamlog_str = System.IO.Path.GetFileName(Replace(hamlogpath, "\", "/"))
        Hamlog_dx0_str = System.IO.Path.ChangeExtension(hamlogpath, ".dx0")

        If Trim(MyCallsign) = "" Or Trim(hamlogpath) = "" Then
            Label1.Text = "メニューの [ 環境設定 ] にて MyCallsign と Hamlog.hdb を設定して下さい。"
            Label1.ForeColor = Color.Red
        Else
            Label1.Text = "MyCallsign : " & MyCallsign & "    Hamlog.hdb : " & hamlogpath
            Label1.ForeColor = Color.Blue
        End If
    End Sub

    Private Sub WebBrowser1_DocumentCompleted(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted
        ' Only the logon page opened in Load is filled in, once.
        If web_flag <> 1 Then Exit Sub
        With WebBrowser1.Document
            If .All("login") Is Nothing Then Exit Sub
            web_flag = 0
            .All("login").SetAttribute("value", MyCallsign)
            .All("password").SetAttribute("value", Password)
            .Forms(0).InvokeMember("submit")
        End With
    End Sub

    Private Sub Form1_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        FileClose(fileNo30)
    End Sub

    Private Sub ConfigToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConfigToolStripMenuItem.Click
        Dim fm As New Form5
        fm.Show()
    End Sub

    Private Sub DownloadReportToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DownloadReportToolStripMenuItem.Click
        Dim fm As New Form10
        fm.Show()
    End Sub

    Private Sub QSLsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QSLsToolStripMenuItem.Click
        Dim fm As New Form11
        fm.Show()
    End Sub

    Private Sub LotwreportadiToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LotwreportadiToolStripMenuItem.Click
        Dim fm As New Form13
        fm.Show()
    End Sub

    Private Sub HamloghdbToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HamloghdbToolStripMenuItem.Click
        Dim fm As New Form14
        fm.Show()
    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
    End Sub

End Class
