' Displays a CSV file of matched records in a grid and remembers the window's position and size
' between runs in an ini file. On load, any saved geometry is applied, the record count is put in
' the title bar, and disp_csv reads the CSV through the Jet text driver and copies it cell by cell
' into DataGridView1. The module-level Form_flag chooses whether the file is read from strPath or
' from its all_hdb subfolder. The Back menu item saves the geometry and hides the form, and the
' other menu items sort the grid or show the count.
Imports System.IO
Imports System.ComponentModel
Imports System.Data.OleDb

Public Class Form7

    ''' <summary>
    ''' Geometry is kept as text: load_posi_Form fills these fields from the ini file,
    ''' save_posi_Form fills them from the form's integer properties, and Val converts them back to
    ''' numbers on load.
    ''' </summary>
    Dim Form7_Top As String
    Dim Form7_Left As String
    Dim Form7_Height As String
    Dim Form7_Width As String
    Private Form7_disp_flag As Integer = 0

    Private Sub Form7_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.MinimizeBox = False

        Dim fileName As String
        fileName = strPath + "ini\Form7_posi.ini"
        ' Saved geometry is applied only when the ini file exists; otherwise the designer's
        ' position and size are kept.
        If System.IO.File.Exists(fileName) Then
            load_posi_Form()
            Me.Top = Val(Form7_Top)
            Me.Left = Val(Form7_Left)
            Me.Height = Val(Form7_Height)
            Me.Width = Val(Form7_Width)
            Form7_disp_flag = 1
        End If
        ' The value 4 reads from the strPath root and any other value reads from all_hdb, whereas
        ' disp_csv sets the folder only for 4 and 14.
        If Form_flag = 4 Then
            fileName1 = strPath & "Match_OK_hdb.csv"
            count_file_rec_filename = fileName1
            count_file_rec_sub()
            hdb_ary_rec = count_file_rec
            ' One is subtracted because HDR=YES treats the first line as column names, so a count
            ' of 101 appears as "100 件".
            Me.Text = " " + fileName1 + " ： " + CStr(count_file_rec - 1) + " 件"
        Else
            fileName1 = strPath & "all_hdb\Match_OK_hdb.csv"
            count_file_rec_filename = fileName1
            count_file_rec_sub()
            hdb_ary_rec = count_file_rec
            Me.Text = " " + fileName1 + " ： " + CStr(count_file_rec - 1) + " 件"
        End If
        disp_csv()
    End Sub

    Private Sub disp_csv()

        DataGridView1.DefaultCellStyle.Font = New System.Drawing.Font("MSゴシック", 9)
        ' DGVClear does nothing while the grid has no rows, so on first load the grid keeps its
        ' designer settings.
        DGVClear(Me.DataGridView1)

        ' These settings are applied after DGVClear because DGVClear sets the row height to 21 and
        ' turns the row headers back on.
        DataGridView1.RowTemplate.Height = 20
        DataGridView1.RowHeadersVisible = False
        Dim cs As String
        Dim fn As String
        Dim col_count As Integer
        If Form_flag = 4 Then
            cs = strPath
        ElseIf Form_flag = 14 Then
            cs = strPath & "all_hdb\"
        End If
        fn = "Match_OK_hdb.csv"
        Using con As New OleDbConnection()
            ' The Jet text driver treats the folder as the database and the file name as the
            ' table. IMEX=1 reads mixed-type columns as text, and Jet 4.0 is available only in
            ' 32-bit processes.
            con.ConnectionString = String.Concat( _
                "Provider=Microsoft.Jet.OLEDB.4.0;", _
                "Data Source=", cs, ";", _
                "Extended Properties=""Text;", _
                "HDR=YES;", _
                "IMEX=1;", _
                "FMT=Delimited""")
            Using da As New OleDbDataAdapter( _
                "SELECT * FROM " & fn, con)
                Dim ds As New DataSet()
                da.Fill(ds)
                Dim column(ds.Tables(0).Columns.Count - 1) As DataGridViewTextBoxColumn
                Dim j As Integer
                For j = 0 To ds.Tables(0).Columns.Count - 1
                    column(j) = New DataGridViewTextBoxColumn
                    DataGridView1.Columns.Insert(j, column(j))
                    DataGridView1.Columns(j).HeaderText = ds.Tables(0).Columns(j).Caption

                Next
                ' One blank row is inserted up front and each later DataRow inserts another row at
                ' index i, so grid row i matches DataRow i; an empty file leaves a single blank
                ' row.
                DataGridView1.Rows.Insert(0, 1)
                Dim i = -1

                For Each row As DataRow In ds.Tables(0).Rows
                    i += 1
                    If i > 0 Then
                        DataGridView1.Rows.Insert(i, 1)
                    End If
                    For j = 0 To ds.Tables(0).Columns.Count - 1
                        ' Only the text before the first space is kept, so "x y" becomes "x", and
                        ' a value without a space is shown whole.
                        If j = 2 Then ' time cut to "/" 
                            tmp = row(j).ToString
                            Dim stArray2() As String
                            Dim strDelimiter2(0) As String

                            strDelimiter2(0) = " "
                            stArray2 = tmp.Split(strDelimiter2, StringSplitOptions.None)
                            DataGridView1(j, i).Value = stArray2(0)
                        ElseIf j = 1 Then
                            ' Left returns the whole string when it is shorter than 10 characters.
                            DataGridView1(1, i).Value = " " + Microsoft.VisualBasic.Left(row(j).ToString, 10)
                        Else
                            ' Every value is stored as a string, so the sort menu items compare
                            ' text, not numbers.
                            DataGridView1(j, i).Value = " " + row(j).ToString
                        End If

                    Next
                Next row
                col_count = ds.Tables(0).Columns.Count
            End Using

        End Using

        ' The file must have at least nine columns, or Columns(8) throws
        ' ArgumentOutOfRangeException.
        DataGridView1.Columns(0).Width = 50
        DataGridView1.Columns(1).Width = 80
        DataGridView1.Columns(2).Width = 100
        DataGridView1.Columns(3).Width = 50
        DataGridView1.Columns(4).Width = 40
        DataGridView1.Columns(5).Width = 50
        DataGridView1.Columns(6).Width = 40
        DataGridView1.Columns(7).Width = 40
        DataGridView1.Columns(8).Width = 40
        ' This is the number of 20-pixel rows that fit in the grid, e.g. 400 / 20 = 20.
        fp = DataGridView1.Height / DataGridView1.RowTemplate.Height

    End Sub
    ''' <summary>
    ''' Resets columns, styles and header settings to defaults so a reload starts from an empty
    ''' layout.
    ''' </summary>
    Private Sub DGVClear(ByVal dgv As DataGridView)
        With dgv
            If .Rows.Count > 0 Then
                .Columns.Clear()

                .DataSource = Nothing

                .DefaultCellStyle = Nothing
                .RowHeadersDefaultCellStyle = Nothing
                .RowHeadersVisible = True
                .RowTemplate.Height = 21

                .ColumnHeadersDefaultCellStyle = Nothing
                .ColumnHeadersVisible = True
                .ColumnHeadersHeight = 23

                .TopLeftHeaderCell = Nothing
                .AlternatingRowsDefaultCellStyle = Nothing

                .AdvancedCellBorderStyle.All = DataGridViewAdvancedCellBorderStyle.Single
                .GridColor = System.Drawing.SystemColors.ControlDark

                .Refresh()
            End If
        End With
    End Sub
    Private Sub Form7_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        With DataGridView1
            ' The fixed offsets leave room for the menu strip above the grid and for the window
            ' borders.
            .Top = 40
            .Width = Me.Width - 30
            .Height = Me.Height - 90

        End With

    End Sub
    Private Sub load_posi_Form()
        Dim fileName As String
        fileName = strPath & "ini\Form7_posi.ini"
        ' ファイル番号
        Dim fileNo As Integer = FreeFile()
        ' ファイルをオープン
        FileOpen(fileNo, fileName, OpenMode.Input)
        ' ファイルの内容を読み込み
        Do Until EOF(fileNo)
            ' Input reads comma-delimited fields, so each "key=value" line is one field, and
            ' Replace strips the key prefix to leave the value.
            Input(fileNo, tmp)
            If InStr(tmp, "Form7_Top=") > 0 Then Form7_Top = Replace(tmp, "Form7_Top=", "")
            If InStr(tmp, "Form7_Left=") > 0 Then Form7_Left = Replace(tmp, "Form7_Left=", "")
            If InStr(tmp, "Form7_Height=") > 0 Then Form7_Height = Replace(tmp, "Form7_Height=", "")
            If InStr(tmp, "Form7_Width=") > 0 Then Form7_Width = Replace(tmp, "Form7_Width=", "")

        Loop
        ' ファイルをクローズ
        FileClose(fileNo)
    End Sub
    Private Sub save_posi_Form()
        Form7_Top = Me.Top
        Form7_Left = Me.Left
        Form7_Height = Me.Height
        Form7_Width = Me.Width
        Form7_disp_flag = 0

        ' Output mode overwrites the file, writing four lines in the same key=value form that
        ' load_posi_Form parses.
        fileName5 = strPath & "ini\Form7_posi.ini"
        FileOpen(fileNo5, fileName5, OpenMode.Output)
        PrintLine(fileNo5, "Form7_Top=" & Form7_Top)
        PrintLine(fileNo5, "Form7_Left=" & Form7_Left)
        PrintLine(fileNo5, "Form7_Height=" & Form7_Height)
        PrintLine(fileNo5, "Form7_Width=" & Form7_Width)


        FileClose(fileNo5)
    End Sub

    Private Sub BackToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BackToolStripMenuItem.Click
        Form7_Top = Me.Top
        Form7_Left = Me.Left

        save_posi_Form()
        Form7_disp_flag = 0
        ' Hiding keeps this instance alive, so showing it again does not raise Load, and neither
        ' the CSV nor the ini file is reread.
        Me.Hide()
    End Sub

    Private Sub NoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NoToolStripMenuItem.Click
        ' Each sort menu item sorts ascending by one column: 0, 1 or 2.
        DataGridView1.Sort(DataGridView1.Columns(0), ListSortDirection.Ascending)
    End Sub

    Private Sub CallsignToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CallsignToolStripMenuItem.Click
        DataGridView1.Sort(DataGridView1.Columns(1), ListSortDirection.Ascending)
    End Sub

    Private Sub DateToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DateToolStripMenuItem.Click
        DataGridView1.Sort(DataGridView1.Columns(2), ListSortDirection.Ascending)
    End Sub

    Private Sub MsgToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MsgToolStripMenuItem.Click
        ' Shows the same path and count text that Form7_Load puts in the title bar.
        MsgBox(fileName1 + " ： " + CStr(count_file_rec - 1) + " 件")
    End Sub
End Class
