
''' <summary>The functions that every page of the store shares.</summary>
Public Class GenFunction

    ''' <summary>Registers a script with the page's ScriptManager, so that it runs after a full or a partial postback:
    ''' as a startup script when bStartup is True, else as a script block.</summary>
    Public Sub RunScript(ByVal objPage As Page, ByVal strScript As String, ByVal bStartup As Boolean)
        Dim strKey As String = Guid.NewGuid().ToString("N")
        If bStartup Then
            ScriptManager.RegisterStartupScript(objPage, objPage.GetType(), strKey, strScript, True)
        Else
            ScriptManager.RegisterClientScriptBlock(objPage, objPage.GetType(), strKey, strScript, True)
        End If
    End Sub

    ''' <summary>Appends the message and the exception to the log file that the setting LogFile names.</summary>
    Public Sub AddToLogFile(ByVal strMessage As String, ByVal ex As Exception, ByVal strModule As String, ByVal strUser As String)
        Try
            Dim strPath As String = HostingEnvironment.MapPath(ConfigurationManager.AppSettings("LogFile"))
            Directory.CreateDirectory(Path.GetDirectoryName(strPath))
            File.AppendAllText(strPath, DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture) & " " &
                               strModule & " " & strUser & " " & strMessage & Environment.NewLine &
                               If(ex Is Nothing, "", ex.ToString() & Environment.NewLine))
        Catch
        End Try
    End Sub

    ''' <summary>Sends a visitor who has not signed in to the sign-in page, which brings him back here.</summary>
    Public Sub CheckSession()
        Dim objContext As HttpContext = HttpContext.Current
        If objContext.Session Is Nothing OrElse objContext.Session("UserCode") Is Nothing Then
            objContext.Response.Redirect(VirtualPathUtility.ToAbsolute(ConfigurationManager.AppSettings("LoginPage")) &
                                         "?ReturnUrl=" & HttpUtility.UrlEncode(objContext.Request.RawUrl))
        End If
    End Sub

    Public Function GetDateString(ByVal objDate As Object, ByVal strFormat As String) As String
        If objDate Is Nothing OrElse IsDBNull(objDate) Then Return ""
        Return CDate(objDate).ToString(strFormat, CultureInfo.InvariantCulture)
    End Function

    Public Function ConvertToDate(ByVal strDate As String, ByRef objDate As Date, ByVal strFormat As String) As Boolean
        Return Date.TryParseExact(strDate, strFormat, CultureInfo.InvariantCulture, DateTimeStyles.None, objDate)
    End Function
End Class
