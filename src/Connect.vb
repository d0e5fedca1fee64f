Imports System.Data.SqlClient
Imports Dapper
Namespace Global.TELVILIOConnect
    ''' <summary>
    ''' Runs the DAL's stored procedures and SQL text on ConnectionString, which the calling program sets when it starts.
    ''' </summary>
    Public Class Connect
        ''' <summary>
        ''' Every caller and thread shares this field, and each method builds a fresh connection
        ''' from it on each call, so changing it affects only later calls.
        ''' </summary>
        Public Shared ConnectionString As String

        Public Shared Function [Select](Of T)(ByVal procName As String, ByVal args As DynamicParameters) As List(Of T)
            ' Dapper opens the closed connection, runs procName as a stored procedure, closes the
            ' connection again and buffers the rows into the returned list.
            Return New SqlConnection(ConnectionString).Query(Of T)(procName, args, commandType:=CommandType.StoredProcedure).AsList()
        End Function
        Public Shared Sub Excute(ByVal procName As String, ByVal args As DynamicParameters)
            Call New SqlConnection(ConnectionString).Execute(procName, args, commandType:=CommandType.StoredProcedure)
        End Sub
        ''' <summary>Returns the value of the ReturnValue parameter name.</summary>
        Public Shared Function ExcuteScalar(ByVal procName As String, ByVal args As DynamicParameters, ByVal name As String) As Integer
            ' Output and return values are filled only after the command has run, so Excute must
            ' come first; name must already be in args with ReturnValue direction.
            Excute(procName, args)
            Return args.Get(Of Integer)(name)
        End Function
        Public Shared Function SelectTableSP(ByVal procName As String, ByVal sqlparams() As SqlParameter) As DataTable
            Dim adapter As New SqlDataAdapter(procName, ConnectionString), table As New DataTable
            adapter.SelectCommand.CommandType = CommandType.StoredProcedure
            ' A SqlParameter can belong to only one command, so callers pass new parameters on
            ' each call rather than reusing an array.
            adapter.SelectCommand.Parameters.AddRange(sqlparams)
            adapter.Fill(table)
            Return table
        End Function
        Public Shared Function SelectTable(ByVal sql As String) As DataTable
            Dim table As New DataTable
            Call New SqlDataAdapter(sql, ConnectionString).Fill(table)
            Return table
        End Function
    End Class
End Namespace
