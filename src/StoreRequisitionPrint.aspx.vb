''' <summary>The print view of the requisition that code (its StoreReqSlno) names, without its deleted lines.</summary>
Public Class StoreRequisitionPrint
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' These header fields are filled from the single requisition row and stay as the markup has
    ''' them when no row is found.
    ''' </summary>
    Protected WithEvents span_DocNo, span_ReqDate, span_ReqUser, span_FromStore, span_ToHospital, span_ToStore, span_ReqType, span_Priority, span_Status As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents RptrPrintItems As Global.System.Web.UI.WebControls.Repeater
    Private _IndentBLL As New Cylaza.Mediware.CAS.Domain.IndentBLL
    Private _PharmacyStoreBll As New Cylaza.Mediware.CAS.Domain.PharmacyStoreBLL

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim objGenFun As New GenFunction
        Try
            ' A visitor without UserCode is redirected before any data is read.
            objGenFun.CheckSession()
            Dim objStoreReqDto As New Cylaza.Mediware.CAS.Core.StoreNewRequisitionDto
            ' The query string value code is the serial. A non-numeric value makes CInt in the
            ' lookup throw, which the Catch logs.
            objStoreReqDto.StoreReqSlno = Request("code")
            Dim dtblRequest As DataTable = _IndentBLL.GetStoreRequestsList(objStoreReqDto, False)
            If dtblRequest.Rows.Count = 0 Then Exit Sub
            With dtblRequest.Rows(0)
                span_DocNo.InnerText = .Item("SrNo")
                span_ReqDate.InnerText = objGenFun.GetDateString(.Item("ReqDate"), "dd/MM/yyyy hh:mm tt")
                span_ReqUser.InnerText = .Item("ReqUser")
                span_FromStore.InnerText = .Item("FromStoreDesc")
                span_ToHospital.InnerText = .Item("ToHospitalDesc")
                ' ReqTo P names a pharmacy target, so the pharmacy name is shown; any other value
                ' shows the store name.
                span_ToStore.InnerText = IIf(.Item("ReqTo") = "P", .Item("PharmDesc"), .Item("StoreDesc"))
                span_ReqType.InnerText = IIf(.Item("ReqType") = "S", "Stock", "Specific")
                span_Priority.InnerText = IIf(.Item("ReqPriprity") = "H", "High", "Low")
                ' Cancelled takes precedence over Closed, and a request that is neither shows no
                ' status.
                span_Status.InnerText = IIf(.Item("ReqCancel") = "Y", "Cancelled", IIf(.Item("SRC_CLOSE") = "Y", "Closed", ""))
            End With
            ' The filter hides lines flagged C, the deleted ones, while lines set to Y by
            ' cancelling the whole requisition still print.
            RptrPrintItems.DataSource = New DataView(_PharmacyStoreBll.GetRequestedItemList(objStoreReqDto), "SrcCancel <> 'C'", "", DataViewRowState.CurrentRows)
            RptrPrintItems.DataBind()
        Catch exp As Exception
            ' A failure is only logged with the request URL, and the page shows whatever was
            ' filled before it.
            objGenFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & exp.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, exp, "", "")
        End Try
    End Sub
End Class
