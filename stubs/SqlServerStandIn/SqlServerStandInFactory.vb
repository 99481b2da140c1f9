' STAND-IN: the company's SQL Server is not on these machines. This ADO.NET provider keeps the books
' in a SQLite file (Mono.Data.Sqlite) and lets the SQLite engine run the module's T-SQL unchanged,
' but for the two forms that SQLite lacks, which its data adapter rewrites just before it fills.
' Register it under <system.data><DbProviderFactories> and name its invariant name in dsnCompType.
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Public NotInheritable Class SqlServerStandInFactory
    Inherits DbProviderFactory

    Public Shared ReadOnly Instance As New SqlServerStandInFactory()

    Public Overrides Function CreateConnection() As DbConnection
        Return New SqliteConnection()
    End Function

    Public Overrides Function CreateDataAdapter() As DbDataAdapter
        Return New StandInDataAdapter()
    End Function

    ''' <summary>T-SQL's isnull( becomes ifnull(, and convert(varchar(n),X,112) becomes the first
    ''' n characters of X as yyyymmdd.</summary>
    Private Shared Function ToSqlite(ByVal tsql As String) As String
        Dim sql As String = Regex.Replace(tsql, "\bisnull\(", "ifnull(", RegexOptions.IgnoreCase)
        Return Regex.Replace(sql, "\bconvert\(\s*varchar\((\d+)\)\s*,\s*([^,()]+?)\s*,\s*112\s*\)",
                             "substr(strftime('%Y%m%d',$2),1,$1)", RegexOptions.IgnoreCase)
    End Function

    Private NotInheritable Class StandInDataAdapter
        Inherits DbDataAdapter

        Protected Overrides Function Fill(ByVal dataTables() As DataTable, ByVal startRecord As Integer, ByVal maxRecords As Integer,
                                          ByVal command As IDbCommand, ByVal behavior As CommandBehavior) As Integer
            command.CommandText = ToSqlite(command.CommandText)
            Return MyBase.Fill(dataTables, startRecord, maxRecords, command, behavior)
        End Function

        ' SQLite types each value on its own, so a sum can be an integer on one row and a real on
        ' the next. Untyped columns keep each value as it comes, where a column typed by the first
        ' row would round the reals that follow.
        Protected Overrides Function Fill(ByVal dataTables() As DataTable, ByVal dataReader As IDataReader,
                                          ByVal startRecord As Integer, ByVal maxRecords As Integer) As Integer
            For i As Integer = 0 To dataReader.FieldCount - 1
                If Not dataTables(0).Columns.Contains(dataReader.GetName(i)) Then
                    dataTables(0).Columns.Add(dataReader.GetName(i), GetType(Object))
                End If
            Next
            Return MyBase.Fill(dataTables, dataReader, startRecord, maxRecords)
        End Function
    End Class
End Class
