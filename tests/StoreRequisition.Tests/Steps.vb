''' <summary>What a store user does on the page, step by step.</summary>
Public Module Steps
    ''' <summary>Signs in as strStore of strHoCode and chooses strToStore in Request To.</summary>
    Public Function NewEntry(ByVal strHoCode As String, ByVal strStore As String, ByVal strToStore As String, Optional ByVal strQuery As String = "") As SiteClient
        Dim objClient = SiteClient.SignedIn(strHoCode, strStore, strQuery)
        objClient("cmbStore") = strToStore
        Return objClient
    End Function

    ''' <summary>Fills the entry row with the item, as its search does, and the qty, and clicks Add.</summary>
    Public Sub AddLine(ByVal objClient As SiteClient, ByVal strItemCode As String, ByVal strQty As String)
        objClient("hdnFooterMedCode") = strItemCode
        objClient("txt_MedList") = CStr(Db.Sql("SELECT it_desc FROM item WHERE it_code = @p0", strItemCode))
        objClient("txt_Qty") = strQty
        objClient.Post("StoreReqImagebtnAdd")
    End Sub

    ''' <summary>Saves a new requisition of strStore to strToStore with the lines given as item code and qty;
    ''' returns the page after the save, the doc number and the StoreReqSlno.</summary>
    Public Function SavedRequisition(ByVal strHoCode As String, ByVal strStore As String, ByVal strToStore As String, ParamArray strLines() As String) As (Client As SiteClient, Doc As String, Slno As Integer)
        Dim objClient = NewEntry(strHoCode, strStore, strToStore)
        Dim strDoc As String = objClient("hdnReqDocId")
        For nIndex As Integer = 0 To strLines.Length - 1 Step 2
            AddLine(objClient, strLines(nIndex), strLines(nIndex + 1))
        Next
        objClient.Post("SaveButton")
        Assert.Contains("Data Saved Successfully", objClient.Html)
        Return (objClient, strDoc, CInt(Db.Sql("SELECT max(src_slno) FROM store_req WHERE src_code = @p0 AND src_stcode = @p1", strDoc, strStore)))
    End Function

    ''' <summary>Lists the previous requisitions and searches the one doc number, as typed without its leading zeros.</summary>
    Public Sub FindPrevious(ByVal objClient As SiteClient, ByVal strDoc As String)
        objClient.Post("BtnView")
        objClient("txtDocId") = CInt(strDoc).ToString()
        objClient.Post("btnPendingSearch", bEventTarget:=True)
        Assert.Single(objClient.Names("ListingimgEdit"))
    End Sub

    ''' <summary>The lines stored for a requisition: item:qty:cancel flag, in their order.</summary>
    Public Function StoredLines(ByVal nSlno As Integer) As String
        Return CStr(Db.Sql("SELECT string_agg(it_code || ':' || srn_qty || ':' || srn_cancel, ',' ORDER BY srn_order) FROM store_req_item WHERE src_slno = @p0", nSlno))
    End Function
End Module
