''' <summary>
''' Settings window that shows and edits a callsign, a password, a path to an .hdb file and a Yes/No
''' option, all held in shared variables outside the class. On load it restores its last position
''' from ini\Form5_posi.ini when that file exists, and it fills its controls after ini.ini_read when
''' LoTW2Thw.ini exists. Text and check-box edits are copied into the shared variables as they
''' happen, so Save only has to call ini.ini_write. Going back writes the window position, hides the
''' form and reruns Form1's load routine.
''' </summary>
Public Class Form5
    Dim Form5_Top As String
    Dim Form5_Left As String
    Dim Form5_Height As String
    Dim Form5_Width As String
    ''' <summary>
    ''' Set to 1 once a saved position has been applied on load, and back to 0 when the position is
    ''' saved.
    ''' </summary>
    Dim Form5_disp_flag As Integer = 0 '0:No Form5_disp 1:Form5_disp

    '環境設定
    Private Sub Form5_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.MinimizeBox = False
        Label4.Text = ""
        ' The position is restored only when the file exists; otherwise the designer placement
        ' stays. Val turns each stored text into a number, e.g. the line "Form5_Top=120" leaves
        ' "120" and sets Top to 120.
        If System.IO.File.Exists(strPath & "ini\" & "Form5_posi.ini") = True Then
            Call load_posi_Form()
            Me.Top = Val(Form5_Top)
            Me.Left = Val(Form5_Left)
            Me.Height = Val(Form5_Height)
            Me.Width = Val(Form5_Width)
            Form5_disp_flag = 1
        End If

        If System.IO.File.Exists(strPath & "LoTW2Thw.ini") = True Then
            Call ini.ini_read()
            TextBox1.Text = MyCallsign
            TextBox2.Text = Password
            TextBox3.Text = hamlogpath
            ' Any stored value other than "Yes", including an empty one, is normalized to "No" so
            ' the check box, its colour and the variable agree.
            If SUBMODE_to_MODE = "Yes" Then
                CheckBox1.Checked = True
                CheckBox1.ForeColor = Color.Blue
            Else
                SUBMODE_to_MODE = "No"
                CheckBox1.Checked = False
                CheckBox1.ForeColor = Color.Black
            End If
        End If
    End Sub
    Private Sub load_posi_Form()
        Dim strStrings As String
        Dim FP As Integer

        strStrings = strPath & "ini\" & "Form5_posi.ini"
        FP = FreeFile()
        FileOpen(FP, strStrings, OpenMode.Input)

        ' Input reads one comma- or line-delimited field at a time into tmp. Each field is matched
        ' against the four keys and has its prefix stripped, so a key that is absent keeps its
        ' previous value.
        Do Until EOF(FP)
            Input(FP, tmp)
            If InStr(tmp, "Form5_Top=") > 0 Then Form5_Top = Replace(tmp, "Form5_Top=", "")
            If InStr(tmp, "Form5_Left=") > 0 Then Form5_Left = Replace(tmp, "Form5_Left=", "")
            If InStr(tmp, "Form5_Height=") > 0 Then Form5_Height = Replace(tmp, "Form5_Height=", "")
            If InStr(tmp, "Form5_Width=") > 0 Then Form5_Width = Replace(tmp, "Form5_Width=", "")
        Loop
        FileClose(FP)
    End Sub
    Private Sub save_posi_Form()
        ' The Integer bounds become text here. OpenMode.Output replaces the whole file, writing
        ' one key=value line per bound in the format load_posi_Form parses.
        Form5_Top = Me.Top
        Form5_Left = Me.Left
        Form5_Height = Me.Height
        Form5_Width = Me.Width
        Form5_disp_flag = 0
        fileName5 = strPath & "ini\" & "Form5_posi.ini"
        FileOpen(fileNo5, fileName5, OpenMode.Output)

        PrintLine(fileNo5, "Form5_Top=" & Form5_Top)
        PrintLine(fileNo5, "Form5_Left=" & Form5_Left)
        PrintLine(fileNo5, "Form5_Height=" & Form5_Height)
        PrintLine(fileNo5, "Form5_Width=" & Form5_Width)
        FileClose(fileNo5)
    End Sub
    Private Sub BackToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BackToolStripMenuItem.Click
        Form5_Top = Me.Top
        Form5_Left = Me.Left
        ' Saving before Hide means the next Load puts the window back exactly here.
        Call save_posi_Form()
        Form5_disp_flag = 0
        Me.Hide()
        Form1.Form1_Load_sub()
    End Sub

    Private Sub SaveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStripMenuItem.Click
        Call ini.ini_write()
        Label4.Text = "保 存 完 了"
        Label4.ForeColor = Color.Blue
    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim open_SV As New OpenFileDialog()
        With open_SV
            .InitialDirectory = "C:\Hamlog\"
            .Filter = "Hamlog.hdb files (*.hdb)|*.hdb"
            .FilterIndex = 1
            .RestoreDirectory = True
            ' Cancel leaves the path untouched; on OK both the shared path and the box are
            ' updated.
            If .ShowDialog() = DialogResult.OK Then
                hamlogpath = open_SV.FileName
                TextBox3.Text = hamlogpath
            End If
        End With
    End Sub

    ''' <summary>
    ''' Copies the boxes into the shared values and writes each one as a key in the Config section
    ''' of LoTW2Thw.ini.
    ''' </summary>
    Private Sub write_ini()
        MyCallsign = TextBox1.Text
        Password = TextBox2.Text
        hamlogpath = TextBox3.Text

        ver = "0.14"
        Call PutIni("Config", "ver", ver, strPath & "LoTW2Thw.ini")
        Call PutIni("Config", "MyCallsign", MyCallsign, strPath & "LoTW2Thw.ini")
        Call PutIni("Config", "Password", Password, strPath & "LoTW2Thw.ini")
        Call PutIni("Config", "hamlogpath", hamlogpath, strPath & "LoTW2Thw.ini")

        ' Flags are only raised here, never cleared, so Button1 is enabled once all three values
        ' have been non-empty; otherwise the Save menu is disabled as well.
        If MyCallsign <> "" Then MyCallsign_fp = 1
        If Password <> "" Then Password_fp = 1
        If hamlogpath <> "" Then hdb_fp = 1

        If MyCallsign_fp = 1 And Password_fp = 1 And hdb_fp = 1 Then
            Button1.Enabled = True
        Else
            Button1.Enabled = False
            SaveToolStripMenuItem.Enabled = False
        End If
        If CheckBox1.Checked = True Then
            SUBMODE_to_MODE = "Yes"
        Else
            SUBMODE_to_MODE = "No"
        End If
        ' Written after the check box has been read, so the stored option matches what the user
        ' sees.
        Call PutIni("Config", "SUBMODE_to_MODE", SUBMODE_to_MODE, strPath & "LoTW2Thw.ini")
    End Sub
    Private Sub read_ini()
        ' An empty default means a missing key reads as "", which leaves its flag unchanged below.
        get_ver = GetIni("Config", "ver", "", strPath & "LoTW2Thw.ini")
        MyCallsign = GetIni("Config", "MyCallsign", "", strPath & "LoTW2Thw.ini")
        Password = GetIni("Config", "Password", "", strPath & "LoTW2Thw.ini")
        hamlogpath = GetIni("Config", "hamlogpath", "", strPath & "LoTW2Thw.ini")

        TextBox1.Text = MyCallsign
        TextBox2.Text = Password
        TextBox3.Text = hamlogpath

        If MyCallsign <> "" Then MyCallsign_fp = 1
        If Password <> "" Then Password_fp = 1
        If hamlogpath <> "" Then hdb_fp = 1

        If MyCallsign_fp = 1 And Password_fp = 1 And hdb_fp = 1 Then
            Button1.Enabled = True
        Else
            Button1.Enabled = False
            SaveToolStripMenuItem.Enabled = False
        End If
        SUBMODE_to_MODE = GetIni("Config", "SUBMODE_to_MODE", "", strPath & "LoTW2Thw.ini")
    End Sub

    ''' <summary>
    ''' Each edit handler keeps its shared value equal to its control, so saving needs no separate
    ''' copy from the boxes.
    ''' </summary>
    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        MyCallsign = TextBox1.Text
    End Sub

    Private Sub TextBox2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged
        Password = TextBox2.Text
    End Sub

    Private Sub TextBox3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged
        hamlogpath = TextBox3.Text
    End Sub
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        If CheckBox1.Checked = True Then
            SUBMODE_to_MODE = "Yes"
            CheckBox1.ForeColor = Color.Blue
        Else
            SUBMODE_to_MODE = "No"
            CheckBox1.ForeColor = Color.Black
        End If
    End Sub

End Class
