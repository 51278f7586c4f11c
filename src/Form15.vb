' Shows one of two text files, chosen by the shared Form_flag, in TextBox1. When the ini file
' exists, it first restores the window's position and size from it. That geometry is kept as four
' Key=value lines: save_posi_Form writes them, load_posi_Form parses them into string fields, and
' Load converts them with Val. The Back menu saves the geometry, sets DialogResult to Cancel and
' hides the form rather than closing it. Resizing keeps the text box filling the window below a
' 40-pixel top margin.
Imports System.Text
Imports System.IO
Public Class Form15

    Dim Form15_Top As String
    Dim Form15_Left As String
    Dim Form15_Height As String
    Dim Form15_Width As String

    Dim Form15_disp_flag As Integer = 0

    Private Sub Form15_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '位置と大きさ
        If System.IO.File.Exists(strPath & "ini\Form15_posi.ini") Then
            load_posi_Form()
            Me.Top = Val(Form15_Top)
            Me.Left = Val(Form15_Left)
            Me.Height = Val(Form15_Height)
            Me.Width = Val(Form15_Width)
            Form15_disp_flag = 1
        End If

        ' Flag 4 reads the file directly under strPath and flag 14 the one under all_hdb; any
        ' other value leaves fileName1 as it was before.
        If Form_flag = 4 Then
            fileName1 = strPath & "Match_NG_lotw_csv_Check.txt"     'コールサインはあるが、QSLMGRが異なる
        ElseIf Form_flag = 14 Then
            fileName1 = strPath & "all_hdb\" & "Match_NG_lotw_csv_Check.txt"    'コールサインはあるが、QSLMGRが異なる
        End If

        TextBox1.Clear()
        Dim reader As New StreamReader(fileName1, Encoding.Default)
        TextBox1.Text = reader.ReadToEnd()

        reader.Close()
        TextBox1.SelectionStart = 0
        Me.Text = " " & fileName1

    End Sub

    Private Sub load_posi_Form()
        Dim my_filename As String = strPath & "ini\Form15_posi.ini"
        Dim ff As Integer = FreeFile()

        FileOpen(ff, my_filename, OpenMode.Input)
        Do Until EOF(ff)
            ' Input reads one comma- or line-delimited field into the shared tmp, and each key's
            ' prefix is stripped off, so a key missing from the file leaves its field unchanged.
            Input(ff, tmp)
            If InStr(tmp, "Form15_Top=") > 0 Then
                Form15_Top = Replace(tmp, "Form15_Top=", "")
            End If
            If InStr(tmp, "Form15_Left=") > 0 Then
                Form15_Left = Replace(tmp, "Form15_Left=", "")
            End If
            If InStr(tmp, "Form15_Height=") > 0 Then
                Form15_Height = Replace(tmp, "Form15_Height=", "")
            End If
            If InStr(tmp, "Form15_Width=") > 0 Then
                Form15_Width = Replace(tmp, "Form15_Width=", "")
            End If
        Loop
        FileClose(ff)
    End Sub

    Private Sub save_posi_Form()
        Form15_Top = Me.Top
        Form15_Left = Me.Left
        Form15_Height = Me.Height
        Form15_Width = Me.Width
        Form15_disp_flag = 0

        fileName5 = strPath & "ini\Form15_posi.ini"
        ' Output mode overwrites the file, writing the same Key=value lines that load_posi_Form
        ' looks for.
        FileOpen(fileNo5, fileName5, OpenMode.Output)
        PrintLine(fileNo5, "Form15_Top=" & Form15_Top)
        PrintLine(fileNo5, "Form15_Left=" & Form15_Left)
        PrintLine(fileNo5, "Form15_Height=" & Form15_Height)
        PrintLine(fileNo5, "Form15_Width=" & Form15_Width)
        FileClose(fileNo5)

    End Sub


    Private Sub BackToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BackToolStripMenuItem.Click
        Form15_Top = Me.Top
        Form15_Left = Me.Left
        save_posi_Form()
        Form15_disp_flag = 0
        ' Ends ShowDialog (Form14) under Mono too, where hiding a modal form does not.
        Me.DialogResult = DialogResult.Cancel
        Me.Hide()
    End Sub

    Private Sub Form15_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        With TextBox1
            .Top = 40
            ' A 600 by 400 window gives a box 570 wide and 310 high.
            .Width = Me.Width - 30
            .Height = Me.Height - 90
        End With
    End Sub
End Class
