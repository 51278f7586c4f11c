''' <summary>
''' Shows the need_update_hdb.csv list picked by Form_flag (4 for the folder at strPath, 14 for its
''' all_hdb subfolder) in a grid, and keeps the window's position and size in ini\Form12_posi.ini
''' between uses. On load the saved bounds are applied first, then the record count is taken and
''' disp_csv runs. disp_csv writes a reformatted copy of the list to a _0.csv file in the same
''' folder, then fills the grid from the original file through the Jet text driver. The menu items
''' sort the grid, show the count, or save the bounds and hide the form, all sharing the file name
''' and bounds held in the fields.
''' </summary>
Public Class Form12

    Dim adi_rec As String

    ''' <summary>
    ''' Bounds are kept as text because they come from, and go back to, key=value lines in the ini
    ''' file; Val turns them into numbers when applied.
    ''' </summary>
    Dim Form12_Top As String
    Dim Form12_Left As String
    Dim Form12_Height As String
    Dim Form12_Width As String


    ''' <summary>
    ''' Set to 1 once saved bounds are applied on load, and back to 0 when they are saved.
    ''' </summary>
    Dim Form12_disp_flag As Integer = 0
    Dim disp_file_name As String
    ''' <summary>
    ''' Path relative to strPath with "_0" before the extension, so "all_hdb\need_update_hdb.csv"
    ''' becomes "all_hdb\need_update_hdb_0.csv".
    ''' </summary>
    Dim disp_file_name_0 As String

    Private Sub Form12_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.MinimizeBox = False
        If System.IO.File.Exists(strPath & "ini\Form12_posi.ini") Then
            load_posi_Form()
            ' A key missing from the ini leaves its field Nothing, which Val reads as 0.
            Me.Top = Val(Form12_Top)
            Me.Left = Val(Form12_Left)
            Me.Height = Val(Form12_Height)
            Me.Width = Val(Form12_Width)
            Form12_disp_flag = 1
        End If

        If Form_flag = 4 Then
            disp_file_name = strPath & "need_update_hdb.csv"
        ElseIf Form_flag = 14 Then
            disp_file_name = strPath & "all_hdb\need_update_hdb.csv"
        End If

        count_file_rec_filename = disp_file_name
        ' The count goes through shared fields: the path is set first, and the result is read back
        ' from count_file_rec.
        count_file_rec_sub()

        hdb_ary_rec = count_file_rec
        disp_file_name_0 = Replace(disp_file_name, strPath, "")
        disp_file_name_0 = Replace(disp_file_name_0, ".csv", "_0.csv")
        ' One is taken off the count for the header line, as the message menu item also does.
        Me.Text = " " & disp_file_name & " ： " & count_file_rec - 1 & " 件"

        disp_csv()

    End Sub

    Private Sub disp_csv()
        Dim i As Integer

        Dim strFolder As String

        Dim itemAry(100) As String
        Dim datagridcolumn() As DataGridViewTextBoxColumn

        ' The reformatted copy is written before the grid is filled, and it overwrites any earlier
        ' copy.
        fileName4 = strPath & disp_file_name_0

        FileOpen(fileNo4, fileName4, OpenMode.Output)
        PrintLine(fileNo4, "Callsign,Date,Time,Band,Mode")

        If Form_flag = 4 Then
            disp_file_name = strPath & "need_update_hdb.csv"
        ElseIf Form_flag = 14 Then
            disp_file_name = strPath & "all_hdb\need_update_hdb.csv"
        End If

        Dim sr As New System.IO.StreamReader(disp_file_name, _
                                             System.Text.Encoding.Default)

        ' The source's own header line is skipped; the header above takes its place.
        tmp = sr.ReadLine()
        ' Each line needs at least five comma fields or indexing itemAry throws; fields 3 and 4
        ' are YYYYMMDD and HHMM text, written as YYYY/MM/DD and HH:MMU.
        Try
            Do While sr.Peek() <> -1
                tmp = sr.ReadLine()
                itemAry = tmp.Split(",")
                ' Output order is callsign, date, time, then fields 1 and 2, with a leading space
                ' on the callsign.
                buf1 = " " & itemAry(0)
                tmp1 = Microsoft.VisualBasic.Left(itemAry(3), 4)
                tmp2 = Mid(itemAry(3), 5, 2)
                tmp3 = Microsoft.VisualBasic.Right(itemAry(3), 2)
                buf2 = tmp1 & "/" & tmp2 & "/" & tmp3
                buf2 = Microsoft.VisualBasic.Left(buf2, 10)
                tmp4 = Microsoft.VisualBasic.Left(itemAry(4), 2)
                tmp5 = Microsoft.VisualBasic.Right(itemAry(4), 2)
                buf3 = tmp4 & ":" & tmp5 & "U"
                buf4 = itemAry(1)
                buf5 = itemAry(2)
                buf6 = buf1 & "," & buf2 & "," & buf3 & "," & buf4 & "," & buf5
                PrintLine(fileNo4, buf6)
            Loop
        Finally
            sr.Close()

            FileClose(fileNo4)
        End Try


        ' DGVClear runs after the font is set, and it only resets the grid when it already has
        ' rows, so a first display keeps this font.
        DataGridView1.DefaultCellStyle.Font = New Font("MSゴシック", 9)
        DGVClear(DataGridView1)
        DataGridView1.RowTemplate.Height = 20
        DataGridView1.RowHeadersVisible = False

        Dim adapter As OleDb.OleDbDataAdapter

        Dim connection As New OleDb.OleDbConnection

        Dim strFname As String

        If Form_flag = 4 Then
            strFolder = strPath
        ElseIf Form_flag = 14 Then
            strFolder = strPath & "all_hdb\"
        End If

        strFname = "need_update_hdb.csv"


        ' The Jet text driver treats the folder as the database and the CSV file as a table;
        ' HDR=YES takes the first line as column names, and IMEX=1 reads mixed columns as text.
        With connection
            .ConnectionString = _
           "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strFolder & _
            ";Extended Properties=""Text;HDR=YES;IMEX=1;FMT=Delimited"""
        End With
        adapter = New OleDb.OleDbDataAdapter( _
               "SELECT * FROM " & strFname, _
               connection)

        '今回使用するテーブル・レコードを記録するオブジェクト（テーブルのコピー）
        Dim store As DataSet

        store = New DataSet

        adapter.Fill(store)


        ' One unbound text column is made per table column, captioned with the CSV header name, so
        ' the grid has no DataSource and rows are filled by hand.
        ReDim datagridcolumn(store.Tables(0).Columns.Count - 1)
        For i = 0 To store.Tables(0).Columns.Count - 1

            datagridcolumn(i) = New DataGridViewTextBoxColumn
            DataGridView1.Columns.Insert(i, datagridcolumn(i))
            DataGridView1.Columns(i).HeaderText = store.Tables(0).Columns(i).Caption

        Next

        ' Row 0 is inserted ahead of the loop for the first record, and each later record inserts
        ' its own row at rec_cnt; an empty table leaves this one blank row.
        DataGridView1.Rows.Insert(0, 1)

        Dim rec_cnt As Integer = -1
        Dim col_cnt As Integer

        For Each d As DataRow In store.Tables(0).Rows
            Dim words(0) As String

            col_cnt = 0
            rec_cnt += 1
            If rec_cnt > 0 Then
                DataGridView1.Rows.Insert(rec_cnt, 1)
            End If

            For col_cnt = 0 To store.Tables(0).Columns.Count - 1
                ' Column 2 keeps only the text before its first space, so "A B" shows as "A";
                ' column 1 is cut to 10 characters; every other column gets a leading space.
                If col_cnt = 2 Then
                    tmp = d(col_cnt).ToString
                    words = tmp.Split(" ")
                    DataGridView1.Item(col_cnt, rec_cnt).Value = words(0)
                ElseIf col_cnt = 1 Then
                    DataGridView1.Item(1, rec_cnt).Value = " " & Microsoft.VisualBasic.Left(d(col_cnt).ToString, 10)
                Else
                    DataGridView1.Item(col_cnt, rec_cnt).Value = " " & d(col_cnt).ToString
                End If
            Next


        Next

        ' Number of rows that fit in the grid's current height, stored in the shared fp.
        fp = DataGridView1.Height / DataGridView1.RowTemplate.Height
        FileClose(fileNo4)

        ' The fixed widths need at least nine columns in the CSV, or the column index throws.
        DataGridView1.Columns(0).Width = 50
        DataGridView1.Columns(1).Width = 80
        DataGridView1.Columns(2).Width = 100
        DataGridView1.Columns(3).Width = 50
        DataGridView1.Columns(4).Width = 40
        DataGridView1.Columns(5).Width = 50
        DataGridView1.Columns(6).Width = 40
        DataGridView1.Columns(7).Width = 40
        DataGridView1.Columns(8).Width = 40

    End Sub

    Private Sub DGVClear(ByVal dgv As System.Windows.Forms.DataGridView)

        With dgv
            ' An empty grid is left untouched.
            If .Rows.Count > 0 Then
                .Columns.Clear()                                  'カラムを削除
                .DataSource = Nothing                             'データを削除
                .DefaultCellStyle = Nothing                       'データ表示形式を初期化
                .RowHeadersDefaultCellStyle = Nothing             'ヘッダー形式を初期化
                .RowHeadersVisible = True
                .RowTemplate.Height = 21                          '行の高さを初期化
                .ColumnHeadersDefaultCellStyle = Nothing          'カラム形式を初期化
                .ColumnHeadersVisible = True
                .ColumnHeadersHeight = 23                         'カラム高さを初期化
                .TopLeftHeaderCell = Nothing                      'ヘッダーセル削除
                .AlternatingRowsDefaultCellStyle = Nothing        '色指定を初期化
                .AdvancedCellBorderStyle.All = DataGridViewAdvancedCellBorderStyle.Single
                .GridColor = SystemColors.ControlDark
                .Refresh()

            End If
        End With
    End Sub


    Private Sub Form12_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        With DataGridView1
            ' Keeps the grid below the menu, with fixed margins from the form's right and bottom
            ' edges.
            .Top = 40
            .Width = Me.Width - 30
            .Height = Me.Height - 90
        End With

    End Sub
    Private Sub load_posi_Form()

        Dim InputFile As String = strPath & "ini\Form12_posi.ini"
        Dim FileNo As Integer = FreeFile()

        FileOpen(FileNo, InputFile, OpenMode.Input)
        ' Input reads comma-separated fields, so each field is matched against every key, and the
        ' value is whatever remains once the key text is removed.
        Do While Not (EOF(FileNo))
            Input(FileNo, tmp)
            If InStr(tmp, "Form12_Top=") > 0 Then
                Form12_Top = Replace(tmp, "Form12_Top=", "")
            End If
            If InStr(tmp, "Form12_Left=") > 0 Then
                Form12_Left = Replace(tmp, "Form12_Left=", "")
            End If
            If InStr(tmp, "Form12_Height=") > 0 Then
                Form12_Height = Replace(tmp, "Form12_Height=", "")
            End If
            If InStr(tmp, "Form12_Width=") > 0 Then
                Form12_Width = Replace(tmp, "Form12_Width=", "")
            End If
        Loop

        FileClose(FileNo)

    End Sub
    Private Sub save_posi_Form()

        ' Each bound is turned into text here, to be written as one key=value line per bound.
        Form12_Top = Me.Top
        Form12_Left = Me.Left
        Form12_Height = Me.Height
        Form12_Width = Me.Width

        Form12_disp_flag = 0

        fileName5 = strPath & "ini\Form12_posi.ini"

        ' OpenMode.Output replaces the file, so only these four lines remain.
        FileOpen(fileNo5, fileName5, OpenMode.Output)
        PrintLine(fileNo5, "Form12_Top=" & Form12_Top)
        PrintLine(fileNo5, "Form12_Left=" & Form12_Left)
        PrintLine(fileNo5, "Form12_Height=" & Form12_Height)
        PrintLine(fileNo5, "Form12_Width=" & Form12_Width)
        FileClose(fileNo5)

    End Sub

    Private Sub BackToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BackToolStripMenuItem.Click
        Form12_Top = Me.Top
        Form12_Left = Me.Left
        save_posi_Form()
        Form12_disp_flag = 0

        ' The form is hidden rather than closed, so the instance and its grid stay alive; since
        ' Load runs only once per instance, showing it again does not reload the file.
        Me.Hide()
    End Sub

    Private Sub NoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NoToolStripMenuItem.Click
        ' Cells hold strings, so sorting is by text: " 10" comes before " 9".
        DataGridView1.Sort(DataGridView1.Columns(0), System.ComponentModel.ListSortDirection.Ascending)
    End Sub

    Private Sub CallsignToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CallsignToolStripMenuItem.Click
        DataGridView1.Sort(DataGridView1.Columns(1), System.ComponentModel.ListSortDirection.Ascending)
    End Sub

    Private Sub DateToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DateToolStripMenuItem.Click

        DataGridView1.Sort(DataGridView1.Columns(2), System.ComponentModel.ListSortDirection.Ascending)

    End Sub

    Private Sub MsgToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MsgToolStripMenuItem.Click
        MsgBox(disp_file_name & " ： " & count_file_rec - 1 & " 件")
    End Sub
End Class
