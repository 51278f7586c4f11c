' Shows the newadd_lotwreport.csv file from strPath in a grid and keeps the window's position and
' size in ini\Form9_posi.ini between uses. On load, the saved position is applied if that file
' exists, and the source's record count goes into the title. Then disp_csv rewrites the source
' into a sibling file that has _0 before .csv, adding a Callsign,Date,Time,Band,Mode header and
' reformatting the date and time. That sibling is read back through the Jet OLE DB text driver and
' copied cell by cell into DataGridView1. The Back menu saves the position and hides the form.
' Variables such as strPath, tmp and the buf fields are declared outside this class and shared
' with it.
Imports System
Imports System.IO
Imports System.Text
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Constants
Imports System.Data
Imports System.Data.OleDb

Public Class Form9
    '本体
    Dim Form9_Top As String
    ''' <summary>
    ''' Position and size are kept as the text read from or written to the ini file and turned into
    ''' numbers with Val only when applied.
    ''' </summary>
    Dim Form9_Left As String
    Dim Form9_Height As String
    Dim Form9_Width As String
    ''' <summary>
    ''' Set to 1 once a saved position has been applied and back to 0 whenever the position is
    ''' saved.
    ''' </summary>
    Dim Form9_disp_flag As Integer = 0

    ''' <summary>
    ''' Bare file name of the rewritten file, relative to strPath, because the Jet text driver takes
    ''' the folder as the data source and the file name as the table.
    ''' </summary>
    Dim disp_file_name_0 As String


    Private Sub Form9_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.MinimizeBox = False   'disable  MinimizeBox

        '位置記録の読込み
        If File.Exists(strPath & "ini\Form9_posi.ini") Then
            '読込みルーチン
            load_posi_Form()
            ' The four values are applied only after load_posi_Form has filled the fields, so this
            ' order must be kept.
            Me.Top = Val(Form9_Top)
            Me.Left = Val(Form9_Left)
            Me.Height = Val(Form9_Height)
            Me.Width = Val(Form9_Width)
            Form9_disp_flag = 1
        End If

        '-------------------------------------------------------------------------------

        disp_file_name = strPath & "newadd_lotwreport.csv"       '表示するファイルネームを指定する

        '表示するファイルネームよりファイルレコードカウント
        count_file_rec_filename = disp_file_name
        ' count_file_rec_sub is handed its file through count_file_rec_filename, and its result is
        ' read back from count_file_rec.
        count_file_rec_sub()
        hdb_ary_rec = count_file_rec
        ' Stripping strPath and inserting _0 gives, for example, newadd_lotwreport.csv ->
        ' newadd_lotwreport_0.csv.
        disp_file_name_0 = Replace(disp_file_name, strPath, "") '2010.08.29 追加 filename foldername filetype の分離
        disp_file_name_0 = Replace(disp_file_name_0, ".csv", "_0.csv") '2010.08.30 追加 CSV→TSV
        ' The title and MsgToolStripMenuItem_Click both show the count minus one.
        Me.Text = " " & disp_file_name & " ： " & (count_file_rec - 1) & " 件"

        disp_csv()

    End Sub


    Private Sub disp_csv()
        '------------------------------------------------------------------
        fileName4 = strPath & disp_file_name_0
        ' Output mode truncates any earlier _0 file, so each display rebuilds it from the source.
        FileOpen(fileNo4, fileName4, OpenMode.Output)

        ' This header becomes the grid's column captions, because the connection below uses
        ' HDR=YES.
        PrintLine(fileNo4, "Callsign,Date,Time,Band,Mode")

        '------------------------------------------------------------------
        'CSVファイルを1行ずつ読み込む
        '処理したいCSVファイルを開く
        fileName1 = disp_file_name
        Dim objReader As New System.IO.StreamReader(fileName1, System.Text.Encoding.Default)

        'ファイルの終端まで繰り返し
        Try
            Do While objReader.Peek() <> -1
                'ファイルを 1 行ずつ読み込む()
                tmp = objReader.ReadLine()

                'カンマ区切りで出力
                Dim astr1()
                ' Every source line must have at least five comma-separated fields, or the
                ' indexing below throws inside the Try and the error propagates after both files
                ' are closed.
                astr1 = Split(tmp, ",")
                buf1 = " " & astr1(0)
                tmp1 = Strings.Left(astr1(3), 4)
                tmp2 = Mid(astr1(3), 5, 2)
                tmp3 = Strings.Right(astr1(3), 2)
                ' Field 3 is taken as yyyymmdd. For example, 20100829 becomes 2010/08/29. Left,
                ' Mid and Right do not throw on short text.
                buf2 = tmp1 & "/" & tmp2 & "/" & tmp3
                buf2 = Strings.Left(buf2, 10)
                tmp4 = Strings.Left(astr1(4), 2)
                tmp5 = Strings.Right(astr1(4), 2)
                ' Field 4 is taken as hhmm. For example, 1234 becomes 12:34U.
                buf3 = tmp4 & ":" & tmp5 & "U"
                buf4 = astr1(1)
                buf5 = astr1(2)
                ' The fields are reordered to callsign, date, time, field 1, field 2, matching the
                ' header written above.
                buf6 = buf1 & "," & buf2 & "," & buf3 & "," & buf4 & "," & buf5
                PrintLine(fileNo4, buf6)
            Loop
        Finally
            'ファイルを閉じる
            objReader.Close()

            ' Both files are closed even on error, so the Jet driver can open the _0 file
            ' afterwards.
            FileClose(fileNo4)
        End Try

        '------------------------------------------------------------------
        DataGridView1.DefaultCellStyle.Font = New Font("MSゴシック", 9)
        ' Row height and row-header visibility are set after DGVClear, because DGVClear resets
        ' them to 21 and visible when the grid has rows.
        DGVClear(DataGridView1)                                     'クリア
        DataGridView1.RowTemplate.Height = 20
        DataGridView1.RowHeadersVisible = False   '行指定子列非表示

        '------------------------------------------------------------------
        Using cn As New OleDbConnection

            With cn
                ' IMEX=1 makes the driver read mixed columns as text. FMT=Delimited makes it split
                ' on the delimiter.
                .ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strPath & ";Extended Properties=""Text;HDR=YES;IMEX=1;FMT=Delimited"""
                Using da As New OleDbDataAdapter("SELECT * FROM " & disp_file_name_0, cn)
                    Dim ds As New DataSet

                    da.Fill(ds)
                    Dim Column() As DataGridViewTextBoxColumn
                    ReDim Column(ds.Tables(0).Columns.Count - 1)

                    For i = 0 To ds.Tables(0).Columns.Count - 1
                        Column(i) = New DataGridViewTextBoxColumn
                        DataGridView1.Columns.Insert(i, Column(i))
                        DataGridView1.Columns(i).HeaderText = ds.Tables(0).Columns(i).Caption()
                    Next
                    ' One empty row is inserted before the loop, and one more for each data row
                    ' after the first, so each DataRow has its own grid row by index.
                    DataGridView1.Rows.Insert(0, 1)

                    Dim row_cnt As Integer = -1
                    For Each row As DataRow In ds.Tables(0).Rows
                        row_cnt = row_cnt + 1
                        If row_cnt > 0 Then DataGridView1.Rows.Insert(row_cnt, 1)
                        For j = 0 To ds.Tables(0).Columns.Count - 1
                            If j = 2 Then
                                tmp = row(j).ToString
                                Dim aTime()
                                aTime = Split(tmp, " ")
                                ' The time column keeps only the text before the first space.
                                DataGridView1.Item(j, row_cnt).Value = aTime(0)
                            ElseIf j = 1 Then
                                ' The date column keeps its first 10 characters, the length of
                                ' yyyy/mm/dd, with a leading space like the other cells.
                                DataGridView1.Item(1, row_cnt).Value = " " & Strings.Left(row(j).ToString, 10)
                            Else
                                DataGridView1.Item(j, row_cnt).Value = " " & row(j).ToString
                            End If
                        Next
                    Next

                    ' This overwrites the record count stored during load with the column count of
                    ' the rewritten file.
                    hdb_ary_rec = ds.Tables(0).Columns.Count
                End Using
            End With
        End Using

        ' These widths rely on the five columns produced by the header written above.
        DataGridView1.Columns(0).Width = 100
        DataGridView1.Columns(1).Width = 80
        DataGridView1.Columns(2).Width = 40
        DataGridView1.Columns(3).Width = 40
        DataGridView1.Columns(4).Width = 50
        '------------------------------------------------------------------
        fp = DataGridView1.Height / DataGridView1.RowTemplate.Height

    End Sub

    Private Sub load_posi_Form()
        '本体
        Dim fileNo As Integer
        Dim fileName As String

        fileName = strPath & "ini\Form9_posi.ini"
        fileNo = FreeFile()
        FileOpen(fileNo, fileName, OpenMode.Input)
        Do Until EOF(fileNo)
            ' Input reads one comma-delimited field, and the saved lines contain no commas, so
            ' each call returns one key=value line.
            Input(fileNo, tmp)

            If InStr(tmp, "Form9_Top=") > 0 Then
                ' A key is found anywhere in the line, and its prefix is removed. If a key appears
                ' twice, its last line wins, and a key that is absent leaves its field unchanged.
                Form9_Top = Replace(tmp, "Form9_Top=", "")
            End If
            If InStr(tmp, "Form9_Left=") > 0 Then
                Form9_Left = Replace(tmp, "Form9_Left=", "")
            End If
            If InStr(tmp, "Form9_Height=") > 0 Then
                Form9_Height = Replace(tmp, "Form9_Height=", "")
            End If
            If InStr(tmp, "Form9_Width=") > 0 Then
                Form9_Width = Replace(tmp, "Form9_Width=", "")
            End If

        Loop
        FileClose(fileNo)

    End Sub

    Private Sub save_posi_Form()
        '本体
        Form9_Top = Me.Top
        Form9_Left = Me.Left
        Form9_Height = Me.Height
        Form9_Width = Me.Width
        Form9_disp_flag = 0

        fileName5 = strPath & "ini\Form9_posi.ini"

        ' The file is overwritten with the four key=value lines in the format load_posi_Form
        ' parses.
        FileOpen(fileNo5, fileName5, OpenMode.Output)
        PrintLine(fileNo5, "Form9_Top=" & Form9_Top)
        PrintLine(fileNo5, "Form9_Left=" & Form9_Left)
        PrintLine(fileNo5, "Form9_Height=" & Form9_Height)
        PrintLine(fileNo5, "Form9_Width=" & Form9_Width)
        FileClose(fileNo5)

    End Sub

    Private Sub DGVClear(ByVal dgv As DataGridView)
        With dgv
            ' The grid is reset only when it has rows. An empty grid is left as it is.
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
                .GridColor = SystemColors.ControlDark
                .Refresh()
            End If
        End With
    End Sub

    Private Sub Form9_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Resize
        'Data
        With DataGridView1
            ' The grid fills the form below a 40-pixel band. For example, a 600x400 form gives a
            ' 570x310 grid.
            .Top = 40
            .Width = Me.Width - 30
            .Height = Me.Height - 90
        End With
    End Sub

    Private Sub BackToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BackToolStripMenuItem.Click
        Form9_Top = Me.Top
        Form9_Left = Me.Left
        save_posi_Form()
        Form9_disp_flag = 0

        ' Hiding instead of closing keeps this instance and its fields for the next display.
        Me.Hide()
    End Sub

    Private Sub MsgToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MsgToolStripMenuItem.Click
        MsgBox(disp_file_name & " ： " & (count_file_rec - 1) & " 件")
    End Sub
End Class
