''' <summary>Drives the running site as a browser does: signs in through the stand-in, keeps the session cookie,
''' and posts back every field of the form it was last given.</summary>
Public Class SiteClient
    Public Shared ReadOnly BaseUrl As String = If(Environment.GetEnvironmentVariable("SITE_URL"), "http://127.0.0.1:8085")
    Public Const PagePath As String = "/src/PharmacyStore/StoreToStoreRequisition.aspx"

    Private ReadOnly _client As New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer()})
    Public Property Url As String
    Public Property Html As String
    Public ReadOnly Fields As New Dictionary(Of String, String)

    Public Shared Function SignedIn(ByVal strHoCode As String, ByVal strStore As String, Optional ByVal strQuery As String = "") As SiteClient
        Dim objClient As New SiteClient()
        objClient.GetPage("/stubs/Login.aspx?ReturnUrl=" & Uri.EscapeDataString(PagePath & strQuery))
        objClient("txtUserCode") = "U" & strStore
        objClient("txtUserName") = "USER OF " & strStore
        objClient("txtHoCode") = strHoCode
        objClient("txtStoreCounter") = strStore
        objClient.Post("btnLogin")
        Return objClient
    End Function

    Public Sub GetPage(ByVal strPath As String)
        Load(_client.GetAsync(BaseUrl & strPath).Result)
    End Sub

    ''' <summary>Posts the form back; strButton is a submit button, an image button or, with bEventTarget, the __EVENTTARGET.</summary>
    Public Sub Post(Optional ByVal strButton As String = Nothing, Optional ByVal bEventTarget As Boolean = False)
        Dim lstData As New List(Of KeyValuePair(Of String, String))(Fields)
        If bEventTarget Then
            lstData.RemoveAll(Function(kv) kv.Key = "__EVENTTARGET")
            lstData.Add(New KeyValuePair(Of String, String)("__EVENTTARGET", If(Names(strButton).Count = 0, strButton, Name(strButton))))
        ElseIf strButton IsNot Nothing Then
            Dim strName As String = Name(strButton)
            If Regex.IsMatch(Html, "<input[^>]*type=""image""[^>]*name=""" & Regex.Escape(strName) & """|<input[^>]*name=""" & Regex.Escape(strName) & """[^>]*type=""image""") Then
                lstData.Add(New KeyValuePair(Of String, String)(strName & ".x", "5"))
                lstData.Add(New KeyValuePair(Of String, String)(strName & ".y", "5"))
            Else
                lstData.Add(New KeyValuePair(Of String, String)(strName, "x"))
            End If
        End If
        Load(_client.PostAsync(Url, New FormUrlEncodedContent(lstData)).Result)
    End Sub

    ''' <summary>What a GET of the path answers, as text.</summary>
    Public Function GetText(ByVal strPath As String) As String
        Return _client.GetStringAsync(BaseUrl & strPath).Result
    End Function

    ''' <summary>A page method of the page, with its JSON body; returns the JSON answer.</summary>
    Public Function CallMethod(ByVal strMethod As String, ByVal strJson As String) As String
        Dim objContent As New StringContent(strJson, System.Text.Encoding.UTF8, "application/json")
        Return _client.PostAsync(BaseUrl & PagePath & "/" & strMethod, objContent).Result.Content.ReadAsStringAsync().Result
    End Function

    ''' <summary>The full name of the one form field, or button, whose name is strName or ends in $strName.</summary>
    Public Function Name(ByVal strName As String) As String
        Dim lstNames = Names(strName)
        Assert.True(lstNames.Count = 1, "expected one field " & strName & ", found " & lstNames.Count)
        Return lstNames(0)
    End Function

    ''' <summary>The full names of the fields or buttons whose name is strName or ends in $strName, in page order.</summary>
    Public Function Names(ByVal strName As String) As List(Of String)
        Return Regex.Matches(Html, "name=""([^""]+)""").Select(Function(m) WebUtility.HtmlDecode(m.Groups(1).Value)).Distinct().
            Where(Function(n) n = strName OrElse n.EndsWith("$" & strName)).ToList()
    End Function

    ''' <summary>The values of the fields whose name ends in $strName, in page order: a column of the grid.</summary>
    Public Function Values(ByVal strName As String) As List(Of String)
        Return Names(strName).Where(Function(n) Fields.ContainsKey(n)).Select(Function(n) Fields(n)).ToList()
    End Function

    Default Public Property Field(ByVal strName As String) As String
        Get
            Return Fields(Name(strName))
        End Get
        Set(ByVal value As String)
            Fields(Name(strName)) = value
        End Set
    End Property

    ''' <summary>The inner text of the element with this id (or id suffix), tags left out.</summary>
    Public Function Text(ByVal strId As String) As String
        Dim objMatch As Match = Regex.Match(Html, "<(\w+)[^>]*id=""(?:[^""]*_)?" & strId & """[^>]*>(.*?)</\1>", RegexOptions.Singleline)
        Return WebUtility.HtmlDecode(Regex.Replace(objMatch.Groups(2).Value, "<[^>]+>", "")).Trim()
    End Function

    ''' <summary>The options of a select, as value and text.</summary>
    Public Function Options(ByVal strName As String) As List(Of String)
        Dim objSelect As Match = Regex.Match(Html, "<select[^>]*name=""" & Regex.Escape(Name(strName)) & """.*?</select>", RegexOptions.Singleline)
        Return Regex.Matches(objSelect.Value, "<option[^>]*value=""([^""]*)""[^>]*>([^<]*)</option>").
            Select(Function(m) m.Groups(1).Value & "=" & WebUtility.HtmlDecode(m.Groups(2).Value)).ToList()
    End Function

    Private Sub Load(ByVal objResponse As HttpResponseMessage)
        Url = objResponse.RequestMessage.RequestUri.ToString()
        Html = objResponse.Content.ReadAsStringAsync().Result
        Assert.True(objResponse.IsSuccessStatusCode, CInt(objResponse.StatusCode) & " " & Html)
        Dim strForm As String = Regex.Match(Html, "<form.*</form>", RegexOptions.Singleline).Value
        Fields.Clear()
        For Each objInput As Match In Regex.Matches(strForm, "<input[^>]*>")
            Dim strType As String = Attribute(objInput.Value, "type")
            If strType Is Nothing OrElse Array.IndexOf({"submit", "button", "image"}, strType.ToLower()) >= 0 OrElse
                Regex.IsMatch(objInput.Value, "\sdisabled=") OrElse Attribute(objInput.Value, "name") Is Nothing Then Continue For
            Fields(Attribute(objInput.Value, "name")) = If(Attribute(objInput.Value, "value"), "")
        Next
        For Each objArea As Match In Regex.Matches(strForm, "<textarea[^>]*name=""([^""]+)""[^>]*>(.*?)</textarea>", RegexOptions.Singleline)
            Fields(WebUtility.HtmlDecode(objArea.Groups(1).Value)) = WebUtility.HtmlDecode(objArea.Groups(2).Value).TrimStart(ControlChars.Cr, ControlChars.Lf)
        Next
        For Each objSelect As Match In Regex.Matches(strForm, "<select([^>]*)>(.*?)</select>", RegexOptions.Singleline)
            If Regex.IsMatch(objSelect.Groups(1).Value, "\sdisabled=") Then Continue For
            Dim colOptions = Regex.Matches(objSelect.Groups(2).Value, "<option[^>]*>")
            Dim objChosen = colOptions.FirstOrDefault(Function(o) o.Value.Contains("selected=")), objFirst = colOptions.FirstOrDefault()
            If objChosen Is Nothing Then objChosen = objFirst
            If objChosen IsNot Nothing Then Fields(Attribute("<x" & objSelect.Groups(1).Value & ">", "name")) = Attribute(objChosen.Value, "value")
        Next
    End Sub

    Private Shared Function Attribute(ByVal strTag As String, ByVal strName As String) As String
        Dim objMatch As Match = Regex.Match(strTag, "\s" & strName & "=""([^""]*)""")
        Return If(objMatch.Success, WebUtility.HtmlDecode(objMatch.Groups(1).Value), Nothing)
    End Function
End Class
