''' <summary>Open and update a previous requisition; cancel one.</summary>
Public Class EditCancelTests
    <Fact>
    Public Sub UpdateStoresChangedAddedAndDeletedLines()
        ' The test starts from a stored requisition whose lines are I001 with qty 5 and I003 with
        ' qty 2.
        Dim objSaved = Steps.SavedRequisition("H01", "S01", "S02", "I001", "5", "I003", "2")
        Dim objClient = objSaved.Client
        Steps.FindPrevious(objClient, objSaved.Doc)
        ' Editing from the list loads the stored lines into the grid, with their quantities in
        ' hdnPQty.
        objClient.Post(objClient.Names("ListingimgEdit")(0))
        Assert.Equal(objSaved.Doc, objClient.Text("div_lblDocId"))
        Assert.Equal({"I001", "I003"}, objClient.Values("hdnMedCode"))
        Assert.Equal({"5", "2"}, objClient.Values("hdnPQty"))
        ' The first line's qty changes, a line is added and the second is deleted, so one save
        ' must update, insert and cancel.
        objClient.Fields(objClient.Names("txtReqQty")(0)) = "8"
        Steps.AddLine(objClient, "I004", "3")
        objClient.Post(objClient.Names("DietListingimgDelete")(1))
        Assert.Equal({"I001", "I004"}, objClient.Values("hdnMedCode"))
        objClient.Post("SaveButton")
        Assert.Contains("ShowError('Info','Data Updated Successfully ')", objClient.Html)
        ' Lines read as item:qty:flag. I003 stays stored but flagged C instead of being removed,
        ' and I004 is appended as new.
        Assert.Equal("I001:8:N,I003:2:C,I004:3:N", Steps.StoredLines(objSaved.Slno))
    End Sub

    <Fact>
    Public Sub ClosedOrSuppliedRequisitionOpensLocked()
        Dim objClosed = Steps.SavedRequisition("H01", "S01", "S02", "I001", "5")
        Dim objSupplied = Steps.SavedRequisition("H01", "S01", "S02", "I003", "2", "I006", "1")
        Steps.FindPrevious(objClosed.Client, objClosed.Doc)
        objClosed.Client.Post(objClosed.Client.Names("ListingimgEdit")(0))
        ' Closing the request behind the open page means the next add must be refused by the
        ' authentication check, leaving the grid unchanged.
        Db.Sql("UPDATE store_req SET src_close = 'Y' WHERE src_slno = @p0", objClosed.Slno)
        Steps.AddLine(objClosed.Client, "I003", "2")
        Assert.Contains("ShowError('Warning','Cannot Edit Entry, Check Authentication Status')", objClosed.Client.Html)
        Assert.Equal({"I001"}, objClosed.Client.Values("hdnMedCode"))
        ' A supplied quantity on a single line is enough to lock the second requisition.
        Db.Sql("UPDATE store_req_item SET srn_supqty = 1 WHERE src_slno = @p0 AND it_code = 'I006'", objSupplied.Slno)
        For Each objSaved In {objClosed, objSupplied}
            Dim objClient = objSaved.Client
            Steps.FindPrevious(objClient, objSaved.Doc)
            objClient.Post(objClient.Names("ListingimgEdit")(0))
            Assert.Equal(objSaved.Doc, objClient.Text("div_lblDocId"))
            ' A locked entry shows no line edit buttons and a disabled save button, whichever of
            ' the two causes locked it.
            Assert.Empty(objClient.Names("DietListingimgEdit"))
            Assert.Matches("<input[^>]*name=""SaveButton""[^>]*disabled=", objClient.Html)
        Next
        ' Only the closed requisition carries the Request Closed label.
        Assert.Contains("Request Closed", objClosed.Client.Html)
    End Sub

    <Fact>
    Public Sub CancelAfterConfirmationAndRefusedOnceIssued()
        Dim objSaved = Steps.SavedRequisition("H01", "S01", "S03", "I005", "10")
        Dim objIssued = Steps.SavedRequisition("H01", "S01", "S03", "I006", "10")
        ' Any line with srn_supqty above 0 counts as issued, so this requisition must refuse
        ' cancellation.
        Db.Sql("UPDATE store_req_item SET srn_supqty = 4 WHERE src_slno = @p0", objIssued.Slno)
        Dim objClient = objIssued.Client
        Steps.FindPrevious(objClient, objIssued.Doc)
        objClient.Post(objClient.Names("ListingimgDelete")(0))
        Assert.Contains("ShowError('Warning','Cannot Cancel Requisition, Item Issuing Started')", objClient.Html)
        Steps.FindPrevious(objClient, objSaved.Doc)
        objClient.Post(objClient.Names("ListingimgDelete")(0))
        ' Cancel first asks for confirmation and keeps the pending action in hdnActionState;
        ' MsgButton then carries it out.
        Assert.Contains("UserMsgBox('Cancel Entry SerialNo:" & objSaved.Slno & "','Cancel Operation')", objClient.Html)
        Assert.Equal("CancelMasterEntry", objClient("hdnActionState"))
        objClient.Post("MsgButton")
        objClient.Post("btnPendingSearch", bEventTarget:=True)
        Assert.Contains("<b>Cancelled</b>", objClient.Html)
        ' Y|N|Y means the cancelled header, the refused requisition still N, and the cancelled
        ' one's only line now Y.
        Assert.Equal("Y|N|Y", CStr(Db.Sql("SELECT r.src_cancel || '|' || (SELECT src_cancel FROM store_req WHERE src_slno = @p1) || '|' || string_agg(n.srn_cancel, '') FROM store_req r JOIN store_req_item n USING (src_slno) WHERE r.src_slno = @p0 GROUP BY r.src_cancel", objSaved.Slno, objIssued.Slno)))
    End Sub
End Class
