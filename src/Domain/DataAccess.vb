Namespace Cylaza.Mediware.CAS.Domain
    ''' <summary>Runs the store's SQL on the PostgreSQL database of the connection string StoreDb.
    ''' Values go in as the parameters @p0, @p1, ... in the order given.</summary>
    Friend Class DataAccess
        ''' <summary>
        ''' The caller owns the open connection and must dispose it; GetDataTable and every
        ''' IndentBLL writer wrap it in Using.
        ''' </summary>
        Public Shared Function OpenConnection() As NpgsqlConnection
            Dim objCon As New NpgsqlConnection(ConfigurationManager.ConnectionStrings("StoreDb").ConnectionString)
            objCon.Open()
            Return objCon
        End Function

        ''' <summary>
        ''' Values bind by position as p0, p1, and so on, and Nothing becomes DBNull.Value so it is
        ''' sent as SQL NULL. The transaction may be Nothing for a plain read.
        ''' </summary>
        Public Shared Function NewCommand(ByVal objCon As NpgsqlConnection, ByVal objTrans As NpgsqlTransaction, ByVal strSql As String, ByVal ParamArray objValues() As Object) As NpgsqlCommand
            Dim objCmd As New NpgsqlCommand(strSql, objCon, objTrans)
            For nIndex As Integer = 0 To objValues.Length - 1
                objCmd.Parameters.AddWithValue("p" & nIndex, If(objValues(nIndex), DBNull.Value))
            Next
            Return objCmd
        End Function

        ''' <summary>
        ''' Each call opens and closes its own connection with no transaction, so these reads never
        ''' join a writer's transaction.
        ''' </summary>
        Public Shared Function GetDataTable(ByVal strSql As String, ByVal ParamArray objValues() As Object) As DataTable
            Dim dtblData As New DataTable
            Using objCon As NpgsqlConnection = OpenConnection()
                Using objAdapter As New NpgsqlDataAdapter(NewCommand(objCon, Nothing, strSql, objValues))
                    objAdapter.Fill(dtblData)
                End Using
            End Using
            Return dtblData
        End Function
    End Class
End Namespace
