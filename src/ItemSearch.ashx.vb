''' <summary>Answers the entry row's search as you type with JSON: the categories (type C), or the items (type I) of a
''' category (cat, or all), whose name or alias holds term, each item with its quantity on hand in the signed-in store.</summary>
Public Class ItemSearch
    Implements IHttpHandler, System.Web.SessionState.IReadOnlySessionState

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        Dim lstResult As New List(Of Dictionary(Of String, Object))
        Try
            Dim dtblSearch As DataTable = New Cylaza.Mediware.CAS.Domain.PharmacyStoreBLL().GetItemSearchList(context.Request("type"), context.Request("term"),
                                                                                                              If(context.Request("cat"), ""), context.Session("StoreCounter"))
            For Each dr As DataRow In dtblSearch.Rows
                lstResult.Add(dtblSearch.Columns.Cast(Of DataColumn).ToDictionary(Function(c) c.ColumnName, Function(c) dr(c)))
            Next
        Catch exp As Exception
            Dim objGenFun As New GenFunction
            objGenFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & exp.Message & " Exception Path : " & context.Request.RawUrl, exp, "", "")
        End Try
        context.Response.ContentType = "application/json"
        context.Response.Write(New System.Web.Script.Serialization.JavaScriptSerializer().Serialize(lstResult))
    End Sub

    Public ReadOnly Property IsReusable As Boolean Implements IHttpHandler.IsReusable
        Get
            Return True
        End Get
    End Property
End Class
