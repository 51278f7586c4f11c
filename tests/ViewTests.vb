''' <summary>
''' The result views, opened from Form14's 表示 menu on the files its analysis and match wrote.
''' </summary>
Public Class ViewTests
    Inherits FolderTests

    ''' <summary>
    ''' The data lines of the file in all_hdb are turned round first, so that a sort shows.
    ''' </summary>
    Private Function Open_view(Of T As Form)(ByVal menu As Func(Of Form14, ToolStripMenuItem), Optional ByVal file_name As String = Nothing) As T
        ' The return value is ignored; the files are reached through strPath.
        NewLog()
        With_Form14(Sub(f)
                        ' Both clicks run before any file is reversed, so the reversal acts on
                        ' what they wrote.
                        f.Button2.PerformClick()
                        f.Button6.PerformClick()
                        If file_name IsNot Nothing Then
                            Dim lines() As String = File.ReadAllLines(strPath & "all_hdb\" & file_name)
                            ' Take(1) keeps the header, so header,A,B,C becomes header,C,B,A, and
                            ' the view's first row is the former last one.
                            File.WriteAllLines(strPath & "all_hdb\" & file_name, lines.Take(1).Concat(lines.Skip(1).Reverse()))
                        End If
                        menu(f).PerformClick()
                    End Sub)
        ' Single throws unless exactly one form of type T is open, so a form left open by an
        ' earlier test breaks this.
        Return Application.OpenForms.OfType(Of T).Single()
    End Function

    Private Function Column(ByVal g As DataGridView, ByVal c As Integer) As String()
        ' Skips the placeholder row that a grid adds when users may add rows.
        Return g.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) CStr(r.Cells(c).Value)).ToArray()
    End Function

    <Fact>
    Sub Lotwreport_view_shows_and_sorts_by_band()
        Dim f As Form6 = Open_view(Of Form6)(Function(x) x.LotwreportcsvToolStripMenuItem)
        ' Cells keep a leading space, except the time column, as the next line shows.
        Assert.Equal({" JA1AAA", " JA2BBB", " JA3CCC", " JA4DDD", " K1EEE"}, Column(f.DataGridView1, 0))
        Assert.Equal({" 2024/01/05", "12:30U", " 20M", " FT8"}, {1, 2, 3, 4}.Select(Function(c) CStr(f.DataGridView1.Item(c, 0).Value)))
        f.BandToolStripMenuItem.PerformClick()
        ' Sorting by band puts " 15M" ahead of " 20M" and " 40M".
        Assert.Equal(" 15M", f.DataGridView1.Item(3, 0).Value)
        Assert.EndsWith("lotwreport.csv ： 4 件", f.Text)
        f.BackToolStripMenuItem.PerformClick()
        ' The Back menu writes the window position to this file.
        Assert.True(File.Exists(strPath & "ini\Form6_posi.ini"))
        f.Close()
    End Sub

    <Fact>
    Sub Match_OK_view_shows_and_sorts_by_callsign()
        Dim f As Form7 = Open_view(Of Form7)(Function(x) x.MatchOKhdbcsvToolStripMenuItem, "Match_OK_hdb.csv")
        ' The reversed order shows that the view lists file order before any sort.
        Assert.Equal({" 000007", " 000006"}, Column(f.DataGridView1, 0))
        Assert.Equal({"No", "Callsign", "Date", "Time", "Band", "Mode", "QSL", "CFM", "New"}, f.DataGridView1.Columns.Cast(Of DataGridViewColumn).Select(Function(c) c.HeaderText))
        Assert.Equal(" J L", f.DataGridView1.Item(8, 1).Value)
        f.CallsignToolStripMenuItem.PerformClick()
        ' The callsign sort brings JA1AAA back to the top.
        Assert.Equal(" JA1AAA", f.DataGridView1.Item(1, 0).Value)
        f.Close()
    End Sub

    <Fact>
    Sub Match_NG_view_shows_and_sorts_by_date()
        Dim f As Form8 = Open_view(Of Form8)(Function(x) x.MatchNGlotwcsvToolStripMenuItem, "Match_NG_lotw.csv")
        ' Reversed file order, before sorting.
        Assert.Equal({" K1EEE", " JA4DDD", " JA3CCC"}, Column(f.DataGridView1, 0))
        f.DateToolStripMenuItem.PerformClick()
        Assert.Equal({" 2024/01/06", " 2024/01/06", " 2024/01/07"}, Column(f.DataGridView1, 1))
        ' After the date sort, the third row is K1EEE of 2024/01/07 at 03:00U.
        Assert.Equal("03:00U", f.DataGridView1.Item(2, 2).Value)
        f.Close()
    End Sub

    <Fact>
    Sub Need_update_view_shows_and_sorts_by_number()
        Dim f As Form12 = Open_view(Of Form12)(Function(x) x.NeedupdatehdbcsvToolStripMenuItem, "need_update_hdb.csv")
        Assert.Equal(" JA2BBB", f.DataGridView1.Item(1, 0).Value)
        ' The _0 copy gets its own header line and the data lines only.
        Dim copy() As String = File.ReadAllLines(strPath & "all_hdb\need_update_hdb_0.csv")
        ' Three lines: the header and the two data lines, still in reversed order, so 000007 comes
        ' first.
        Assert.Equal(3, copy.Length)
        Assert.StartsWith(" 000007,", copy(1))
        f.NoToolStripMenuItem.PerformClick()
        ' Sorting by number restores 000006 before 000007.
        Assert.Equal({" 000006", " 000007"}, Column(f.DataGridView1, 0))
        Assert.Equal({" CFM", " CFM"}, Column(f.DataGridView1, 7))
        ' The New column is set to 40 pixels wide.
        Assert.Equal(40, f.DataGridView1.Columns(8).Width)
        f.Close()
    End Sub
End Class
