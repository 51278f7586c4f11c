' Lists the rows of the file Match_NG_lotw.csv in a grid and remembers the window's position and
' size between sessions. On load, bounds are restored from ini\Form8_posi.ini when that file
' exists. Form_flag then picks the folder (4 for strPath, 14 for its all_hdb subfolder), the
' record count goes into the title, and disp_csv reads the file through the Jet OLE DB text
' driver. The Back menu writes the current bounds back to the ini and hides the form, and the
' other menu items sort the grid or repeat the count.
Option Explicit On
Imports System.IO
Imports Microsoft.VisualBasic
Imports System.Data.OleDb

Public Class Form8
    ''' <summary>
    ''' Bounds are kept as text because they are read from and written to the ini as key=value
    ''' strings, and Val turns them back into numbers on load.
    ''' </summary>
    Dim Form8_Top As String, Form8_Left As String, Form8_Height As String, Form8_Width As String
    ''' <summary>
    ''' Set to 1 once saved bounds have been applied, and reset to 0 whenever they are saved or the
    ''' form is hidden.
    ''' </summary>
    Dim Form8_disp_flag As Integer = 0
    Private Sub Form8_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.MinimizeBox = False
            ' Without the ini file the form keeps its designer bounds, and the four fields stay
            ' untouched.
            If File.Exists(strPath & "ini\Form8_posi.ini") Then
                load_posi_Form()
                Me.Top = Val(Form8_Top)
                Me.Left = Val(Form8_Left)
                Me.Height = Val(Form8_Height)
                Me.Width = Val(Form8_Width)
                Form8_disp_flag = 1
            End If
            ' With any Form_flag other than 4 or 14, fileName1 and the title are left as they
            ' were, and disp_csv is given no folder.
            If Form_flag = 4 Then
                fileName1 = strPath & "Match_NG_lotw.csv"
                count_file_rec_filename = fileName1
                count_file_rec_sub()
                hdb_ary_rec = count_file_rec
                ' The title shows the count minus one, since disp_csv treats the file's first line
                ' as column names (HDR=YES).
                Me.Text = " " & fileName1 & " ： " & count_file_rec - 1 & " 件"
            ElseIf Form_flag = 14 Then
                fileName1 = strPath & "all_hdb\Match_NG_lotw.csv"
                count_file_rec_filename = fileName1
                count_file_rec_sub()
                hdb_ary_rec = count_file_rec
                Me.Text = " " & fileName1 & " ： " & count_file_rec - 1 & " 件"
            End If
            disp_csv()
        Catch ex As Exception
            ' Any failure while reading the ini or loading the CSV ends up here, and the form
            ' stays open.
            MsgBox("例外が発生しました。" & vbCrLf & ex.Message)
        End Try
    End Sub
    Private Sub disp_csv()
        Dim f_path As String = Nothing, f_name As String, col_no As Integer, ncnt As Integer
        DataGridView1.DefaultCellStyle.Font = New Font("MSゴシック", 9)
        ' DGVClear only resets a grid that already has rows, so it does nothing on the first load.
        DGVClear(DataGridView1)

        ' These settings must come after DGVClear, which would otherwise put the row height back
        ' to 21 and show the row headers again.
        Me.DataGridView1.RowTemplate.Height = 20
        Me.DataGridView1.RowHeadersVisible = False

        Using Connection As OleDbConnection = New OleDbConnection
            Dim da As OleDbDataAdapter
            If Form_flag = 4 Then
                f_path = strPath
            ElseIf Form_flag = 14 Then
                f_path = strPath & "all_hdb\"
            End If
            f_name = "Match_NG_lotw.csv"
            ' The Jet text driver treats the folder as the database and the file name as a table.
            ' IMEX=1 reads mixed-type columns as text, and FMT=Delimited splits fields on commas.
            Connection.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & f_path & ";" & "Extended Properties=""Text;HDR=YES;IMEX=1;FMT=Delimited"""

            da = New OleDbDataAdapter("SELECT * FROM " & f_name, Connection)

            Using da

                Dim ds As New DataSet
                da.Fill(ds)

                'ヘッダーテキストを設定する
                Dim dtcol(ds.Tables(0).Columns.Count - 1) As DataGridViewTextBoxColumn ' Datagridview分宣言
                ' Each source column gets one unbound text column whose header is the column
                ' caption taken from the CSV header line.
                For col_no = 0 To (ds.Tables(0).Columns.Count - 1)
                    dtcol(col_no) = New DataGridViewTextBoxColumn()
                    Me.DataGridView1.Columns.Insert(col_no, dtcol(col_no))
                    DataGridView1.Columns(col_no).HeaderText = ds.Tables(0).Columns(col_no).Caption()
                Next

                ' Row 0 is inserted before the loop, and each later data row is inserted at index
                ' p, so grid row p matches data row p. With no data rows the grid still holds this
                ' one blank row.
                Me.DataGridView1.Rows.Insert(0, 1)
                Dim p As Integer = -1

                For Each r As DataRow In ds.Tables(0).Rows
                    p = p + 1
                    If p > 0 Then
                        Me.DataGridView1.Rows.Insert(p, 1)
                    End If
                    For j As Integer = 0 To ds.Tables(0).Columns.Count - 1

                        ' Column 2 keeps only the text before its first space, so "a b c" shows as
                        ' "a" and has no leading space.
                        If j = 2 Then
                            tmp = r(j).ToString
                            Dim sep As String() = New String() {" "}
                            Dim words As String() = tmp.Split(sep, System.StringSplitOptions.None)
                            Me.DataGridView1(j, p).Value = words(0)
                        ElseIf j = 1 Then
                            ' Column 1 keeps its first ten characters, so a 15-character value
                            ' loses its last five, and it gets a leading space like the other
                            ' columns.
                            Me.DataGridView1(1, p).Value = " " & Strings.Left(r(j).ToString, 10)
                        Else
                            Me.DataGridView1(j, p).Value = " " & r(j).ToString()
                        End If
                    Next
                Next
                ncnt = ds.Tables(0).Columns.Count
            End Using
        End Using

        ' These widths expect at least five columns in the file.
        Me.DataGridView1.Columns(0).Width = 100
        Me.DataGridView1.Columns(1).Width = 80
        Me.DataGridView1.Columns(2).Width = 50
        Me.DataGridView1.Columns(3).Width = 40
        Me.DataGridView1.Columns(4).Width = 50
        ' fp is the number of template-height rows that fit in the grid, so a 400-pixel grid with
        ' 20-pixel rows gives 20.
        fp = DataGridView1.Height / DataGridView1.RowTemplate.Height
    End Sub
    Private Sub load_posi_Form()
        Dim fileName5 As String, fileNo5 As Integer
        fileName5 = strPath & "ini\Form8_posi.ini"
        fileNo5 = FreeFile()
        FileOpen(fileNo5, fileName5, OpenMode.Input)

        ' Input reads one comma-delimited field at a time, and each key is found by substring. If
        ' a key appears twice, its last value wins.
        Do While Not EOF(fileNo5)
            Input(fileNo5, tmp)
            If InStr(tmp, "Form8_Top=") > 0 Then
                Form8_Top = Replace(tmp, "Form8_Top=", "")
            End If
            If InStr(tmp, "Form8_Left=") > 0 Then
                Form8_Left = Replace(tmp, "Form8_Left=", "")
            End If
            If InStr(tmp, "Form8_Height=") > 0 Then
                Form8_Height = Replace(tmp, "Form8_Height=", "")
            End If
            If InStr(tmp, "Form8_Width=") > 0 Then
                Form8_Width = Replace(tmp, "Form8_Width=", "")
            End If
        Loop
        FileClose(fileNo5)
    End Sub
    Private Sub save_posi_Form()
        Form8_Top = Me.Top
        Form8_Left = Me.Left
        Form8_Height = Me.Height
        Form8_Width = Me.Width
        Form8_disp_flag = 0
        fileName5 = strPath & "ini\Form8_posi.ini"
        ' Output mode overwrites the ini, leaving only these four lines.
        FileOpen(fileNo5, fileName5, OpenMode.Output)
        PrintLine(fileNo5, "Form8_Top=" & Form8_Top)
        PrintLine(fileNo5, "Form8_Left=" & Form8_Left)
        PrintLine(fileNo5, "Form8_Height=" & Form8_Height)
        PrintLine(fileNo5, "Form8_Width=" & Form8_Width)
        FileClose(fileNo5)
    End Sub

    Private Sub DGVClear(ByVal dgv As DataGridView)
        With dgv
            If .Rows.Count > 0 Then
                'Columnsをクリアする
                .Columns.Clear()
                'DataSourceを解除する
                .DataSource = Nothing
                'DefaultCellStyleをデフォルトに戻す（白）
                .DefaultCellStyle = Nothing
                .RowHeadersDefaultCellStyle = Nothing
                .RowHeadersVisible = True
                '行の高さを初期値にする
                .RowTemplate.Height = 21
                '列見出しのデフォルトセルスタイルに戻す
                .ColumnHeadersDefaultCellStyle = Nothing
                '列見出しの表示
                .ColumnHeadersVisible = True
                '列見出しの高さを初期値にする
                .ColumnHeadersHeight = 23
                '行ヘッダーの左上の角を初期値に戻す
                .TopLeftHeaderCell = Nothing
                '行の色を初期値に戻す
                .AlternatingRowsDefaultCellStyle = Nothing
                '罫線の値を初期値にする
                .AdvancedCellBorderStyle.All = DataGridViewAdvancedCellBorderStyle.Single
                '罫線の色を初期値にする
                .GridColor = SystemColors.ControlDark
                '再描画
                .Refresh()
            End If
        End With
    End Sub

    Private Sub Form8_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Resize
        With Me.DataGridView1
            ' The grid fills the form with fixed margins, so an 800×600 form gives a 770×510 grid
            ' starting 40 pixels down.
            .Top = 40
            .Width = Me.Width - 30
            .Height = Me.Height - 90
        End With
    End Sub

    Private Sub BackToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BackToolStripMenuItem.Click
        Form8_Top = Me.Top
        Form8_Left = Me.Left
        save_posi_Form()
        Form8_disp_flag = 0
        ' Hide keeps this instance and its grid contents rather than disposing them.
        Me.Hide()
    End Sub

    Private Sub CallsignToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CallsignToolStripMenuItem.Click
        ' Cells hold strings with a leading space, so the sort compares text.
        Me.DataGridView1.Sort(Me.DataGridView1.Columns(0), System.ComponentModel.ListSortDirection.Ascending)
    End Sub

    Private Sub DateToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DateToolStripMenuItem.Click
        ' Column 1 holds the first ten characters of the date field, and the sort compares them as
        ' text.
        Me.DataGridView1.Sort(Me.DataGridView1.Columns(1), System.ComponentModel.ListSortDirection.Ascending)
    End Sub

    Private Sub MsgToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MsgToolStripMenuItem.Click
        ' Shows the same file name and count as the title, using the count_file_rec value current
        ' at the time of the click.
        MsgBox(fileName1 & " ： " & count_file_rec - 1 & " 件")
    End Sub
End Class
