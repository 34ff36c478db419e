''' <summary>Save a new requisition.</summary>
Public Class SaveTests
    <Fact>
    Public Sub SavedRequisitionIsStoredAndPageTakesNextDocNumber()
        Dim objClient = Steps.NewEntry("H01", "S02", "S01")
        ' The doc number is read before saving, because after the save the page shows the next
        ' one.
        Dim strDoc As String = objClient("hdnReqDocId")
        objClient("Sel_Priority") = "H"
        Steps.AddLine(objClient, "I001", "5")
        Steps.AddLine(objClient, "I003", "2")
        objClient.Post("SaveButton")
        Assert.Contains("ShowError('Info','Data Saved Successfully ')", objClient.Html)
        Dim nSlno As Integer = CInt(Db.Sql("SELECT src_slno FROM store_req WHERE src_code = @p0 AND src_stcode = 'S02'", strDoc))
        ' The header fields are joined with '|'; the type is P because the type select was left at
        ' its default, and the cancel and close flags start as N.
        Assert.Equal("P|H|S|S01|H01|USER OF S02|US02|N|N", CStr(Db.Sql("SELECT concat_ws('|', src_type, src_priority, src_reqto, src_tostcode, src_destmhcode, src_reqby, src_usercode, src_cancel, src_close) FROM store_req WHERE src_slno = @p0", nSlno)))
        Assert.Equal("I001:5:N,I003:2:N", Steps.StoredLines(nSlno))
        ' After the save the page resets for a new entry: the next doc number, an empty grid, and
        ' a print button that carries the new slno in either attribute order.
        Assert.Equal((CInt(strDoc) + 1).ToString("000000"), objClient.Text("div_lblDocId"))
        Assert.Empty(objClient.Values("hdnMedCode"))
        Assert.Equal("Print", objClient("hdnActionState"))
        Assert.Matches("id=""btnPrint""[^>]*data-code=""" & nSlno & """|data-code=""" & nSlno & """[^>]*id=""btnPrint""", objClient.Html)
    End Sub

    <Fact>
    Public Sub SaveRefusesWithoutLinesOrWithQtyZero()
        Dim objClient = Steps.NewEntry("H01", "S02", "S01")
        Dim strDoc As String = objClient("hdnReqDocId")
        objClient.Post("SaveButton")
        Assert.Contains("ShowError('Warning','Please add any item')", objClient.Html)
        Steps.AddLine(objClient, "I001", "5")
        ' With one line, txtReqQty names exactly one grid field, and setting it to zero triggers
        ' the quantity check.
        objClient("txtReqQty") = "0"
        objClient.Post("SaveButton")
        Assert.Contains("ShowError('Warning','Qty Should be greater than Zero')", objClient.Html)
        ' Deleting the only line brings back the empty-grid warning.
        objClient.Post(objClient.Names("DietListingimgDelete")(0))
        objClient.Post("SaveButton")
        Assert.Contains("ShowError('Warning','Please add any item')", objClient.Html)
        ' count(*) returns a bigint, hence 0L; none of the three refused saves stored a row.
        Assert.Equal(0L, Db.Sql("SELECT count(*) FROM store_req WHERE src_code = @p0", strDoc))
    End Sub
End Class
