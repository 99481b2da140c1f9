Imports System.Data.Common
''' <summary>
''' The shared values that the suite's menu program hands each module before it opens a form, and
''' getdataseq, through which the forms read the company's books.
''' </summary>
Public Module modGlobal
    Public sComponentPath As String, sStartupPath As String
    Public sMenudesc As String, sCompName As String, sUserId As String
    Public sAccess As String, sFormpara As String, sBranCode As String
    Public dsnCompType As String = "System.Data.SqlClient", dsnCompStr As String
    ' sDtQuery is how dates are written to the parameter files; CDate reads them back. sdtqueryiso
    ' matches convert(varchar(8),vochdate,112) in the queries.
    Public sDtQuery As String = "yyyy-MM-dd", sdtqueryiso As String = "yyyyMMdd"
    Public mdatefm As Date = Today, mdateto As Date = Today, mcalcdate As Date = Today

    ''' <summary>Runs mQuery on the connection sConnStr of the provider sType and returns its rows.</summary>
    Public Function getdataseq(ByVal sType As String, ByVal sConnStr As String, ByVal mQuery As String) As DataTable
        Dim factory As DbProviderFactory = DbProviderFactories.GetFactory(sType)
        Dim dtResult As New DataTable
        Using conn As DbConnection = factory.CreateConnection()
            conn.ConnectionString = sConnStr
            Dim cmd As DbCommand = conn.CreateCommand()
            cmd.CommandText = mQuery
            Using adapter As DbDataAdapter = factory.CreateDataAdapter()
                adapter.SelectCommand = cmd
                adapter.Fill(dtResult)
            End Using
        End Using
        Return dtResult
    End Function
End Module
