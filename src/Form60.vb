' Edits a three-column table (Old, CFM, New) kept in QSL_Rcvd_Mark.csv under strPath, shown in
' DataGridView1 through a DataTable that disp_csv_sub rebuilds from the file each time. Adding a
' row goes through the file: the CSV is copied to QSL_Rcvd_Mark_.csv with a ",," line appended,
' copied back, and then reloaded. Deleting a row touches only the grid. SAVE backs up the file,
' writes the grid back, sets the edit_QSL_mark flag in LoTW2Thw.ini and reloads. Window geometry
' is read from ini\Form60_posi.ini on load and written on Back or close.
Imports System.IO
Imports System.Text
Imports Microsoft.VisualBasic.FileIO

Public Class Form60
    ''' <summary>
    ''' Geometry values are held as text, because the ini lines are read and written as strings.
    ''' </summary>
    Dim Form60_Top As String
    Dim Form60_Left As String
    Dim Form60_Height As String
    Dim Form60_Width As String

    Private Sub Form60_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Without the ini file, the designer's size and position are kept.
        If File.Exists(strPath & "ini\Form60_posi.ini") Then
            load_posi_Form()
            ' Val turns the stored text back into a number, so "120" read from "Form60_Top=120"
            ' becomes 120.
            Me.Top = Val(Form60_Top)
            Me.Left = Val(Form60_Left)
            Me.Height = Val(Form60_Height)
            Me.Width = Val(Form60_Width)
        End If
        ' disp_csv_sub reads the shared fileName, so it must be set before the call below.
        fileName = strPath & "QSL_Rcvd_Mark.csv"

        ' Hides the blank new-row line, so every grid row matches a CSV data line.
        DataGridView1.AllowUserToAddRows = False
        disp_csv_sub()
    End Sub

    Private Sub load_posi_Form()
        Dim f As String = strPath & "ini\Form60_posi.ini"
        Dim r As New StreamReader(f, System.Text.Encoding.Default)

        ' Each key is matched anywhere in the line. Replace strips the key and leaves the value. A
        ' key that never appears leaves its field unchanged, and a key that appears twice keeps
        ' its last value.
        While (r.Peek <> -1)
            ttmp = r.ReadLine()
            If InStr(ttmp, "Form60_Top=") > 0 Then     'なら trueを返す
                Form60_Top = Replace(ttmp, "Form60_Top=", "")
            End If
            If InStr(ttmp, "Form60_Left=") > 0 Then     'なら true を返す
                Form60_Left = Replace(ttmp, "Form60_Left=", "")
            End If
            If InStr(ttmp, "Form60_Height=") > 0 Then     'なら true を返す
                Form60_Height = Replace(ttmp, "Form60_Height=", "")
            End If
            If InStr(ttmp, "Form60_Width=") > 0 Then     'なら true を返す
                Form60_Width = Replace(ttmp, "Form60_Width=", "")
            End If
        End While
        r.Close()
    End Sub

    Private Sub save_posi_Form()
        ' The integer properties are turned into strings when assigned to the text fields.
        Form60_Top = Me.Top
        Form60_Left = Me.Left
        Form60_Height = Me.Height
        Form60_Width = Me.Width

        fileName5 = strPath & "ini\Form60_posi.ini"
        ' OpenMode.Output overwrites the file. The loader matches by key, so the line order below
        ' does not matter.
        FileOpen(fileNo5, fileName5, OpenMode.Output)
        PrintLine(fileNo5, "Form60_Top=" & Form60_Top)
        PrintLine(fileNo5, "Form60_Left=" & Form60_Left)
        PrintLine(fileNo5, "Form60_Height=" & Form60_Height)
        PrintLine(fileNo5, "Form60_Width=" & Form60_Width)
        FileClose(fileNo5)
    End Sub

    ''' <summary>
    ''' Rebuilds the grid from the file named by fileName. The first CSV line is treated as a header
    ''' and skipped. Each later line becomes a row, and its fields fill columns 0, 1 and 2 in order.
    ''' </summary>
    Private Sub disp_csv_sub()
        Dim col_no As Integer
        DataGridView1.RowHeadersVisible = False
        DataGridView1.RowTemplate.HeaderCell = New dgvRowHeaderCell()
        ' Only the columns that exist before the new table is bound get the custom header cell.
        For i As Integer = 0 To DataGridView1.ColumnCount - 1
            DataGridView1.Columns(i).HeaderCell = New dgvColumnHeaderCell()
        Next i
        Dim style As DataGridViewCellStyle = DataGridView1.ColumnHeadersDefaultCellStyle
        style.Alignment = DataGridViewContentAlignment.MiddleCenter

        Dim table As DataTable = New DataTable()
        ' Column names get a leading space, so the grid headers read " Old", " CFM" and " New",
        ' and CsvFileSave writes them that way.
        Dim name() As String = "Old,CFM,New".Split(",")

        For aa As Integer = 0 To 2
            table.Columns.Add(New DataColumn(" " & name(aa), GetType(String)))
        Next aa
        '///// CSV を読み出して表示
        Using parser As New Microsoft.VisualBasic.FileIO.TextFieldParser(fileName, System.Text.Encoding.Default) 'CSVファイルのパスを入れる

            parser.TextFieldType = Microsoft.VisualBasic.FileIO.FieldType.Delimited 'デリミタのタイプを指定
            parser.SetDelimiters(",") 'デリミタを指定

            Dim fields() As String                   '１行分を格納する配列
            Dim field As String                         '項目一つ分を格納する配列
            ' This first read throws away the header line, so an empty or header-only file gives
            ' an empty table.
            fields = parser.ReadFields()              '１行分を読み込み
            While Not parser.EndOfData    'すべての項目を読み込むまで繰り返し
                '１行分を読み込み、配列に格納
                fields = parser.ReadFields()
                '１行ずつ処理
                col_no = 0
                Dim row As DataRow = table.NewRow()
                For Each field In fields
                    ' Each value gets two leading spaces for display. CsvFileSave trims them off
                    ' again, so "CFM" saved reads back as "  CFM".
                    row(col_no) = "  " & field
                    col_no = col_no + 1
                Next
                table.Rows.Add(row)
            End While
        End Using
        DataGridView1.DataSource = table
        DataGridView1.AutoResizeColumns()
        ' The fixed widths are set after AutoResizeColumns, so they replace its sizing for the
        ' three columns.
        DataGridView1.Columns(0).Width = 40
        DataGridView1.Columns(1).Width = 50
        DataGridView1.Columns(2).Width = 40

        DataGridView1.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter  '見出し文字−＞列＆行の時
    End Sub

    '------------------------------------------------------------
    ''CSVファイルを出力するメソッド
    '------------------------------------------------------------
    Private Sub CsvFileSave(ByVal SaveFileName As String)
        ' Values are written with quote marks removed and spaces trimmed. A value holding a comma
        ' is put in quotes, so it reads back as one field.
        'CSVファイルを作成
        Using objStreamWriter As New StreamWriter(SaveFileName, False, System.Text.Encoding.Default)
            'ヘッダを書き込む処理--------------------------------------------
            Dim strHed As String = ""
            Dim strDelimiter As String = ","
            Dim intColumnsCount As Integer
            Dim intColumnNo As Integer
            Dim strBuff As String = ""
            Dim strRowBuff As String = ""
            With DataGridView1
                'ヘッダーを読込み
                For intColumnNo = 0 To .Columns.Count - 1
                    'ヘッダーを１つずつ取得する
                    strBuff = (.Columns.Item(intColumnNo).HeaderText)
                    '"で囲んでいる時の処理（上記のフォーマットを保存)
                    If strBuff.IndexOf(""""c) > -1 Then strBuff = strBuff.Replace(Chr(34), "")
                    ' Header text is written as it stands, with its leading space. disp_csv_sub
                    ' skips this line on reload, so the spacing has no effect there.
                    If intColumnNo = .Columns.Count - 1 Then
                        strRowBuff = strRowBuff & strHed & .Columns.Item(intColumnNo).HeaderText & strHed
                    Else
                        strRowBuff = strRowBuff & strHed & .Columns.Item(intColumnNo).HeaderText & strDelimiter
                    End If
                Next
                objStreamWriter.WriteLine(strRowBuff)
                'データ行部分の書き込み処理
                DataGridView1.AllowUserToAddRows = False    '行削除する
                '-------------------------------------------------------------
                For intColumnsCount = 0 To .RowCount - 1
                    strRowBuff = ""
                    For intColumnNo = 0 To .Columns.Count - 1
                        ' Rows and columns are walked by index, so each cell goes into the line in
                        ' grid order.
                        strBuff = (.Item(intColumnNo, intColumnsCount).Value.ToString)
                        '"で囲んでいる時の処理（上記のフォーマットを保存)
                        If strBuff.IndexOf(""""c) > -1 Then
                            strBuff = strBuff.Replace(Chr(34), "")
                            strBuff = Trim(strBuff)
                        End If
                        ' Example: a cell holding "  a,b" is trimmed and quoted as "a,b", so it
                        ' reads back as one field.
                        If strBuff.IndexOf(","c) > -1 Then strBuff = Chr(34) & Trim(strBuff) & Chr(34)
                        If intColumnNo = .Columns.Count - 1 Then
                            strBuff = Trim(strBuff)
                            strHed = Trim(strHed)
                            strRowBuff = strRowBuff & strHed & strBuff & strHed
                            ' Trimming after each append drops the display spaces that
                            ' disp_csv_sub added.
                            strRowBuff = Trim(strRowBuff)
                        Else
                            strBuff = Trim(strBuff)
                            strDelimiter = Trim(strDelimiter)
                            strRowBuff = strRowBuff & strHed & strBuff & strDelimiter
                            strRowBuff = Trim(strRowBuff)
                        End If
                    Next
                    strRowBuff = Trim(strRowBuff)
                    objStreamWriter.WriteLine(strRowBuff)
                Next
            End With
        End Using
        MessageBox.Show("現在表示中のデータを " & SaveFileName & " で保存しました。")
    End Sub

    Private Sub SAVEToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SAVEToolStripMenuItem.Click
        ' The backup is made before CsvFileSave overwrites the file, so it holds the contents from
        ' before this save.
        Button8_sub()
        CsvFileSave(strPath & "QSL_Rcvd_Mark.csv")
        ' Form14 asks for the marks to be edited until this is set.
        edit_QSL_mark = "Yes"
        PutIni("QSL_mark", "edit_QSL_mark", edit_QSL_mark, strPath & "LoTW2Thw.ini")
        fileName = strPath & "QSL_Rcvd_Mark.csv"
        ' Reloading puts the display spaces back and shows the file exactly as it was written.
        disp_csv_sub()
    End Sub

    Private Sub Button8_sub()
        ' Writes a trace line to the file opened on fileNo30.
        PrintLine(fileNo30, "         Private Sub Button8_sub()")
        Try
            IO.Directory.CreateDirectory(strPath & login_id_ & "\Backup_QSL_Rcvd_Mark\")
            ' Slashes and colons are removed and the space becomes an underscore. With a
            ' yyyy/MM/dd HH:mm:ss format, the first 13 characters are yyyyMMdd_HHmm.
            buf = CStr(DateTime.Now)
            buf = Replace(buf, "/", "")
            buf = Replace(buf, ":", "")
            buf = Replace(buf, " ", "_")
            buf = Microsoft.VisualBasic.Left(buf, 13)
            buf1 = strPath & "QSL_Rcvd_Mark.csv"
            buf2 = strPath & login_id_ & "\Backup_QSL_Rcvd_Mark\" & "QSL_Rcvd_Mark_" & buf & ".csv"
            ' Overwrite is on, so two saves in the same minute share one backup name and the later
            ' one replaces the earlier.
            File.Copy(buf1, buf2, True)
        Catch ex As Exception
            ' Any failure, such as a missing source CSV, ends the whole application after the
            ' message.
            MessageBox.Show("Form60.vb_Button8_sub()" & vbNewLine & ex.Message)
            Application.Exit()
        End Try
    End Sub

    Private Sub HELPToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HELPToolStripMenuItem.Click
        Dim s(30) As String
        s(0) = "行を追加するには [ 行 追加  ] をボタンクリックする。"
        s(1) = "[ Old ]  欄に置換前の文字列を入力する。"
        s(2) = "[ CFM ]  欄に CFM と入力する。"
        s(3) = "[ New ]  欄に置後換の文字列を入力する。"
        s(4) = ""
        s(5) = ""
        s(6) = "半角の英数字１文字のみの事。"
        s(7) = "半角の "" は使用しないで下さい。"
        s(8) = "修正する時には文字を削除してから入力する事。"
        s(9) = ""
        s(10) = ""
        s(11) = "[ 行削除する ] 時の方法"
        s(12) = ""
        s(13) = "削除したい行をマウスでクリックする。"
        s(14) = "[ 行削除する ] ボタンをクリックする。"
        s(15) = "必要により [ 保存 ] ボタンをクリックして保存する。"
        buf = ""
        ' Joins s(0) to s(15) one per line, then adds s(10) once more at the end.
        For x As Integer = 0 To 15
            buf = buf & s(x) & vbNewLine
        Next
        buf = buf & s(10)
        MessageBox.Show(buf)
    End Sub

    Private Sub AddGYOToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        fileName2 = strPath & "QSL_Rcvd_Mark_.csv"
        FileOpen(fileNo2, fileName2, OpenMode.Output)

        fileName1 = strPath & "QSL_Rcvd_Mark.csv"
        Dim r1 As New StreamReader(fileName1, System.Text.Encoding.Default)
        While (r1.Peek <> -1)
            tmp = r1.ReadLine
            PrintLine(fileNo2, tmp)
        End While
        r1.Close()
        ' ",," parses as three empty fields, which gives one blank row after reload.
        PrintLine(fileNo2, ",,")
        FileClose(fileNo2)

        ' QSL_Rcvd_Mark_.csv -> QSL_Rcvd_Mark.csv
        fileName3 = strPath & "QSL_Rcvd_Mark.csv"
        ' The temporary copy, which now has the extra line, is written back over the main CSV.
        FileOpen(fileNo3, fileName3, OpenMode.Output)

        fileName2 = strPath & "QSL_Rcvd_Mark_.csv"
        Dim r2 As New StreamReader(fileName2, System.Text.Encoding.Default)
        While (r2.Peek <> -1)
            tmp = r2.ReadLine
            PrintLine(fileNo3, tmp)
        End While
        r2.Close()
        FileClose(fileNo3)
        ' The grid is rebuilt from the file, so any edits not yet saved are replaced by the file
        ' contents.
        disp_csv_sub()
        Dim i As Integer
        i = DataGridView1.Rows.Count - 1
        ' The new row is the last one, because the add-row line is hidden. The cursor is put on
        ' its Old cell.
        DataGridView1.CurrentCell = DataGridView1.Item(0, i)
    End Sub

    Private Sub BackToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BackToolStripMenuItem.Click
        ' Geometry is saved before hiding, so the next load restores this position.
        save_posi_Form()
        Hide()
    End Sub

    Private Sub Form60_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        save_posi_Form()
        Hide()
    End Sub

    ''' <summary>
    ''' Does the same as AddGYOToolStripMenuItem_Click: it appends a blank row through the temporary
    ''' file and reloads.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' QSL_Rcvd_Mark.CSV   ->   QSL_Rcvd_Mark_.csv  upしてから
        fileName2 = strPath & "QSL_Rcvd_Mark_.csv"
        FileOpen(fileNo2, fileName2, OpenMode.Output)

        fileName1 = strPath & "QSL_Rcvd_Mark.csv"
        Dim r1 As New StreamReader(fileName1, System.Text.Encoding.Default)
        While (r1.Peek <> -1)
            tmp = r1.ReadLine
            PrintLine(fileNo2, tmp)
        End While
        r1.Close()
        ' The blank line is appended after every existing line has been copied.
        PrintLine(fileNo2, ",,")
        FileClose(fileNo2)

        ' QSL_Rcvd_Mark_.csv -> QSL_Rcvd_Mark.csv
        fileName3 = strPath & "QSL_Rcvd_Mark.csv"
        ' Output mode clears the main CSV before the temporary copy is read back into it.
        FileOpen(fileNo3, fileName3, OpenMode.Output)

        fileName2 = strPath & "QSL_Rcvd_Mark_.csv"
        Dim r2 As New StreamReader(fileName2, System.Text.Encoding.Default)
        While (r2.Peek <> -1)
            tmp = r2.ReadLine
            PrintLine(fileNo3, tmp)
        End While
        r2.Close()
        FileClose(fileNo3)
        disp_csv_sub()
        Dim i As Integer
        i = DataGridView1.Rows.Count - 1
        ' Rows.Count - 1 is the blank row just added, so editing starts in its Old cell.
        DataGridView1.CurrentCell = DataGridView1.Item(0, i)
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        If DataGridView1.CurrentCell IsNot Nothing Then
            ' Only the grid row is removed. The CSV file stays the same until SAVE writes the grid
            ' back.
            DataGridView1.Rows.RemoveAt(DataGridView1.CurrentCell.RowIndex)
        End If
    End Sub

    Private Sub Form60_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        With DataGridView1
            .Top = 75
            ' The grid starts 75 pixels down and keeps a 130-pixel margin, so a form 600 high
            ' gives a grid 470 high.
            .Height = Me.Height - 130
        End With
    End Sub
End Class
