''' <summary>
''' Keeps one shared SqlConnection, built from the ERP connection string, that ConnSQL opens on
''' demand and that ExecSQLFile and GetDA reuse. Those two report failure by returning False or
''' Nothing and leave the reason in the shared ErrMsg, so callers should check the result before
''' reading ErrMsg. A read goes through GetDA, then GetDSWithDA to fill a named table, then
''' BindDataGrid with that same name.
''' </summary>
Public Class clsCN
    Public Shared ErrMsg As String
    Shared cn As New SqlClient.SqlConnection(Configuration.ConfigurationManager.ConnectionStrings("ERP").ConnectionString)

    '程序唯一的连接，未打开时打开；打不开时 ErrMsg 记下原因
    Public Shared Function ConnSQL() As SqlClient.SqlConnection
        Try
            If cn.State <> ConnectionState.Open Then cn.Open()
        Catch ex As Exception
            ErrMsg = ex.Message
        End Try
        Return cn
    End Function

    Public Shared Function ExecSQLFile(ByVal path As String) As Boolean
        If ConnSQL().State <> ConnectionState.Open Then Return False
        Try
            Dim cmd As New SqlClient.SqlCommand(IO.File.ReadAllText(path), cn)
            cmd.ExecuteNonQuery()
            Return True
        Catch ex As Exception
            ErrMsg = ex.Message
            Return False
        End Try
    End Function

    Public Shared Function GetDA(ByVal SQL As String, ByVal tableName As String) As SqlClient.SqlDataAdapter
        If ConnSQL().State <> ConnectionState.Open Then Return Nothing
        Return New SqlClient.SqlDataAdapter(SQL, cn)
    End Function

    Public Shared Function GetDSWithDA(ByVal da As SqlClient.SqlDataAdapter, ByVal tableName As String) As DataSet
        Dim DS As New DataSet
        ' No error handling here, so a failing query throws straight to the caller.
        da.Fill(DS, tableName)
        Return DS
    End Function

    Public Shared Sub BindDataGrid(ByVal DG As DataGrid, ByVal DS As DataSet, ByVal tableName As String)
        DG.SetDataBinding(DS, tableName)
    End Sub
End Class
