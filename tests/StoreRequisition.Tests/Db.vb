''' <summary>SQL on the site's database, with the connection string of its web.config, for states that other screens make.</summary>
Public Module Db
    Private ReadOnly _connection As String = FindConnection()

    Private Function FindConnection() As String
        Dim objDir As New IO.DirectoryInfo(AppContext.BaseDirectory)
        While Not IO.File.Exists(IO.Path.Combine(objDir.FullName, "web.config"))
            objDir = objDir.Parent
        End While
        Return XDocument.Load(IO.Path.Combine(objDir.FullName, "web.config")).Descendants("add").
            First(Function(e) CStr(e.Attribute("name")) = "StoreDb").Attribute("connectionString").Value
    End Function

    ''' <summary>Runs the SQL with the values as @p0, @p1, ...; returns the first column of the first row, if any.</summary>
    Public Function Sql(ByVal strSql As String, ParamArray objValues() As Object) As Object
        Using objCon As New NpgsqlConnection(_connection)
            objCon.Open()
            Using objCmd As New NpgsqlCommand(strSql, objCon)
                For nIndex As Integer = 0 To objValues.Length - 1
                    objCmd.Parameters.AddWithValue("p" & nIndex, objValues(nIndex))
                Next
                Return objCmd.ExecuteScalar()
            End Using
        End Using
    End Function
End Module
