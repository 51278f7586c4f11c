''' <summary>
''' Stand-in for Jet's text driver (Microsoft.Jet.OLEDB.4.0, "Text;HDR=YES;IMEX=1;FMT=Delimited"),
''' which Mono's System.Data.OleDb lacks. It is compiled only where the build is not on Windows:
''' the classes in the root namespace are bound before the imported System.Data.OleDb ones
''' (Form6-9), those in OleDb by Form12's "OleDb." prefix.
''' </summary>
Namespace OleDb

    Public Class OleDbConnection
        Implements IDisposable
        Public Property ConnectionString As String

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class OleDbDataAdapter
        Implements IDisposable
        Private ReadOnly selectText As String
        Private ReadOnly connection As OleDbConnection

        Public Sub New(ByVal selectCommandText As String, ByVal selectConnection As OleDbConnection)
            selectText = selectCommandText
            connection = selectConnection
        End Sub

        ''' <summary>
        ''' Data Source names the folder and FROM the file in it; the first line gives the column
        ''' names, the fields are comma separated and every value is text. One table of the rows.
        ''' </summary>
        Public Function Fill(ByVal dataSet As DataSet) As Integer
            Dim folder As String = Text.RegularExpressions.Regex.Match(connection.ConnectionString, "Data Source=([^;]*)").Groups(1).Value
            Dim file As String = Text.RegularExpressions.Regex.Match(selectText, "FROM\s+(\S+)", Text.RegularExpressions.RegexOptions.IgnoreCase).Groups(1).Value
            Dim table As DataTable = dataSet.Tables.Add()
            Using parser As New FileIO.TextFieldParser(Replace(folder.TrimEnd("\"c, "/"c) & "/" & file, "\", "/"), Text.Encoding.Default)
                parser.SetDelimiters(",")
                For Each name As String In parser.ReadFields()
                    table.Columns.Add(name, GetType(String))
                Next
                While Not parser.EndOfData
                    Dim fields() As String = parser.ReadFields()
                    table.Rows.Add(fields.Take(table.Columns.Count).ToArray())
                End While
            End Using
            Return table.Rows.Count
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

End Namespace

Public Class OleDbConnection
    Inherits OleDb.OleDbConnection
End Class

Public Class OleDbDataAdapter
    Inherits OleDb.OleDbDataAdapter

    Public Sub New(ByVal selectCommandText As String, ByVal selectConnection As OleDb.OleDbConnection)
        MyBase.New(selectCommandText, selectConnection)
    End Sub
End Class
