''' <summary>Load the reorder lines of a Stock requisition; the page methods.</summary>
Public Class StockAndPageMethodTests
    <Fact>
    Public Sub StockLoadsItemsAtOrBelowReorderLevelAndSavesThem()
        Dim objClient = Steps.NewEntry("H01", "S02", "S01")
        Dim strDoc As String = objClient("hdnReqDocId")
        ' The post carries only form values and no page script runs, so the visible select and the
        ' hidden type are both set to S.
        objClient("sel_ReqTyle") = "S"
        objClient("hdnReqType") = "S"
        objClient.Post("btnLoadReOrder", bEventTarget:=True)
        ' Loaded lines come back in this fixed order with their quantities, and the same order is
        ' expected when stored.
        Assert.Equal({"I003", "I006", "I004", "I001"}, objClient.Values("hdnMedCode"))
        Assert.Equal({"40", "60", "10", "500"}, objClient.Values("txtReqQty"))
        objClient.Post("SaveButton")
        ' Puts the stored type S in front of the stored lines, so a single comparison checks both
        ' the header type and every line.
        Assert.Equal("S:I003:40:N,I006:60:N,I004:10:N,I001:500:N", CStr(Db.Sql("SELECT src_type FROM store_req WHERE src_code = @p0", strDoc)) & ":" &
                     Steps.StoredLines(CInt(Db.Sql("SELECT src_slno FROM store_req WHERE src_code = @p0", strDoc))))
    End Sub

    <Fact>
    Public Sub StockLinesArePagedByMaxItems()
        ' MaxItems travels through the sign-in's ReturnUrl; four reorder lines at three per page
        ' make two pages.
        Dim objClient = Steps.NewEntry("H01", "S02", "S01", "?MaxItems=3")
        objClient("sel_ReqTyle") = "S"
        objClient("hdnReqType") = "S"
        objClient.Post("btnLoadReOrder", bEventTarget:=True)
        Assert.Equal({"1=1", "2=2"}, objClient.Options("ddlPageNo"))
        Assert.Equal({"I003", "I006", "I004"}, objClient.Values("hdnMedCode"))
        objClient("ddlPageNo") = "2"
        ' Changing the page by postback shows the one remaining line.
        objClient.Post("ddlPageNo", bEventTarget:=True)
        Assert.Equal({"I001"}, objClient.Values("hdnMedCode"))
    End Sub

    <Fact>
    Public Sub ReorderLevelAndPendingReceiptAnswerFromTheData()
        Dim objSaved = Steps.SavedRequisition("H02", "S05", "S04", "I001", "20")
        ' GetReorderLevel answers level|qty for the item at that store; an item with no setting,
        ' as below, gives 0|0.
        Assert.Equal("100|200", ReorderLevel(objSaved.Client, "I001", "S05"))
        Assert.Equal("0|0", ReorderLevel(objSaved.Client, "I005", "S02"))
        ' Marks every issue of S04 and S05 requisitions, so the pending count starts at zero.
        Db.Sql("UPDATE store_issue i SET sis_marked = 'Y' FROM store_req r WHERE r.src_slno = i.src_slno AND r.src_stcode IN ('S04', 'S05')")
        Assert.Equal("0", PendingReceipt(objSaved.Client))
        ' One unmarked issue row for the saved requisition makes the count 1 for S05.
        Db.Sql("INSERT INTO store_issue (src_slno) VALUES (@p0)", objSaved.Slno)
        Assert.Equal("1", PendingReceipt(objSaved.Client))
        ' The count follows the signed-in store, not the storeCode sent: S04 still gets 0.
        Assert.Equal("0", PendingReceipt(SiteClient.SignedIn("H02", "S04")))
    End Sub

    Private Shared Function ReorderLevel(ByVal objClient As SiteClient, ByVal strItem As String, ByVal strStore As String) As String
        Dim objXml = Answer(objClient.CallMethod("GetReorderLevel", "{""itemCode"":""" & strItem & """,""storeCode"":""" & strStore & """}"))
        Return objXml.Descendants("ReorderLevel").Single().Value & "|" & objXml.Descendants("ReorderQty").Single().Value
    End Function

    Private Shared Function PendingReceipt(ByVal objClient As SiteClient) As String
        Return Answer(objClient.CallMethod("GetPendingReceipt", "{""storeCode"":""x""}")).Descendants("Count").Single().Value
    End Function

    Private Shared Function Answer(ByVal strJson As String) As XDocument
        ' The page method wraps its return value in a "d" property; here that string is XML and is
        ' parsed again.
        Return XDocument.Parse(System.Text.Json.JsonDocument.Parse(strJson).RootElement.GetProperty("d").GetString())
    End Function
End Class
