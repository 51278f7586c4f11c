''' <summary>
''' Covers the settings form Form5 and the start-up routine of Form1. Values typed into Form5 are
''' saved to LoTW2Thw.ini and must come back in a fresh Form5, and Form1_Load_sub reads MyCallsign
''' and hamlogpath to create folders and derive file names.
''' </summary>
Public Class StartTests
    Inherits FolderTests
    <Fact>
    Sub Settings_are_saved_and_shown_again()
        Dim d As String = NewFolder()
        Dim f As New Form5
        f.Show()
        f.TextBox1.Text = "JA1ABC"
        f.TextBox2.Text = "secret"
        f.TextBox3.Text = "C:\Hamlog\Hamlog.hdb"
        f.CheckBox1.Checked = True
        f.SaveToolStripMenuItem.PerformClick()
        f.Close()
        Dim text As String = File.ReadAllText(d & "/LoTW2Thw.ini")
        Assert.Contains("MyCallsign=JA1ABC", text)
        Assert.Contains("Password=secret", text)
        Assert.Contains("hamlogpath=C:\Hamlog\Hamlog.hdb", text)
        Assert.Contains("SUBMODE_to_MODE=Yes", text)

        ' Clearing the globals proves that the second form reads the ini rather than values left
        ' in memory.
        MyCallsign = "" : hamlogpath = "" : SUBMODE_to_MODE = ""
        Dim f2 As New Form5
        f2.Show()
        Assert.Equal("JA1ABC", f2.TextBox1.Text)
        Assert.Equal("C:\Hamlog\Hamlog.hdb", f2.TextBox3.Text)
        Assert.True(f2.CheckBox1.Checked)
        f2.Close()
    End Sub

    <Fact>
    Sub Start_makes_folders_and_derives_names()
        Dim d As String = NewFolder("MyCallsign=JA1ABC" & vbLf & "hamlogpath=C:\Hamlog\Hamlog.hdb")
        Dim f As New Form1
        f.Form1_Load_sub()
        Assert.True(Directory.Exists(d & "/ini") And Directory.Exists(d & "/adi") And Directory.Exists(d & "/all_hdb"))
        Assert.Equal("Hamlog.hdb", Hamlog_str)
        ' The .hdb extension is swapped for .dx0 in the same folder.
        Assert.Equal("C:\Hamlog\Hamlog.dx0", Hamlog_dx0_str)
        Assert.Equal("JA1ABC", login_id_)
        Assert.Contains("JA1ABC", f.Label1.Text)
    End Sub
End Class
