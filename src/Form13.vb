' Shows the contents of lotwreport.adi under strPath in a text box and reports its record count
' from the APP_LoTW_NUMREC header line. The window's position and size are restored on Load from
' ini\Form13_posi.ini, as Key=value lines, and written back there when the form is hidden through
' the Back menu item. The file path, the scratch strings tmp and buf1, and the file handles come
' from shared members declared outside this class.
Imports System.Text                         ' Encoding

Public Class Form13
    Dim adi_rec As String
    Dim Form13_Top As String
    Dim Form13_Left As String
    Dim Form13_Height As String
    Dim Form13_Width As String
    Dim Form13_disp_flag As Integer = 0

    Private Sub Form13_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Position is restored only when the ini file exists; otherwise the designer defaults stay
        ' in effect.
        If System.IO.File.Exists(strPath & "ini\Form13_posi.ini") Then
            load_posi_Form()
            Me.Top = Val(Form13_Top)
            Me.Left = Val(Form13_Left)
            Me.Height = Val(Form13_Height)
            Me.Width = Val(Form13_Width)
            Form13_disp_flag = 1
        End If
        Me.Text = " [ 表示 ] をクリック"

    End Sub

    Private Sub Form13_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Resize
        ' Keeps the text box filling the form below the 40-pixel band at the top, e.g. a 600x400
        ' form gives a 570x310 box.
        With TextBox1
            .Top = 40
            .Width = Me.Width - 30
            .Height = Me.Height - 90
        End With

    End Sub

    Private Sub load_posi_Form()
        Dim fileName10 As String
        Dim FileNum As Integer
        fileName10 = strPath & "ini\Form13_posi.ini"
        FileNum = FreeFile()
        FileOpen(FileNum, fileName10, OpenMode.Input)
        ' Each line is matched by its key prefix, and Replace strips the prefix, so
        ' "Form13_Top=120" leaves "120".
        Do Until EOF(FileNum)
            Input(FileNum, tmp)
            If InStr(tmp, "Form13_Top=") > 0 Then Form13_Top = Replace(tmp, "Form13_Top=", "")
            If InStr(tmp, "Form13_Left=") > 0 Then Form13_Left = Replace(tmp, "Form13_Left=", "")
            If InStr(tmp, "Form13_Height=") > 0 Then Form13_Height = Replace(tmp, "Form13_Height=", "")
            If InStr(tmp, "Form13_Width=") > 0 Then Form13_Width = Replace(tmp, "Form13_Width=", "")
        Loop
        FileClose(FileNum)
    End Sub

    Private Sub save_posi_Form()

        Form13_Top = Me.Top
        Form13_Left = Me.Left
        Form13_Height = Me.Height
        Form13_Width = Me.Width

        Form13_disp_flag = 0

        ' Output mode replaces the previous file, so only the four current values remain.
        fileName5 = strPath & "ini\Form13_posi.ini"
        FileOpen(fileNo5, fileName5, OpenMode.Output)
        PrintLine(fileNo5, "Form13_Top=" & Form13_Top)
        PrintLine(fileNo5, "Form13_Left=" & Form13_Left)
        PrintLine(fileNo5, "Form13_Height=" & Form13_Height)
        PrintLine(fileNo5, "Form13_Width=" & Form13_Width)
        FileClose(fileNo5)
    End Sub


    Private Sub BackToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BackToolStripMenuItem.Click
        Form13_Top = Me.Top
        Form13_Left = Me.Left
        ' Saves the current position and size before hiding, so the next Load restores them.
        save_posi_Form()
        Form13_disp_flag = 0
        Me.Hide()

    End Sub

    Private Sub DispToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DispToolStripMenuItem.Click
        TextBox1.Clear()
        ' Encoding.Default reads the file in the system's ANSI code page.
        Dim cReader As New System.IO.StreamReader(strPath & "lotwreport.adi", System.Text.Encoding.Default)
        TextBox1.Text = cReader.ReadToEnd()
        cReader.Close()
        TextBox1.SelectionStart = 0
        Me.Text = " " & strPath & "lotwreport.adi"

    End Sub

    Private Sub MsgToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MsgToolStripMenuItem.Click
        Dim strSeparator(0) As String   ' 区切り文字の配列
        Dim inp() As String  ' 内部文字列

        fileName1 = strPath & "lotwreport.adi"
        Dim cReader As New System.IO.StreamReader(fileName1, System.Text.Encoding.Default)
        fp1 = 0
        ' Stops at the first line containing the header; splitting on ">" makes inp(1) the text
        ' after the first ">", e.g. "<APP_LoTW_NUMREC:3>125" gives "125".
        Do Until cReader.Peek() = -1
            tmp = cReader.ReadLine                       ' データを 1 行だけ読み込む
            If InStr(tmp, "<APP_LoTW_NUMREC") > 0 Then
                strSeparator(0) = ">"
                inp = tmp.Split(strSeparator, StringSplitOptions.None)
                buf1 = inp(1)
                Exit Do
            End If
        Loop
        cReader.Close()

        ' If no header line was found, buf1 keeps whatever value it held before.
        MsgBox(strPath & "lotwreport.adi : " & buf1 & " QSLs")
    End Sub


End Class
