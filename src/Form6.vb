' Shows the QSO list from lotwreport.csv under strPath in a grid. On load the form restores its
' saved bounds from an ini file and counts the records for its title. disp_csv then rewrites the
' source into a reformatted companion file with an _0 suffix and reads that file back through the
' Jet text driver into DataGridView1. Menu items sort the grid by one column or report the count.
' The Back item writes the current bounds to the ini file and hides the form rather than closing
' it.
Imports System.IO
Imports System.Data.OleDb
Imports System.Drawing.Color
Imports System.Drawing.SystemColors
Imports System.Drawing
Imports System.Windows.Forms
Public Class Form6
    'ファイル操作用
    Private Form6_Top As String
    ''' <summary>
    ''' Together with Form6_Top, these hold the saved bounds as text, in the form read from or
    ''' written to Form6_posi.ini; Form6_Load converts them with Val.
    ''' </summary>
    Private Form6_Left As String
    Private Form6_Height As String
    Private Form6_Width As String
    Private Form6_disp_flag As Integer = 0      'disp_flag = 0:Form非表示 , 1:Form表示  
    ''' <summary>
    ''' Bare file name, without folder, of the reformatted copy. disp_csv uses it to build the
    ''' output path and as the table name in its query, because the Jet text driver treats each file
    ''' in the Data Source folder as a table.
    ''' </summary>
    Private disp_file_name_0 As String          'csv データ格納ファイル名

    Private Sub Form6_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim num As Integer
        Dim buf As String
        MinimizeBox = False
        'ファイル処理
        buf = strPath & "ini\Form6_posi.ini"
        ' Bounds are restored only when the ini file exists, so on a first run the designer's
        ' position and size stay.
        If File.Exists(buf) Then
            Call load_posi_Form()
            Me.Top = Val(Form6_Top)
            Me.Left = Val(Form6_Left)
            Me.Height = Val(Form6_Height)
            Me.Width = Val(Form6_Width)
            Form6_disp_flag = 1
        End If
        disp_file_name = strPath & "lotwreport.csv"
        count_file_rec_filename = disp_file_name
        Call count_file_rec_sub()
        ' The count is taken before disp_csv runs, then copied into hdb_ary_rec and shown in the
        ' title.
        num = count_file_rec
        hdb_ary_rec = num
        '
        '
        disp_file_name_0 = Replace(disp_file_name, strPath, "", 1, -1, CompareMethod.Binary)

        ' Strips the folder, then turns the extension into _0.csv, e.g. strPath & "lotwreport.csv"
        ' becomes "lotwreport_0.csv".
        disp_file_name_0 = Replace(disp_file_name_0, ".csv", "_0.csv", 1, -1, CompareMethod.Binary)

        ' Shows the count minus one, e.g. a count of 101 appears as 100 件.
        Me.Text = " " & disp_file_name & " ： " & count_file_rec - 1 & " 件"
        '

        Call disp_csv()
    End Sub

    ''' <summary>
    ''' Runs in two passes: it converts every source line into the _0 file under its own header row,
    ''' then reads that file back as a table and copies each cell into DataGridView1 by hand, so
    ''' text can be trimmed per column. The file must be written and closed before the second pass,
    ''' because the driver reads it from disk.
    ''' </summary>
    Private Sub disp_csv()
        Dim ts() As String
        Dim dd() As String
        Dim myConnection As OleDbConnection
        Dim myStrSQL As String
        Dim MyAdapter As OleDbDataAdapter
        Dim MyDS As DataSet
        Dim MyCol(0) As DataGridViewTextBoxColumn
        Dim cols As Integer
        Dim colNum As Integer
        Dim i As Integer
        Dim myRow As DataRow
        Dim rowNum As Integer
        Dim s_ts() As String
        Dim s_dd() As String

        '
        fileName4 = strPath & disp_file_name_0
        '    Open fileName ... (Output)
        FileOpen(fileNo4, fileName4, OpenMode.Output, OpenAccess.Default, OpenShare.Default)
        'ヘッダーをprint
        PrintLine(fileNo4, "Callsign,Date,Time,Band,Mode")
        fileName1 = disp_file_name
        ' The source is decoded with the system default code page, not as UTF-8.
        Dim ssr As StreamReader = New StreamReader(fileName1, System.Text.Encoding.Default)
        Try
            Do While ssr.Peek <> -1
                tmp = ssr.ReadLine

                ' A one-element string array is needed by this Split overload; there is no quote
                ' handling, so a comma inside a field shifts every later field.
                ReDim ts(0)
                ts(0) = ","

                ' 読み込んだ1行をカンマで分割する
                ' Every line must split into at least five fields, or dd(3) and dd(4) throw; the
                ' reader and the output file are closed either way.
                dd = tmp.Split(ts, StringSplitOptions.None)     ' 1行を dd(0)〜dd(4)に分割

                buf1 = " " & dd(0)                              'buf1 = 識別
                '
                tmp1 = Strings.Left(dd(3), 4)                           'csvデータでは文字列配置:20100506 13:59
                tmp2 = Mid(dd(3), 5, 2)
                tmp3 = Strings.Right(dd(3), 2)
                ' The date is cut by position, e.g. "20100506" gives "2010" & "05" & "06" ->
                ' "2010/05/06"; the month always comes from characters 5-6 and the day from the
                ' last two.
                buf2 = tmp1 & "/" & tmp2 & "/" & tmp3           'buf2 = 年/月/日
                buf2 = Strings.Left(buf2, 10)
                '
                tmp4 = Strings.Left(dd(4), 2)                           'csvデータでは文字列配置:0105
                tmp5 = Strings.Right(dd(4), 2)
                ' The time uses its first and last two characters, e.g. "0105" becomes "01:05U".
                buf3 = tmp4 & ":" & tmp5 & "U"                  'buf3 = 時刻
                '
                buf4 = dd(1)                                    'buf4 = band 
                buf5 = dd(2)                                    'buf5 = Mode 

                ' Output order is callsign, date, time, band, mode, matching the header line
                ' above, while the source order is callsign, band, mode, date, time.
                buf6 = buf1 & "," & buf2 & "," & buf3 & "," & buf4 & "," & buf5
                PrintLine(fileNo4, buf6)

            Loop
        Finally
            ssr.Close()
            '   Close ...
            FileClose(fileNo4)
        End Try

        'dataGridview表示
        Me.DataGridView1.DefaultCellStyle.Font = New System.Drawing.Font("MSゴシック", 9)
        '
        Call DGVClear(DataGridView1)
        ' Set after DGVClear, which resets the row height to 21 and turns row headers back on.
        DataGridView1.RowTemplate.Height = 20                   '各行の高さを指定
        DataGridView1.RowHeadersVisible = False                 ' 行の先頭列(左の黒セル)非表示
        '            'DataGridView1にＤＢの内容を張り付ける
        myConnection = New OleDbConnection                      'データベース指定
        Try
            tmp2 = strPath
            tmp1 = disp_file_name_0                 'disp_file_name_0のテーブル
            ' Data Source is the folder, not the file. HDR=YES takes column names from the header
            ' line written above, IMEX=1 reads mixed columns as text, and FMT=Delimited splits on
            ' commas.
            myConnection.ConnectionString = _
            "Provider=Microsoft.Jet.OLEDB.4.0;" & _
            "Data Source=" & tmp2 & ";" & _
            "Extended Properties=""Text;" & _
            "HDR=YES;" & _
            "IMEX=1;" & _
            "FMT=Delimited"""

            myStrSQL = "SELECT * FROM " & tmp1                 '通信記録Table
            'データ・アダプタの生成
            MyAdapter = New OleDbDataAdapter(myStrSQL, myConnection)
            Try
                'データ・セットの生成
                MyDS = New DataSet
                'データ・アダプタにより、データ・テーブル生成
                MyAdapter.Fill(MyDS)
                ' One text column per table column, headed by the captions that come from the
                ' header line.
                ReDim MyCol(MyDS.Tables(0).Columns.Count - 1)
                For i = 0 To MyDS.Tables(0).Columns.Count - 1
                    MyCol(i) = New DataGridViewTextBoxColumn()
                    DataGridView1.Columns.Insert(i, MyCol(i))
                    DataGridView1.Columns.Item(i).HeaderText = MyDS.Tables(0).Columns(i).Caption
                Next
                ' Row 0 is inserted before the loop and each later row at its own index, so rows
                ' keep file order; an empty table still leaves one blank row.
                DataGridView1.Rows.Insert(0, 1)
                rowNum = -1
                For Each myRow In MyDS.Tables(0).Rows
                    rowNum = rowNum + 1
                    If rowNum > 0 Then
                        DataGridView1.Rows.Insert(rowNum, 1)
                    End If
                    For colNum = 0 To MyDS.Tables(0).Columns.Count - 1
                        ' The time cell keeps only the text before the first space and gets no
                        ' leading space.
                        If colNum = 2 Then              ' 2列目、time
                            tmp = myRow(colNum).ToString
                            ReDim s_ts(0)
                            s_ts(0) = " "
                            s_dd = tmp.Split(s_ts, StringSplitOptions.None)
                            DataGridView1.Item(colNum, rowNum).Value = s_dd(0)
                        Else
                            ' The date cell keeps its first ten characters, so any text after the
                            ' date, such as a time part, is dropped.
                            If colNum = 1 Then
                                'date : 日付のフォーマットを修正
                                DataGridView1.Item(1, rowNum).Value = " " & Strings.Left(myRow(colNum).ToString, 10)
                            Else
                                ' Other cells get the same leading space as the date.
                                DataGridView1.Item(colNum, rowNum).Value = " " & myRow(colNum).ToString
                            End If
                        End If
                    Next
                Next
                cols = MyDS.Tables(0).Columns.Count
            Finally
                If Not MyAdapter Is Nothing Then MyAdapter.Dispose()
            End Try
        Finally
            If Not myConnection Is Nothing Then myConnection.Dispose()
        End Try
        ' Widths are set by index, matching the five columns of the header.
        DataGridView1.Columns.Item(0).Width = 100
        DataGridView1.Columns.Item(1).Width = 80
        DataGridView1.Columns.Item(2).Width = 40
        DataGridView1.Columns.Item(3).Width = 40
        DataGridView1.Columns.Item(4).Width = 50

        ' fp holds how many template-height rows fit in the grid, e.g. 400 / 20 = 20; CInt rounds
        ' a fractional result.
        fp = CInt(DataGridView1.Height / DataGridView1.RowTemplate.Height)
    End Sub
    ''' <summary>
    ''' Reads Form6_posi.ini one field at a time with Input. For each field that contains a known
    ''' key, it stores the rest of the text after removing the key. Keys absent from the file leave
    ''' their field unchanged.
    ''' </summary>
    Private Sub load_posi_Form()
        Dim file As String
        Dim fn As Integer
        file = strPath & "ini\Form6_posi.ini"
        fn = FreeFile()
        FileOpen(fn, file, OpenMode.Input)
        Do Until EOF(fn)
            Input(fn, tmp)
            If InStr(tmp, "Form6_Top=") > 0 Then
                Form6_Top = Replace(tmp, "Form6_Top=", "")
            End If
            If InStr(tmp, "Form6_Left=") > 0 Then
                Form6_Left = Replace(tmp, "Form6_Left=", "")
            End If
            If InStr(tmp, "Form6_Height=") > 0 Then
                Form6_Height = Replace(tmp, "Form6_Height=", "")
            End If
            If InStr(tmp, "Form6_Width=") > 0 Then
                Form6_Width = Replace(tmp, "Form6_Width=", "")
            End If

        Loop
        FileClose(fn)
    End Sub
    ''' <summary>
    ''' Overwrites Form6_posi.ini with four key=value lines in the form load_posi_Form parses; the
    ''' Integer bounds are stored as decimal text.
    ''' </summary>
    Private Sub save_posi_Form()
        '現Formのposi情報をFile出  
        Form6_Top = Me.Top
        Form6_Left = Me.Left
        Form6_Height = Me.Height
        Form6_Width = Me.Width
        Form6_disp_flag = 0                                             'Formは非表示 , Formはsystemtray

        fileName5 = strPath & "ini\Form6_posi.ini"                      'File操作
        FileOpen(fileNo5, fileName5, OpenMode.Output, OpenAccess.Default, OpenShare.Default)
        PrintLine(fileNo5, "Form6_Top=" & Form6_Top)
        PrintLine(fileNo5, "Form6_Left=" & Form6_Left)
        PrintLine(fileNo5, "Form6_Height=" & Form6_Height)
        PrintLine(fileNo5, "Form6_Width=" & Form6_Width)
        FileClose(fileNo5)
    End Sub
    ''' <summary>
    ''' Hides instead of closing, so the instance and its grid survive and can be shown again.
    ''' Bounds are saved first so the next load restores them.
    ''' </summary>
    Private Sub BackToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BackToolStripMenuItem.Click
        Form6_Top = Me.Top                                              'Formの現座標を退避
        Form6_Left = Me.Left
        Call save_posi_Form()
        Form6_disp_flag = 0                                             'Formは非表示 , Formはsystemtray
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Removes all columns, and with them the rows, and resets styling so a later disp_csv call
    ''' does not add columns beside old ones; a grid without rows is left as is.
    ''' </summary>
    Private Sub DGVClear(ByVal dgv As DataGridView)
        With dgv
            If .Rows.Count > 0 Then
                .Columns.Clear()
                '                 
                .DataSource = Nothing                                   ' データベースの解除
                .DefaultCellStyle = Nothing                             '/* defaultCellStyleを解放 */
                .RowHeadersDefaultCellStyle = Nothing                   '/* RowHeadersDefaultCellStyleを解放 */
                .RowHeadersVisible = True
                .RowTemplate.Height = 21                                '各行の高さをdefaultに設定
                .ColumnHeadersDefaultCellStyle = Nothing
                .ColumnHeadersVisible = True                            '/* 列ヘッダーの表示 */
                .ColumnHeadersHeight = 23                               '/* 列ヘッダーの高さ */
                .TopLeftHeaderCell = Nothing                            '/* TopLeftHeaderCellの解放 */
                .AlternatingRowsDefaultCellStyle = Nothing              '/*AlternatingRowsDefaultCellStyleを解放 */
                .AdvancedCellBorderStyle.All = _
                   DataGridViewAdvancedCellBorderStyle.Single           '/* 罫線を単線に設定(Sets Advanced Cell Style to the same and.SINGLE) */
                .GridColor = ControlDark                                '/* 罫線の色を元に戻す */
                .Refresh()
            End If
        End With
    End Sub
    ''' <summary>
    ''' Keeps the grid 40 pixels from the top with fixed margins, e.g. an 800x600 form gives a
    ''' 770x510 grid.
    ''' </summary>
    Private Sub Form6_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        With DataGridView1
            .Top = 40
            .Width = Me.Width - 30
            .Height = Me.Height - 90
        End With
    End Sub
    '-------- Sort定義
    Private Sub CallsignToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CallsignToolStripMenuItem.Click
        ' Sorting compares cell text; yyyy/mm/dd dates sort in time order that way, and the shared
        ' leading space leaves the order unchanged.
        DataGridView1.Sort(DataGridView1.Columns(0), System.ComponentModel.ListSortDirection.Ascending)
    End Sub

    Private Sub DateToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DateToolStripMenuItem.Click
        DataGridView1.Sort(DataGridView1.Columns(1), System.ComponentModel.ListSortDirection.Ascending)
    End Sub

    Private Sub BandToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BandToolStripMenuItem.Click
        DataGridView1.Sort(DataGridView1.Columns(3), System.ComponentModel.ListSortDirection.Ascending)
    End Sub

    Private Sub ModeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ModeToolStripMenuItem.Click
        DataGridView1.Sort(DataGridView1.Columns(4), System.ComponentModel.ListSortDirection.Ascending)
    End Sub
    '-------- Msg
    Private Sub MsgToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MsgToolStripMenuItem.Click
        ' Repeats the title text, using the count taken at load.
        MsgBox(disp_file_name & " ： " & count_file_rec - 1 & " 件")
    End Sub
End Class
