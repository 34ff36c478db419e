Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Reflection
Imports System.Web

Public Class StoreToStoreRequisition
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Shared helper that every handler uses to queue client-side script calls and to write
    ''' exceptions to the log file.
    ''' </summary>
    Dim _genfun As New GenFunction()
    ''' <summary>
    ''' Page-level business object that supplies new requisition numbers, inserts, updates and
    ''' cancels requisitions, and reads request lists and financial years.
    ''' </summary>
    Private _IndentBLL As New Cylaza.Mediware.CAS.Domain.IndentBLL
    ''' <summary>
    ''' Page-level store business object; the history grid's cancel command uses it to check whether
    ''' issuing has already started for a requisition.
    ''' </summary>
    Private _PharmacyStoreBll As New Cylaza.Mediware.CAS.Domain.PharmacyStoreBLL
    ''' <summary>
    ''' Queues the two client initialisers, the base jQuery setup and then the date picker, through
    ''' RunScript in that order.
    ''' </summary>
    Public Sub ClientSideJavaScriptExecute()
        Dim objfunctions As New GenFunction
        objfunctions.RunScript(Me, "pageLoadBaseJquery();", False)
        objfunctions.RunScript(Me, "Datepicker();", False)
    End Sub
    ''' <summary>
    ''' Resets the header of a new requisition: it reserves a fresh requisition number, stamps the
    ''' session user and the current server time, and shows the name of the store the user is logged
    ''' into.
    ''' </summary>
    Public Sub LoadPageInitData()
        Dim dtblReceipt As New DataTable
        Dim strNewReceiptNo As String

        'Take the New Store Req Receipt No............
        strNewReceiptNo = _IndentBLL.GetNewStoreRequisitionNo.ToString
        div_lblDocId.InnerText = strNewReceiptNo
        hdnReqDocId.Value = strNewReceiptNo

        'Req user
        div_lblReqUser.InnerText = DirectCast(Session("UserName"), String)
        hdnReqtBy.Value = DirectCast(Session("UserName"), String)


        ' The timestamp uses the invariant culture, so the AM/PM marker and the digits do not
        ' change with the server's regional settings; this label is display only and is never
        ' posted back as data.
        div_lblsysdate.InnerText = DateTime.Now.ToString("dd/MM/yyyy hh:mm:ss tt", System.Globalization.CultureInfo.InvariantCulture)


        Dim dtbStore As New DataTable
        ' The session hospital and store counter select the current store; only the first returned
        ' row is used, and when nothing matches the label is simply left unchanged.
        dtbStore = New Cylaza.Mediware.CAS.Domain.PharmacyStoreBLL().GetStore(Session("HoCode"), Session("StoreCounter"), "", "")
        If dtbStore.Rows.Count > 0 Then
            DivSelctedStore.InnerText = dtbStore.Rows(0)("PSC_DESC")
        End If

    End Sub
    ''' <summary>
    ''' Binds an empty table to the item grid so that it shows only its header and footer entry row;
    ''' with zero rows no item template is created, and the columns only fix the shape of the data
    ''' source.
    ''' </summary>
    Public Sub initializeRepeater()
        Dim dtblReqitem As New DataTable
        dtblReqitem.Columns.Add("slno")
        dtblReqitem.Columns.Add("ItemSlno")
        dtblReqitem.Columns.Add("DbSerialNo")
        dtblReqitem.Columns.Add("ItemCancel")
        dtblReqitem.Columns.Add("ItemOrder")
        dtblReqitem.Columns.Add("MedCatCode")
        dtblReqitem.Columns.Add("MedCatName")
        dtblReqitem.Columns.Add("MedAlias")
        dtblReqitem.Columns.Add("MedCode")
        dtblReqitem.Columns.Add("MedName")
        dtblReqitem.Columns.Add("ReoLevel")
        dtblReqitem.Columns.Add("ReoQty")
        dtblReqitem.Columns.Add("Qty")
        dtblReqitem.Columns.Add("SupQty")
        RptrStoreRequestTable.DataSource = dtblReqitem
        RptrStoreRequestTable.DataBind()
    End Sub
    ''' <summary>
    ''' Requires at least one row in the grid; hidden cancelled rows still count, so a grid holding
    ''' only cancelled rows passes here and SaveData then returns "N".
    ''' </summary>
    Public Function ValidatePage() As Boolean
        If RptrStoreRequestTable.Items.Count < 1 Then
            _genfun.RunScript(Me, "ShowError('Warning','Please add any item');", False)
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' Builds and inserts a new requisition from the grid; the untyped result is "Q" for a bad
    ''' quantity, "N" when no live row is left, Nothing after an exception, and otherwise whatever
    ''' InsertRequisitionRequest returns, which SaveButton_Click reads late-bound through
    ''' StoreReqSlno.
    ''' </summary>
    Public Function SaveData()
        Try
            Dim objStoreReqDto As New Cylaza.Mediware.CAS.Core.StoreNewRequisitionDto
            objStoreReqDto.SrCode = hdnReqDocId.Value
            ' Request type and priority are read straight from the selects here because in insert
            ' mode they are enabled and so posted; edit mode disables them, which is why
            ' UpdateDate reads hidden copies instead.
            objStoreReqDto.StoreRqsType = sel_ReqTyle.Value.Trim
            objStoreReqDto.StoreReqPriority = Sel_Priority.Value
            objStoreReqDto.StoreRqtBy = hdnReqtBy.Value
            ' "S" marks the request as addressed to a store; RptrStoreRequestEdit shows "Store"
            ' for this code and "Pharmacy" for any other.
            objStoreReqDto.StoreRqtTo = "S"
            ' The source store comes from the store list, which FillStore builds without the
            ' user's own store when the chosen hospital is the user's own hospital.
            objStoreReqDto.StoreCode = cmbStore.SelectedValue
            objStoreReqDto.StoreReqStCode = Session("StoreCounter")
            objStoreReqDto.StoreDestMhcode = cmbHospital.SelectedValue
            objStoreReqDto.UserCode = Session("UserCode").ToString()
            With RptrStoreRequestTable
                For i As Integer = 0 To RptrStoreRequestTable.Items.Count - 1
                    ' Rows marked "C" were deleted on screen and were never stored, so a new
                    ' requisition simply leaves them out.
                    If CType(.Items(i).FindControl("hdnItemCancel"), HtmlInputHidden).Value = "C" Then Continue For
                    ' Val reads the leading number of the text, so "12abc" gives 12 while "",
                    ' "abc" or "-3" give zero or less and stop the whole save on this row, with
                    ' focus placed on its quantity box.
                    If Val(CType(.Items(i).FindControl("txtReqQty"), HtmlInputText).Value) <= 0 Then
                        _genfun.RunScript(Me, "ShowError('Warning','Qty Should be greater than Zero');", False)
                        CType(.Items(i).FindControl("txtReqQty"), HtmlInputText).Focus()
                        Return "Q"
                    End If
                    Dim objReqItem As New Cylaza.Mediware.CAS.Core.StoreNewRequisItem
                    ' Each row's values come from hidden fields rendered inside the grid row; only
                    ' the requested quantity is read from an editable text box.
                    objReqItem.Item_Code = CType(.Items(i).FindControl("hdnMedCode"), HtmlInputHidden).Value
                    objReqItem.ReoLevel = CType(.Items(i).FindControl("hdnReoLevel"), HtmlInputHidden).Value
                    objReqItem.ReoQty = CType(.Items(i).FindControl("hdnReoQty"), HtmlInputHidden).Value
                    objReqItem.Srn_Qty = Val(CType(.Items(i).FindControl("txtReqQty"), HtmlInputText).Value)
                    objReqItem.Srn_Qoh = CType(.Items(i).FindControl("hdnQOH"), HtmlInputHidden).Value
                    objReqItem.StoreReqRemarks = CType(.Items(i).FindControl("hdnRemarks"), HtmlInputHidden).Value
                    objStoreReqDto.ReqStoreItem.Add(objReqItem)
                Next
            End With
            ' If every row was cancelled, nothing is inserted and "N" tells the caller to warn
            ' that an item must be added.
            If objStoreReqDto.ReqStoreItem.Count > 0 Then
                Return _IndentBLL.InsertRequisitionRequest(objStoreReqDto)
            End If
            Return "N"
        Catch exp As Exception
            Dim objGenFun As New GenFunction
            objGenFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & exp.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, exp, "", "")
            objGenFun.RunScript(Me, "ShowError('Error','Failed to update data !')", True)
            ' Returning Nothing makes SaveButton_Click show a second, generic "Failed to save"
            ' message after the one shown here.
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Sends the edited requisition to UpdateRequisitionRequest and returns its result as a
    ''' Boolean; it returns False after a zero quantity or an exception, having already shown the
    ''' message.
    ''' </summary>
    Public Function UpdateDate() As Boolean
        Try
            Dim objStoreReqDto As New Cylaza.Mediware.CAS.Core.StoreNewRequisitionDto
            Dim objIndent As New Cylaza.Mediware.CAS.Domain.IndentBLL
            ' Identity, request type and priority come from hidden fields filled by
            ' RptrStoreRequestEdit, because in edit mode the selects are disabled and disabled
            ' form controls are not submitted by the browser.
            objStoreReqDto.StoreReqSlno = hdnEdtDbSerialNo.Value
            objStoreReqDto.StoreRqsType = hdnReqType.Value
            objStoreReqDto.StoreReqPriority = hdnPriority.Value
            objStoreReqDto.StoreRqtBy = hdnReqtBy.Value
            objStoreReqDto.StoreRqtTo = "S"
            objStoreReqDto.StoreCode = cmbStore.SelectedValue
            objStoreReqDto.StoreReqStCode = Session("StoreCounter")
            objStoreReqDto.StoreDestMhcode = cmbHospital.SelectedValue
            objStoreReqDto.SrCode = hdnReqDocId.Value
            objStoreReqDto.UserCode = Session("UserCode").ToString()
            With RptrStoreRequestTable
                For i As Integer = 0 To RptrStoreRequestTable.Items.Count - 1
                    ' Only rows that are both cancelled and still carry the "NIL" database serial,
                    ' meaning they were added and removed before ever being stored, are dropped;
                    ' cancelled rows that already exist in the database are sent with their "C"
                    ' flag so the update can cancel them.
                    If (CType(.Items(i).FindControl("hdnItemCancel"), HtmlInputHidden).Value) = "C" And (CType(.Items(i).FindControl("hdnDBSerialNo"), HtmlInputHidden).Value) = "NIL" Then Continue For
                    ' The quantity check also runs on cancelled stored rows, so a cancelled row
                    ' whose quantity box is empty or zero blocks the whole update.
                    If Val(CType(.Items(i).FindControl("txtReqQty"), HtmlInputText).Value) <= 0 Then
                        _genfun.RunScript(Me, "ShowError('Warning','Qty Should be greater than Zero');", False)
                        CType(.Items(i).FindControl("txtReqQty"), HtmlInputText).Focus()
                        Return False
                    End If
                    Dim objReqItem As New Cylaza.Mediware.CAS.Core.StoreNewRequisItem
                    ' Unlike SaveData, each row carries its database serial, order number and
                    ' cancel flag so the update can tell existing lines from new ones ("NIL").
                    objReqItem.DbSerialNo = CType(.Items(i).FindControl("hdnDBSerialNo"), HtmlInputHidden).Value
                    objReqItem.SrItem_Order = CType(.Items(i).FindControl("hdnItemOrder"), HtmlInputHidden).Value
                    objReqItem.Src_Cancel = CType(.Items(i).FindControl("hdnItemCancel"), HtmlInputHidden).Value
                    objReqItem.Item_Code = CType(.Items(i).FindControl("hdnMedCode"), HtmlInputHidden).Value
                    objReqItem.ReoLevel = CType(.Items(i).FindControl("hdnReoLevel"), HtmlInputHidden).Value
                    objReqItem.ReoQty = CType(.Items(i).FindControl("hdnReoQty"), HtmlInputHidden).Value
                    objReqItem.Srn_Qty = Val(CType(.Items(i).FindControl("txtReqQty"), HtmlInputText).Value)
                    objReqItem.StoreReqRemarks = CType(.Items(i).FindControl("hdnRemarks"), HtmlInputHidden).Value
                    objReqItem.Srn_Qoh = CType(.Items(i).FindControl("hdnQOH"), HtmlInputHidden).Value
                    objStoreReqDto.ReqStoreItem.Add(objReqItem)
                Next
            End With
            Return objIndent.UpdateRequisitionRequest(objStoreReqDto)
        Catch exp As Exception
            Dim objGenFun As New GenFunction
            objGenFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & exp.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, exp, "", "")
            objGenFun.RunScript(Me, "ShowError('Error','Failed to update data !')", True)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' "I" is the insert state; SaveButton_Click uses hdnPageState to pick SaveData for "I" and
    ''' UpdateDate for "E".
    ''' </summary>
    Public Sub pageStateInsert()
        hdnPageState.Value = "I"
    End Sub

    ''' <summary>
    ''' Shows a text in the #divMessage element through a client script block; an empty text hides
    ''' and empties the element, and by default the message fades out after 4000 ms.
    ''' </summary>
    Private Sub ShowMessage(ByVal sMessage As String, Optional ByVal bAutoHide As Boolean = True)
        Dim sScript As String

        If sMessage = "" Then
            sScript = "$('#divMessage').html('').hide();"
        Else
            sScript = "$('#divMessage').html('" & sMessage & "');" &
                            "$('#divMessage').show();"
            If bAutoHide Then
                sScript = sScript & "$('#divMessage').delay(4000).fadeOut('slow');"
            End If
        End If
        ' The script key joins the current time to the seconds with a random number from Rnd, so
        ' several messages in one request get distinct keys and each block is registered rather
        ' than dropped as a duplicate.
        System.Web.UI.ScriptManager.RegisterClientScriptBlock(Me, Me.GetType(), DateTime.Now.ToString("yyyyMMddHHmmss") & Rnd(500), sScript, True)
    End Sub

    ''' <summary>
    ''' Cancels the whole requisition whose serial the history grid stored in hdnEdtDbSerialNo; it
    ''' runs from MsgButton_Click after the user confirms the dialog raised by the history grid's
    ''' DeleteRow command.
    ''' </summary>
    Private Function CancelMasterListEntry() As Boolean

        Try
            Dim objStoreReqDto As New Cylaza.Mediware.CAS.Core.StoreNewRequisitionDto
            objStoreReqDto.StoreReqSlno = hdnEdtDbSerialNo.Value.Trim
            ' The business call's result is converted with CBool, so it must be a value VB can
            ' turn into a Boolean; a failed conversion lands in the catch and shows the same error
            ' text as a refused cancel.
            If CBool(_IndentBLL.CancelRequisitionRequset(objStoreReqDto)) Then
                ShowMessage("Entry Cancelled")
                Dim objGenFun As New GenFunction
                ' After a cancel the page stays in the compact listing layout: the upper panel
                ' shrinks, the lower one grows, and the New button replaces the View button.
                objGenFun.RunScript(Me, " $('#upperDiv').css('height', '38px');$('#LabDiv').css('height', '92%');" &
                                       "$('#btnNew').show();$('#BtnView').hide();", True)
                objGenFun.RunScript(Me, "ChagePageView()", False)
                Return True
            Else
                ShowMessage("Error on Cancelling Entry")
                Return False
            End If
        Catch ex As Exception
            _genfun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
            ShowMessage("Error on Cancelling Entry")
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Every request first checks the session; only the first load fills the lists and resets the
    ''' form, while postbacks keep the control state that the browser posted back.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            Dim objGenFun As GenFunction = New GenFunction
            objGenFun.CheckSession()
            If Not IsPostBack Then
                Dim strshowHospAllowed As String = ""
                ' The central-hospital setting arrives as text, and the If below converts it to
                ' Boolean by VB rules, so it must hold something like "True", "False" or a number;
                ' any other text throws and the catch only logs it, leaving the form partly
                ' filled.
                strshowHospAllowed = New Cylaza.Mediware.CAS.Domain.SettingsBLL().GetHospitalSettings().CentralHospital

                ' With a central hospital the user may choose any hospital; otherwise the list
                ' gets a single entry, the one hospital name with the session hospital code as its
                ' value.
                If strshowHospAllowed Then
                    FillHospital()
                Else
                    cmbHospital.Items.Insert(0, New ListItem(New Cylaza.Mediware.CAS.Domain.PharmacyStoreBLL().GetSingleHospitalName, Session("HoCode")))
                    div_lblHosp.InnerText = New Cylaza.Mediware.CAS.Domain.PharmacyStoreBLL().GetSingleHospitalName
                End If
                ' The session hospital is preselected and its stores are loaded at once, so the
                ' store list is never empty on first view.
                cmbHospital.SelectedValue = Session("HoCode")
                FillStore(cmbHospital.SelectedValue)
                ' The history search defaults to a one-day window, yesterday through today, in the
                ' dd/MM/yyyy form that ValidatePrevData and GetStoreRequisitionHistory parse.
                txtToDate.Value = Date.Now.Date.ToString("dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture)
                txtFromDate.Value = Date.Now.Date.AddDays(-1).ToString("dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture)
                LoadPageInitData()
                initializeRepeater()
            End If
            ' hidReceipt is checked on every request, including postbacks; while it holds "0" the
            ' Save button stays disabled whatever the handlers run later set.
            If hidReceipt.Value = "0" Then
                SaveButton.Enabled = False
            Else
                SaveButton.Enabled = True
            End If
        Catch ex As Exception
            _genfun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub
    ''' <summary>
    ''' Loads every hospital (empty code filter) into the hospital list after a "--Select--" entry
    ''' with value "0", and shows the session hospital's name in the label.
    ''' </summary>
    Private Sub FillHospital()
        Try
            Dim strhoCode As String = ""
            Dim objPS As New Cylaza.Mediware.CAS.Domain.PharmacyStoreBLL
            Dim dtbHos As New DataTable
            dtbHos = objPS.GetHospital(strhoCode)
            If dtbHos.Rows.Count > 0 Then
                cmbHospital.DataSource = dtbHos
                cmbHospital.DataTextField = "MHC_DESC"
                cmbHospital.DataValueField = "MH_CODE"
                cmbHospital.DataBind()
                cmbHospital.Items.Insert(0, New ListItem("--Select--", "0"))
                ' Select(...)(0) assumes the session hospital is in the returned list; when it is
                ' not, indexing the empty array throws and the catch shows the load-failure
                ' message.
                div_lblHosp.InnerText = dtbHos.Select("MH_CODE='" & Session("HoCode") & "'")(0)("MHC_DESC")
            End If
        Catch exp As Exception
            Dim objGenFun As New GenFunction
            objGenFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & exp.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, exp, "", "")
            objGenFun.RunScript(Me, "ShowError('Error','Failed to load hospital !')", True)
        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds the store list for the given hospital code with a "--Select store--" entry of value
    ''' "0" at index 0, which the AddRow check in the grid command handler treats as no store
    ''' chosen.
    ''' </summary>
    Private Sub FillStore(ByVal HoCode As String)
        Try
            Dim dtStore As New DataTable
            dtStore = New Cylaza.Mediware.CAS.Domain.PharmacyStoreBLL().GetStore(HoCode, "", "", "")
            cmbStore.DataSource = dtStore
            cmbStore.DataTextField = "PSC_DESC"
            cmbStore.DataValueField = "ST_CODE"
            cmbStore.DataBind()
            cmbStore.Items.Insert(0, New ListItem("--Select store--", "0"))
            cmbStore.Focus()
            ' When the chosen hospital is the user's own, the user's own store is taken out of the
            ' list so that a store cannot raise a requisition against itself.
            If Session("HoCode") = HoCode.Trim Then
                Dim lstRemove As ListItem
                lstRemove = cmbStore.Items.FindByValue(Session("StoreCounter"))
                cmbStore.Items.Remove(lstRemove)
            End If
        Catch exp As Exception
            Dim objGenFun As New GenFunction
            objGenFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & exp.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, exp, "", "")
            objGenFun.RunScript(Me, "ShowError('Error','Failed to load hospital !')", True)
        End Try

    End Sub
    ''' <summary>
    ''' Handles the item grid commands; since the grid is not rebound from a stored source between
    ''' postbacks, each command that changes rows rebuilds a DataTable from the hidden fields of the
    ''' rendered rows and binds it again.
    ''' </summary>
    Protected Sub RptrStoreRequestTable_ItemCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.RepeaterCommandEventArgs) Handles RptrStoreRequestTable.ItemCommand
        Dim dtblReqitem As New DataTable
        Dim objStoreReqDto As New Cylaza.Mediware.CAS.Core.StoreNewRequisitionDto
        Dim dr As DataRow
        Dim nItemSlno As Integer = 0
        Dim Sop As Integer = 0
        Dim objGenFun As New GenFunction
        Dim nRowIndex As Integer
        Dim nFooterIndex As Integer
        ' This column set is a superset of initializeRepeater's; the extra PQty, QOH, UOM and
        ' Remarks columns carry the per-row display values through each rebuild.
        dtblReqitem.Columns.Add("slno")
        dtblReqitem.Columns.Add("ItemSlno")
        dtblReqitem.Columns.Add("DbSerialNo")
        dtblReqitem.Columns.Add("ItemOrder")
        dtblReqitem.Columns.Add("ItemCancel")
        dtblReqitem.Columns.Add("MedCatCode")
        dtblReqitem.Columns.Add("MedCatName")
        dtblReqitem.Columns.Add("MedAlias")
        dtblReqitem.Columns.Add("MedCode")
        dtblReqitem.Columns.Add("MedName")

        dtblReqitem.Columns.Add("PQty")
        dtblReqitem.Columns.Add("QOH")
        dtblReqitem.Columns.Add("UOM")

        dtblReqitem.Columns.Add("ReoLevel")
        dtblReqitem.Columns.Add("ReoQty")
        dtblReqitem.Columns.Add("Qty")
        dtblReqitem.Columns.Add("Remarks")
        dtblReqitem.Columns.Add("SupQty")
        Select Case e.CommandName
            Case "AddRow"
                ' In edit mode ("E") each add is refused unless the authentication check passes
                ' for the requisition being edited; on refusal the elements with class btnHide are
                ' hidden.
                If hdnPageState.Value = "E" Then
                    objStoreReqDto.StoreReqSlno = hdnEdtDbSerialNo.Value
                    If _IndentBLL.CheckForIntentAuthentication(objStoreReqDto) = False Then
                        objGenFun.RunScript(Me, "ShowError('Warning','Cannot Edit Entry, Check Authentication Status');", True)
                        objGenFun.RunScript(Me, "$('.btnHide').hide();", True)
                        Exit Sub
                    End If
                End If
                ' Index 0 is the "--Select store--" placeholder and -1 means nothing is selected,
                ' so both count as no store.
                If cmbStore.SelectedIndex <= 0 Then
                    objGenFun.RunScript(Me, "ShowError('Warning','Select Any Store');", False)
                    cmbStore.Focus()
                    Exit Sub
                End If
                With RptrStoreRequestTable
                    ' The repeater's last child control is taken as its footer item, where the
                    ' entry row lives; FindControl on its first child resolves control IDs within
                    ' the footer's naming container.
                    With .Controls(.Controls.Count - 1).Controls(0)
                        ' Both the visible item name and the hidden item code must be filled, so
                        ' text typed without picking an item from the list is rejected.
                        If CType(.FindControl("txt_MedList"), HtmlInputText).Value.Length = 0 Or CType(.FindControl("hdnFooterMedCode"), HtmlInputHidden).Value.Length = 0 Then
                            objGenFun.RunScript(Me, "ShowError('Warning','Item not selected');", False)
                            CType(.FindControl("txt_MedList"), HtmlInputText).Focus()
                            objGenFun.RunScript(Me, "ResetRepeater();", False)
                            Exit Sub
                        End If
                        ' An empty quantity and a quantity of zero or less get separate messages;
                        ' Val turns non-numeric text into 0, so it fails the second check.
                        If CType(.FindControl("txt_Qty"), HtmlInputText).Value.Trim = "" Then
                            objGenFun.RunScript(Me, "ShowError('Warning','Qty Value Missing');", False)
                            CType(.FindControl("txt_Qty"), HtmlInputText).Focus()
                            objGenFun.RunScript(Me, "ResetRepeater();", False)
                            Exit Sub
                        End If
                        If Val(CType(.FindControl("txt_Qty"), HtmlInputText).Value) <= 0 Then
                            objGenFun.RunScript(Me, "ShowError('Warning','Qty Should be greater than Zero');", False)
                            CType(.FindControl("txt_Qty"), HtmlInputText).Focus()
                            objGenFun.RunScript(Me, "ResetRepeater();", False)
                            Exit Sub
                        End If
                    End With
                    With RptrStoreRequestTable
                        ' Rows are renumbered 1..n in slno on every rebuild, while ItemSlno keeps
                        ' each row's own identity across rebuilds.
                        dtblReqitem.Clear()
                        ' Rebinding for the existing one.........
                        For nRowIndex = 0 To RptrStoreRequestTable.Items.Count - 1
                            dr = dtblReqitem.NewRow
                            nItemSlno = nItemSlno + 1
                            dr("slno") = nItemSlno
                            dr("ItemSlno") = CType(.Items(nRowIndex).FindControl("hdnItemId"), HtmlInputHidden).Value
                            dr("DbSerialNo") = CType(.Items(nRowIndex).FindControl("hdnDBSerialNo"), HtmlInputHidden).Value
                            dr("ItemCancel") = CType(.Items(nRowIndex).FindControl("hdnItemCancel"), HtmlInputHidden).Value
                            dr("ItemOrder") = CType(.Items(nRowIndex).FindControl("hdnItemOrder"), HtmlInputHidden).Value
                            dr("MedCatCode") = CType(.Items(nRowIndex).FindControl("hdnMedCatCode"), HtmlInputHidden).Value
                            dr("MedCatName") = CType(.Items(nRowIndex).FindControl("hdnMedCatName"), HtmlInputHidden).Value
                            dr("MedAlias") = CType(.Items(nRowIndex).FindControl("hdnMedAlias"), HtmlInputHidden).Value
                            dr("MedCode") = CType(.Items(nRowIndex).FindControl("hdnMedCode"), HtmlInputHidden).Value
                            dr("MedName") = CType(.Items(nRowIndex).FindControl("hdnMedName"), HtmlInputHidden).Value
                            dr("PQty") = CType(.Items(nRowIndex).FindControl("hdnPQty"), HtmlInputHidden).Value
                            dr("QOH") = CType(.Items(nRowIndex).FindControl("hdnQOH"), HtmlInputHidden).Value
                            dr("UOM") = CType(.Items(nRowIndex).FindControl("hdnUOM"), HtmlInputHidden).Value
                            dr("Remarks") = CType(.Items(nRowIndex).FindControl("hdnRemarks"), HtmlInputHidden).Value
                            dr("ReoLevel") = CType(.Items(nRowIndex).FindControl("hdnReoLevel"), HtmlInputHidden).Value
                            dr("ReoQty") = CType(.Items(nRowIndex).FindControl("hdnReoQty"), HtmlInputHidden).Value
                            dr("Qty") = CType(.Items(nRowIndex).FindControl("txtReqQty"), HtmlInputText).Value
                            dr("SupQty") = CType(.Items(nRowIndex).FindControl("HidSupQty"), HtmlInputHidden).Value
                            ' Sop ends up holding the ItemSlno of the last grid row, not the
                            ' largest; rows 1, 2 and 5 give 5, so a newly added item becomes 6.
                            Sop = dr("ItemSlno")
                            dtblReqitem.Rows.Add(dr)
                        Next
                    End With
                    With .Controls(.Controls.Count - 1).Controls(0)
                        ' A non-empty hidFootItemSlno means the footer holds a row loaded by
                        ' EditRow, so that existing table row is updated in place; the match count
                        ' is used directly as a Boolean, where any count above zero is true.
                        If (dtblReqitem.Select("ItemSlno='" & CType(.FindControl("hidFootItemSlno"), HtmlInputHidden).Value & "'").Count) Then
                            dr = dtblReqitem.Select("ItemSlno='" & CType(.FindControl("hidFootItemSlno"), HtmlInputHidden).Value & "'").FirstOrDefault
                        Else
                            ' A new item is refused only when a non-cancelled row already has the
                            ' same item code; an item that was deleted earlier (flag "C") may be
                            ' added again as a new row.
                            If dtblReqitem.Select("MedCode='" & CType(.FindControl("hdnFooterMedCode"), HtmlInputHidden).Value & "' AND ItemCancel='N'  ").Count = 0 Then
                                dr = dtblReqitem.NewRow
                                nItemSlno = nItemSlno + 1
                                dr("SlNo") = nItemSlno
                                dr("ItemSlno") = Sop + 1
                            Else
                                objGenFun.RunScript(Me, "ShowError('Warning','Request Already Added');", False)
                                CType(.FindControl("txt_MedList"), HtmlInputText).Focus()
                                objGenFun.RunScript(Me, "ResetRepeater();", False)
                                Exit Sub
                            End If
                        End If
                        ' For a new item the footer's hidden serial is usually "NIL" from
                        ' ClearTxt, which later tells UpdateDate that the line is not yet stored.
                        dr("DbSerialNo") = CType(.FindControl("hidFooterDbSerialNo"), HtmlInputHidden).Value
                        dr("ItemOrder") = CType(.FindControl("hidFooterItemOrder"), HtmlInputHidden).Value
                        dr("ItemCancel") = CType(.FindControl("hidFooterItemCancel"), HtmlInputHidden).Value
                        dr("MedCatCode") = CType(.FindControl("hdnFooterMedCatCode"), HtmlInputHidden).Value
                        dr("MedCatName") = CType(.FindControl("txt_MedCat"), HtmlInputText).Value
                        dr("MedAlias") = CType(.FindControl("txt_MedAlias"), HtmlInputText).Value
                        dr("MedCode") = CType(.FindControl("hdnFooterMedCode"), HtmlInputHidden).Value
                        dr("MedName") = CType(.FindControl("txt_MedList"), HtmlInputText).Value
                        dr("ReoLevel") = CType(.FindControl("txt_ReqLevel"), HtmlInputText).Value
                        dr("ReoQty") = CType(.FindControl("txt_ReoQty"), HtmlInputText).Value
                        dr("Qty") = CType(.FindControl("txt_Qty"), HtmlInputText).Value
                        dr("PQty") = CType(.FindControl("txtPQty"), HtmlInputText).Value
                        dr("QOH") = CType(.FindControl("txtQOH"), HtmlInputText).Value
                        dr("UOM") = CType(.FindControl("txtUOM"), HtmlInputText).Value
                        dr("Remarks") = CType(.FindControl("txtRemarks"), HtmlTextArea).Value
                        dr("SupQty") = CType(.FindControl("HidSupQty"), HtmlInputHidden).Value
                        ' For an edited row the row is already in the table and matches itself, so
                        ' it is not added twice; for a new row this adds it only if no row with
                        ' the same item code and cancel flag exists.
                        If dtblReqitem.Select("MedCode='" & CType(.FindControl("hdnFooterMedCode"), HtmlInputHidden).Value & "' and ItemCancel='" & CType(.FindControl("hidFooterItemCancel"), HtmlInputHidden).Value & "' ").Count = 0 Then
                            dtblReqitem.Rows.Add(dr)
                            objGenFun.RunScript(Me, "disableReqFromList();", True)
                        End If
                    End With
                End With
                ' Once any item is in the grid the request type is locked, since it decides
                ' whether the reorder columns apply.
                sel_ReqTyle.Disabled = True
                dtblReqitem.AcceptChanges()
                RptrStoreRequestTable.DataSource = dtblReqitem
                RptrStoreRequestTable.DataBind()
                ' After rebinding, focus returns to the footer item box so the next item can be
                ' entered at once.
                RptrStoreRequestTable.Controls(RptrStoreRequestTable.Controls.Count - 1).Controls(0).FindControl("txt_MedList").Focus()

            ' Copies the chosen row's values into the footer entry controls without rebinding; the
            ' next AddRow then finds hidFootItemSlno set and overwrites that row instead of adding
            ' a new one.
            Case "EditRow"
                objGenFun.RunScript(Me, "disableReqFromList();", True)
                With RptrStoreRequestTable
                    dtblReqitem.Clear()
                    For nFooterIndex = 0 To RptrStoreRequestTable.Items.Count - 1
                        ' The command argument is compared as text with each row's hidden item id,
                        ' so it must carry the row's ItemSlno.
                        If e.CommandArgument = CStr(CType(.Items(nFooterIndex).FindControl("hdnItemId"), HtmlInputHidden).Value) Then
                            With RptrStoreRequestTable.Controls(RptrStoreRequestTable.Controls.Count - 1).Controls(0)
                                CType(.FindControl("hidFootItemSlno"), HtmlInputHidden).Value = CType(RptrStoreRequestTable.Items(nFooterIndex).FindControl("hdnItemId"), HtmlInputHidden).Value
                                CType(.FindControl("hidFooterDbSerialNo"), HtmlInputHidden).Value = CType(RptrStoreRequestTable.Items(nFooterIndex).FindControl("hdnDBSerialNo"), HtmlInputHidden).Value
                                CType(.FindControl("hidFooterItemCancel"), HtmlInputHidden).Value = CType(RptrStoreRequestTable.Items(nFooterIndex).FindControl("hdnItemCancel"), HtmlInputHidden).Value
                                CType(.FindControl("hidFooterItemOrder"), HtmlInputHidden).Value = CType(RptrStoreRequestTable.Items(nFooterIndex).FindControl("hdnItemOrder"), HtmlInputHidden).Value
                                CType(.FindControl("HidSupQty"), HtmlInputHidden).Value = CType(RptrStoreRequestTable.Items(nFooterIndex).FindControl("HidSupQty"), HtmlInputHidden).Value
                                CType(.FindControl("txt_MedAlias"), HtmlInputText).Value = CType(RptrStoreRequestTable.Items(nFooterIndex).FindControl("hdnMedAlias"), HtmlInputHidden).Value
                                CType(.FindControl("txt_MedCat"), HtmlInputText).Value = CType(RptrStoreRequestTable.Items(nFooterIndex).FindControl("hdnMedCatName"), HtmlInputHidden).Value
                                CType(.FindControl("hdnFooterMedCatCode"), HtmlInputHidden).Value = CType(RptrStoreRequestTable.Items(nFooterIndex).FindControl("hdnMedCatCode"), HtmlInputHidden).Value
                                CType(.FindControl("txt_MedList"), HtmlInputText).Value = CType(RptrStoreRequestTable.Items(nFooterIndex).FindControl("hdnMedName"), HtmlInputHidden).Value
                                CType(.FindControl("hdnFooterMedCode"), HtmlInputHidden).Value = CType(RptrStoreRequestTable.Items(nFooterIndex).FindControl("hdnMedCode"), HtmlInputHidden).Value
                                CType(.FindControl("txt_ReqLevel"), HtmlInputText).Value = CType(RptrStoreRequestTable.Items(nFooterIndex).FindControl("hdnReoLevel"), HtmlInputHidden).Value
                                CType(.FindControl("txt_ReoQty"), HtmlInputText).Value = CType(RptrStoreRequestTable.Items(nFooterIndex).FindControl("hdnReoQty"), HtmlInputHidden).Value
                                CType(.FindControl("txt_Qty"), HtmlInputText).Value = CType(RptrStoreRequestTable.Items(nFooterIndex).FindControl("txtReqQty"), HtmlInputText).Value
                                CType(.FindControl("txtPQty"), HtmlInputText).Value = CType(RptrStoreRequestTable.Items(nFooterIndex).FindControl("hdnPQty"), HtmlInputHidden).Value
                                CType(.FindControl("txtQOH"), HtmlInputText).Value = CType(RptrStoreRequestTable.Items(nFooterIndex).FindControl("hdnQOH"), HtmlInputHidden).Value
                                CType(.FindControl("txtUOM"), HtmlInputText).Value = CType(RptrStoreRequestTable.Items(nFooterIndex).FindControl("hdnUOM"), HtmlInputHidden).Value
                                CType(.FindControl("txtRemarks"), HtmlTextArea).Value = CType(RptrStoreRequestTable.Items(nFooterIndex).FindControl("hdnRemarks"), HtmlInputHidden).Value
                            End With
                        End If
                    Next
                End With
                RptrStoreRequestTable.Controls(RptrStoreRequestTable.Controls.Count - 1).Controls(0).FindControl("txt_MedList").Focus()

            ' Rebuilds the table from the grid and marks the chosen row "C" instead of removing
            ' it, so the row stays posted back while ItemDataBound hides it; SaveData then drops
            ' it, and UpdateDate sends it as a cancel when it is already stored.
            Case "DeleteRow"
                nItemSlno = 0
                With RptrStoreRequestTable
                    dtblReqitem.Clear()
                    For nRowIndex = 0 To RptrStoreRequestTable.Items.Count - 1
                        dr = dtblReqitem.NewRow
                        nItemSlno = nItemSlno + 1
                        dr("slno") = nItemSlno
                        dr("ItemSlno") = CType(.Items(nRowIndex).FindControl("hdnItemId"), HtmlInputHidden).Value
                        dr("DbSerialNo") = CType(.Items(nRowIndex).FindControl("hdnDBSerialNo"), HtmlInputHidden).Value
                        dr("ItemCancel") = CType(.Items(nRowIndex).FindControl("hdnItemCancel"), HtmlInputHidden).Value
                        dr("ItemOrder") = CType(.Items(nRowIndex).FindControl("hdnItemOrder"), HtmlInputHidden).Value
                        dr("MedCatCode") = CType(.Items(nRowIndex).FindControl("hdnMedCatCode"), HtmlInputHidden).Value
                        dr("MedCatName") = CType(.Items(nRowIndex).FindControl("hdnMedCatName"), HtmlInputHidden).Value
                        dr("MedAlias") = CType(.Items(nRowIndex).FindControl("hdnMedAlias"), HtmlInputHidden).Value
                        dr("MedCode") = CType(.Items(nRowIndex).FindControl("hdnMedCode"), HtmlInputHidden).Value
                        dr("MedName") = CType(.Items(nRowIndex).FindControl("hdnMedName"), HtmlInputHidden).Value
                        dr("ReoLevel") = CType(.Items(nRowIndex).FindControl("hdnReoLevel"), HtmlInputHidden).Value
                        dr("ReoQty") = CType(.Items(nRowIndex).FindControl("hdnReoQty"), HtmlInputHidden).Value
                        dr("Qty") = CType(.Items(nRowIndex).FindControl("txtReqQty"), HtmlInputText).Value
                        dr("PQty") = CType(.Items(nRowIndex).FindControl("hdnPQty"), HtmlInputHidden).Value
                        dr("QOH") = CType(.Items(nRowIndex).FindControl("hdnQOH"), HtmlInputHidden).Value
                        dr("UOM") = CType(.Items(nRowIndex).FindControl("hdnUOM"), HtmlInputHidden).Value
                        dr("Remarks") = CType(.Items(nRowIndex).FindControl("hdnRemarks"), HtmlInputHidden).Value
                        dr("SupQty") = CType(.Items(nRowIndex).FindControl("HidSupQty"), HtmlInputHidden).Value
                        dtblReqitem.Rows.Add(dr)
                    Next
                End With
                ' The command argument must match an existing ItemSlno; otherwise FirstOrDefault
                ' gives Nothing and the next line throws, with no catch in this handler.
                dr = dtblReqitem.Select("ItemSlno='" & e.CommandArgument.ToString() & "'").FirstOrDefault()
                dr("ItemCancel") = "C"
                dtblReqitem.AcceptChanges()
                RptrStoreRequestTable.DataSource = dtblReqitem
                RptrStoreRequestTable.DataBind()
                objGenFun.RunScript(Me, "disableReqFromList();", True)

            ' Empties the footer entry row and resets its hidden state to that of a fresh item: no
            ' edited row id, supplied quantity 0, and database serial "NIL".
            Case "ClearTxt"
                With RptrStoreRequestTable.Controls(RptrStoreRequestTable.Controls.Count - 1).Controls(0)
                    CType(.FindControl("hidFootItemSlno"), HtmlInputHidden).Value = ""
                    CType(.FindControl("HidSupQty"), HtmlInputHidden).Value = 0
                    CType(.FindControl("hidFooterDbSerialNo"), HtmlInputHidden).Value = "NIL"
                    CType(.FindControl("hidFooterItemCancel"), HtmlInputHidden).Value = ""
                    CType(.FindControl("HidFooterItemOrder"), HtmlInputHidden).Value = ""
                    CType(.FindControl("txt_MedAlias"), HtmlInputText).Value = ""
                    CType(.FindControl("txt_MedCat"), HtmlInputText).Value = ""
                    CType(.FindControl("hdnFooterMedCatCode"), HtmlInputHidden).Value = ""
                    CType(.FindControl("txt_MedList"), HtmlInputText).Value = ""
                    CType(.FindControl("hdnFooterMedCode"), HtmlInputHidden).Value = ""
                    CType(.FindControl("txt_ReqLevel"), HtmlInputText).Value = ""
                    CType(.FindControl("txt_ReoQty"), HtmlInputText).Value = ""
                    CType(.FindControl("txt_Qty"), HtmlInputText).Value = ""
                    CType(.FindControl("txtPQty"), HtmlInputText).Value = ""
                    CType(.FindControl("txtUOM"), HtmlInputText).Value = ""
                    CType(.FindControl("txtQOH"), HtmlInputText).Value = ""
                    CType(.FindControl("txtRemarks"), HtmlTextArea).Value = ""
                    objGenFun.RunScript(Me, "disableReqFromList();", True)
                End With
        End Select

        ' Runs after every command: a "P" request type selects the first option and hides the
        ' reorder columns in the header, rows and footer, while any other value selects the second
        ' option and shows them right-aligned.
        If hdnReqType.Value = "P" Then
            sel_ReqTyle.SelectedIndex = 0
            objGenFun.RunScript(Me, "$('#ClassReorder').attr('style', 'display:none');", False)
            objGenFun.RunScript(Me, "$('[id=ClassReorderItem]').attr('style', 'display:none');", False)
            objGenFun.RunScript(Me, "$('#ClassReorderFooter').attr('style', 'display:none');", False)
        Else
            sel_ReqTyle.SelectedIndex = 1
            objGenFun.RunScript(Me, "$('#ClassReorder').attr('style', 'text-align:right;');", False)
            objGenFun.RunScript(Me, "$('[id=ClassReorderItem]').attr('style', 'text-align:right;');", False)
            objGenFun.RunScript(Me, "$('#ClassReorderFooter').attr('style', 'text-align:right;');", False)
        End If
        objGenFun.RunScript(Me, "$('#RptrStoreRequestTable_txt_MedList').focus();", False)

    End Sub
    ''' <summary>
    ''' Hides rows flagged "C" and removes the edit and delete buttons from any row with a supplied
    ''' quantity above zero, because part of it has already been issued.
    ''' </summary>
    Protected Sub RptrStoreRequestTable_ItemDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.RepeaterItemEventArgs) Handles RptrStoreRequestTable.ItemDataBound
        If e.Item.ItemType = ListItemType.Item Or e.Item.ItemType = ListItemType.AlternatingItem Then
            If CType(e.Item.FindControl("hdnItemCancel"), HtmlInputHidden).Value = "C" Then
                e.Item.Visible = False
            End If
            ' Val of an empty or non-numeric hidden value is 0, so such rows keep their buttons.
            If Val(CType(e.Item.FindControl("HidSupQty"), HtmlInputHidden).Value.Trim) > 0 Then
                CType(e.Item.FindControl("DietListingimgEdit"), ImageButton).Visible = False
                CType(e.Item.FindControl("DietListingimgDelete"), ImageButton).Visible = False

            End If
        End If
    End Sub
    ''' <summary>
    ''' Loads a stored requisition for editing: it sets the edit state, fills the header controls
    ''' and hidden copies from the request list, binds its lines into the grid, and locks the form
    ''' when the request is closed or any line has been supplied.
    ''' </summary>
    Public Sub RptrStoreRequestEdit(ByVal Slno As String)
        Dim dtblRequestList As New DataTable
        Dim dtblReq As New DataTable
        Dim objDto As New Cylaza.Mediware.CAS.Core.StoreNewRequisitionDto

        Try
            hdnPageState.Value = "E"
            hdnSrcSlno.Value = Slno
            objDto.StoreReqSlno = Slno
            ' The print button carries the requisition serial in a data-code attribute for the
            ' client-side print action.
            btnPrint.Attributes.Add("data-code", Slno)
            objDto.StoreReqStCode = Session("StoreCounter")
            Dim OrderStatus As Boolean = False
            Dim SuppStatus As Boolean = False

            ' The hospital list is refilled before the stored destination hospital is selected, so
            ' the stored code is present as a list value.
            FillHospital()
            ' The request list is looked up by serial, store counter and the financial year of
            ' today's date.
            objDto.StoreReqFinYear = _IndentBLL.GetFinancialYear(Date.Now.Date)

            dtblRequestList = _IndentBLL.GetStoreRequestsList(objDto, False)
            If dtblRequestList.Rows.Count > 0 Then
                ' A "Y" close flag shows an info message and later hides the edit controls and
                ' disables Save.
                If dtblRequestList.Rows(0)("SRC_CLOSE") = "Y" Then
                    _genfun.RunScript(Me, "ShowError('Info','Request Closed ');", True)
                    OrderStatus = True
                End If
                cmbHospital.SelectedValue = dtblRequestList.Rows(0)("SRC_DESTMHCODE")
                ' The store list is rebuilt for the stored destination hospital before the stored
                ' store is selected, because the list depends on the hospital.
                FillStore(dtblRequestList.Rows(0)("SRC_DESTMHCODE"))

                cmbStore.SelectedValue = dtblRequestList.Rows(0)("StoreCode")
                hdnReqDocId.Value = dtblRequestList.Rows(0)("SrNo")
                div_lblDocId.InnerText = dtblRequestList.Rows(0)("SrNo")
                hdnReqType.Value = dtblRequestList.Rows(0)("ReqType")
                ' The same request-type switch as at the end of the grid command handler; the
                ' selects are then disabled, so later requests read hdnReqType and hdnPriority
                ' instead.
                If hdnReqType.Value = "P" Then
                    sel_ReqTyle.SelectedIndex = 0
                    _genfun.RunScript(Me, "$('#ClassReorder').attr('style', 'display:none');", False)
                    _genfun.RunScript(Me, "$('[id=ClassReorderItem]').attr('style', 'display:none');", False)
                    _genfun.RunScript(Me, "$('#ClassReorderFooter').attr('style', 'display:none');", False)
                Else
                    sel_ReqTyle.SelectedIndex = 1
                    _genfun.RunScript(Me, "$('#ClassReorder').attr('style', 'text-align:right;');", False)
                    _genfun.RunScript(Me, "$('[id=ClassReorderItem]').attr('style', 'text-align:right;');", False)
                    _genfun.RunScript(Me, "$('#ClassReorderFooter').attr('style', 'text-align:right;');", False)
                End If
                sel_ReqTyle.Disabled = True
                div_lblsysdate.InnerText = _genfun.GetDateString(dtblRequestList.Rows(0)("ReqDate"), "dd/MM/yyyy hh:mm:ss tt")
                hdnReqtBy.Value = dtblRequestList.Rows(0)("ReqUser")
                div_lblReqUser.InnerText = dtblRequestList.Rows(0)("ReqUser")
                hdnPriority.Value = dtblRequestList.Rows(0)("ReqPriprity")
                ' Only "H" selects the second priority option; any other stored value shows the
                ' first.
                If hdnPriority.Value = "H" Then
                    Sel_Priority.SelectedIndex = 1
                Else
                    Sel_Priority.SelectedIndex = 0
                End If
                Sel_Priority.Disabled = True
                hdnReqTo.Value = dtblRequestList.Rows(0)("ReqTo")
                ' The request target "S" fills the store code and description; any other value is
                ' treated as a pharmacy request and fills the pharmacy fields.
                If hdnReqTo.Value = "S" Then
                    div_reqFrom.InnerText = "Store"
                    hdnStoreCode.Value = dtblRequestList.Rows(0)("StoreCode")
                    hdnRequsetFrom.Value = dtblRequestList.Rows(0)("StoreDesc")
                Else
                    div_reqFrom.InnerText = "Pharmacy"
                    hdnPharCode.Value = dtblRequestList.Rows(0)("PharmCode")
                    hdnRequsetFrom.Value = dtblRequestList.Rows(0)("PharmDesc")
                End If
                ' hdnEdtDbSerialNo now holds the database serial that UpdateDate and the AddRow
                ' authentication check use.
                hdnEdtDbSerialNo.Value = dtblRequestList.Rows(0)("StoreReqSlno")
                cmbStore.SelectedValue = dtblRequestList.Rows(0)("StoreCode")
            End If
            objDto.StoreRqtTo = hdnReqTo.Value
            objDto.StoreCode = hdnStoreCode.Value
            objDto.PharmCode = hdnPharCode.Value
            objDto.StoreDestMhcode = cmbHospital.SelectedValue

            Dim objbll As New Cylaza.Mediware.CAS.Domain.PharmacyStoreBLL
            dtblReq = objbll.GetRequestedItemList(objDto)
            ' The business layer's column names are renamed to the names the grid and the rebuild
            ' loops read, so the lines bind exactly like rows built on screen.
            dtblReq.Columns("IndexSlno").ColumnName = "Slno"
            dtblReq.Columns("RowSlno").ColumnName = "ItemSlno"
            dtblReq.Columns("SrcSlno").ColumnName = "DbSerialNo"
            dtblReq.Columns("SrcCancel").ColumnName = "ItemCancel"
            dtblReq.Columns("OrderNo").ColumnName = "ItemOrder"
            dtblReq.Columns("ItemCode").ColumnName = "MedCode"
            dtblReq.Columns("MedDesc").ColumnName = "MedName"
            dtblReq.Columns("ReorderLevel").ColumnName = "ReoLevel"
            dtblReq.Columns("ReorderQty").ColumnName = "ReoQty"
            dtblReq.Columns("ItemQty").ColumnName = "Qty"
            dtblReq.Columns("SRN_QTY").ColumnName = "PQty"
            dtblReq.Columns("OQOH").ColumnName = "QOH"
            dtblReq.Columns("UNC_ALIAS").ColumnName = "UOM"
            dtblReq.Columns("SRN_REMARK").ColumnName = "REMARKS"
            dtblReq.Columns("MedAlias").ColumnName = "MedAlias"
            dtblReq.Columns("MedCatCode").ColumnName = "MedCatCode"
            dtblReq.Columns("MedCatName").ColumnName = "MedCatName"
            ' Only the first line's cancel flag is checked; "Y" shows a warning but does not stop
            ' the grid from loading. An empty result makes Rows(0) throw, and the catch only logs
            ' it.
            If dtblReq.Rows(0)("ItemCancel") = "Y" Then
                _genfun.RunScript(Me, "ShowError('Warning','Cannot Edit Entry, Already Cancel');", True)
            End If
            RptrStoreRequestTable.DataSource = dtblReq
            RptrStoreRequestTable.DataBind()
            ' Any line with SUPQTY above zero marks the request as partly supplied, which locks
            ' editing just like a closed request.
            For Each dr As DataRow In dtblReq.Rows
                If dr("SUPQTY") > 0 Then
                    SuppStatus = True
                End If
            Next
            ' A locked request has its row buttons and the btnHide elements hidden and Save
            ' disabled; otherwise those elements are shown and Save is enabled again.
            If OrderStatus = True Or SuppStatus = True Then
                For Each lstRpt As RepeaterItem In RptrStoreRequestTable.Items
                    CType(lstRpt.FindControl("DietListingimgEdit"), ImageButton).Visible = False
                    CType(lstRpt.FindControl("DietListingimgDelete"), ImageButton).Visible = False
                Next
                _genfun.RunScript(Me, "$('.btnHide').hide();", True)
                SaveButton.Enabled = False
            Else
                _genfun.RunScript(Me, "$('.btnHide').show();", True)
                SaveButton.Enabled = True
            End If

        Catch exp As Exception
            _genfun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & exp.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, exp, "", "")
        End Try
    End Sub
    ''' <summary>
    ''' Validates the grid and then routes by page state: "I" inserts through SaveData, and "E"
    ''' updates through UpdateDate; on success both reset the form to a blank new requisition.
    ''' </summary>
    Protected Sub SaveButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SaveButton.Click
        Try
            If ValidatePage() = False Then
                Exit Sub
            End If
            If hdnPageState.Value = "I" Then
                Dim objSaveResult
                objSaveResult = SaveData()
                If IsNothing(objSaveResult) Then
                    _genfun.RunScript(Me, "ShowError('Error','Failed to save ');", True)
                Else
                    ' "Q" means SaveData has already shown the quantity warning; "N" means every
                    ' row was cancelled.
                    If objSaveResult.ToString = "Q" Then Exit Sub
                    If objSaveResult.ToString = "N" Then
                        _genfun.RunScript(Me, "ShowError('Warning','Please add any item');", False)
                        Exit Sub
                    End If
                    ' The insert result is used late-bound here, so it must expose StoreReqSlno;
                    ' its value goes to the print button before the form is cleared.
                    btnPrint.Attributes.Add("data-code", objSaveResult.StoreReqSlno)
                    initializeRepeater()
                    LoadPageInitData()
                    _genfun.RunScript(Me, "ShowError('Info','Data Saved Successfully ');", True)
                    cmbHospital.Enabled = True
                    cmbStore.Enabled = True
                    ' "Print" tells MsgButton_Click to trigger the print button when the message
                    ' dialog's button is pressed.
                    hdnActionState.Value = "Print"
                    hdnPharCode.Value = ""
                    hdnStoreCode.Value = ""
                    pageStateInsert()
                    sel_ReqTyle.Disabled = False
                    Sel_Priority.Disabled = False
                    LoadPageInitData()
                    initializeRepeater()
                    hdnPharCode.Value = ""
                    hdnStoreCode.Value = ""
                End If
            ElseIf hdnPageState.Value = "E" Then
                ' A False result covers a zero quantity, an exception and a refused update, so the
                ' generic "Cannot Update" text appears in all three cases.
                If UpdateDate() = True Then
                    _genfun.RunScript(Me, "ShowError('Info','Data Updated Successfully ')", False)

                    cmbHospital.Enabled = True
                    cmbStore.Enabled = True
                    pageStateInsert()
                    sel_ReqTyle.Disabled = False
                    Sel_Priority.Disabled = False
                    LoadPageInitData()
                    initializeRepeater()

                    hdnPharCode.Value = ""
                    hdnStoreCode.Value = ""
                    sel_ReqTyle.Disabled = False
                    Sel_Priority.Disabled = False
                Else
                    _genfun.RunScript(Me, "disableReqFromList();", True)
                    ShowMessage("Error Cannot Update")

                End If
            End If
        Catch ex As Exception
            _genfun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
            _genfun.RunScript(Me, "ShowError('Error','Failed to save ');", True)
        End Try
    End Sub
    ''' <summary>
    ''' Registers a confirm prompt that clicks the print button when accepted; an empty serial
    ''' registers an empty script under the same fixed key, so at most one such prompt is registered
    ''' per request.
    ''' </summary>
    Private Sub ShowPopUp(ByVal nSerialNo As String)
        Dim scriptstring As String
        scriptstring = ""
        If nSerialNo.Length > 0 Then
            scriptstring = "var cnfm=confirm('Do you want to print ?'); if (cnfm) { $('#btnPrint').trigger('click'); } "
        End If
        System.Web.UI.ScriptManager.RegisterStartupScript(Me, Me.GetType(), "ShowAlert", scriptstring, True)
    End Sub
    ''' <summary>
    ''' Dispatches the shared message dialog's button by hdnActionState, which the history grid's
    ''' cancel command sets to "CancelMasterEntry" and a successful insert sets to "Print".
    ''' </summary>
    Protected Sub MsgButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MsgButton.Click
        If hdnActionState.Value = "CancelMasterEntry" Then
            CancelMasterListEntry()
        End If
        If hdnActionState.Value = "Print" Then
            _genfun.RunScript(Me, "$('#btnPrint').trigger('click');", True)
        End If
    End Sub
    ''' <summary>
    ''' Page method for client script calls; being Shared it has no page instance or controls, so it
    ''' creates its own business object and returns the reorder level and reorder quantity as
    ''' DataSet XML.
    ''' </summary>
    <System.Web.Services.WebMethod()>
    Public Shared Function GetReorderLevel(itemCode As String, storeCode As String) As String
        Try
            Dim dtblStoreDetails As DataTable
            Dim _IndentBLL As New Cylaza.Mediware.CAS.Domain.IndentBLL
            Dim _PharmacyStoreBll As New Cylaza.Mediware.CAS.Domain.PharmacyStoreBLL
            dtblStoreDetails = _PharmacyStoreBll.GetReorderLevel(itemCode, storeCode)

            Dim dsStoreDetails As New DataSet
            Dim dtblData As New DataTable
            Dim dtRow As DataRow
            dtblData.Columns.Add("ReorderLevel")
            dtblData.Columns.Add("ReorderQty")
            dtRow = dtblData.NewRow
            ' Missing rows and empty values both become "0", so the client always receives one row
            ' with two values; column lookup by name in a DataTable ignores case when there is
            ' only one match, so "Reorderlevel" writes the ReorderLevel column.
            If dtblStoreDetails.Rows.Count <> 0 Then
                If Not dtblStoreDetails.Rows(0)("ITN_REMINLVL") = "" Then
                    dtRow("Reorderlevel") = dtblStoreDetails.Rows(0)("ITN_REMINLVL")
                Else
                    dtRow("Reorderlevel") = "0"
                End If
                If Not dtblStoreDetails.Rows(0)("ITN_REORDERQTY") = "" Then
                    dtRow("ReorderQty") = dtblStoreDetails.Rows(0)("ITN_REORDERQTY")
                Else
                    dtRow("ReorderQty") = "0"
                End If

            Else
                dtRow("Reorderlevel") = "0"
                dtRow("ReorderQty") = "0"
            End If
            dtblData.Rows.Add(dtRow)
            dsStoreDetails.Tables.Add(dtblData)
            Return dsStoreDetails.GetXml()
        Catch ex As Exception
            ' Any exception returns Nothing, which the client receives as an empty result.
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Page method that reports whether the session's store has rows in the store-request marking
    ''' data: Count is 1 when any row exists and 0 otherwise, returned as DataSet XML; the lookup
    ''' uses the session store counter from the current HTTP context.
    ''' </summary>
    <System.Web.Services.WebMethod()>
    Public Shared Function GetPendingReceipt(storeCode As String) As String
        Try
            Dim dtblStoreDetails As DataTable
            Dim _IndentBLL As New Cylaza.Mediware.CAS.Domain.IndentBLL
            Dim _PharmacyStoreBll As New Cylaza.Mediware.CAS.Domain.PharmacyStoreBLL
            dtblStoreDetails = _PharmacyStoreBll.GetMasterDataForSRMarking(HttpContext.Current.Session("StoreCounter"))

            Dim dsStoreDetails As New DataSet
            Dim dtblData As New DataTable
            Dim dtRow As DataRow
            dtblData.Columns.Add("Count")
            dtRow = dtblData.NewRow
            If dtblStoreDetails.Rows.Count > 0 Then
                dtRow("Count") = 1
            Else
                dtRow("Count") = "0"
            End If
            dtblData.Rows.Add(dtRow)
            dsStoreDetails.Tables.Add(dtblData)
            Return dsStoreDetails.GetXml()
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    Public Function FormatDecimal(ByVal sNumber As String) As String
        Dim sAmt As String
        sAmt = "0.00"
        Return sAmt
    End Function
    ''' <summary>
    ''' Returns to the blank new-requisition view: a client call restores the layout, a fresh number
    ''' is reserved, the grid is emptied and the state is set to insert.
    ''' </summary>
    Protected Sub BackButton_ServerClick(sender As Object, e As EventArgs) Handles BackButton.ServerClick
        _genfun.RunScript(Me, "changeToPageLoadView();", True)
        LoadPageInitData()
        initializeRepeater()
        hdnPharCode.Value = ""
        hdnStoreCode.Value = ""
        hdnPageState.Value = "I"
    End Sub
    ''' <summary>
    ''' Applies the compact listing layout and reruns the history search with the current filter
    ''' values.
    ''' </summary>
    Protected Sub btnPendingSearch_ServerClick(sender As Object, e As EventArgs) Handles btnPendingSearch.ServerClick
        Try
            _genfun.RunScript(Me, " $('#upperDiv').css('height', '38px');$('#LabDiv').css('height', '92%');" &
                                       "$('#btnNew').show();$('#BtnView').hide();", True)
            GetStoreRequisitionHistory()
        Catch exp As Exception
            _genfun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & exp.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, exp, "", "")
        End Try
    End Sub
    ''' <summary>
    ''' Handles the history grid: EditRow opens the requisition in the entry view, and DeleteRow, if
    ''' issuing has not started, stores the serial and action and opens a confirm dialog whose
    ''' button runs CancelMasterListEntry.
    ''' </summary>
    Protected Sub RptrStoreReqHistory_ItemCommand(source As Object, e As RepeaterCommandEventArgs) Handles RptrStoreReqHistory.ItemCommand
        Dim objStoreDto As New Cylaza.Mediware.CAS.Core.StoreNewRequisitionDto
        objStoreDto.StoreReqSlno = e.CommandArgument.ToString
        Select Case e.CommandName
            Case "EditRow"
                _genfun.RunScript(Me, "disableReqFromList();", True)
                RptrStoreRequestEdit(e.CommandArgument.ToString)
                div_PreviousReqListing.Visible = False
                div_RequisitionTable.Visible = True
                PageSearch.Visible = False
                divMain.Visible = True
                btnNew.Visible = False
                SaveButton.Visible = True
                btnNew.Visible = True
            Case "DeleteRow"
                Dim CheckStatus As Integer
                CheckStatus = _PharmacyStoreBll.CheckForCancelRequisitionStatus(objStoreDto)
                ' A positive count from the status check means items have already been issued
                ' against this requisition, so it cannot be cancelled.
                If CheckStatus > 0 Then
                    _genfun.RunScript(Me, "ShowError('Warning','Cannot Cancel Requisition, Item Issuing Started')", True)
                Else
                    hdnEdtDbSerialNo.Value = e.CommandArgument.ToString()
                    hdnActionState.Value = "CancelMasterEntry"
                    ' The serial is encoded with JavaScriptStringEncode before it is placed inside
                    ' the quoted script argument.
                    _genfun.RunScript(Me, "UserMsgBox('Cancel Entry SerialNo:" & HttpUtility.JavaScriptStringEncode(hdnEdtDbSerialNo.Value) & "','Cancel Operation')", False)
                End If
                _genfun.RunScript(Me, " $('#upperDiv').css('height', '38px');$('#LabDiv').css('height', '92%');" &
                                  "$('#btnNew').show();$('#BtnView').hide();", True)
        End Select
    End Sub
    ''' <summary>
    ''' Checks the history date range: both dates must be present, must parse as dd/MM/yyyy, and
    ''' From must not be after To.
    ''' </summary>
    Private Function ValidatePrevData() As Boolean
        Dim objdate As Date
        Dim objdate1 As Date

        Try
            If txtFromDate.Value = "" Then
                _genfun.RunScript(Me, "ShowError('Warning','Please enter From date')", False)
                txtFromDate.Focus()
                Return False
            End If
            If txtToDate.Value = "" Then
                _genfun.RunScript(Me, "ShowError('Warning','Please enter To date')", False)
                txtToDate.Focus()
                Return False
            End If
            If Not _genfun.ConvertToDate(txtFromDate.Value, objdate, "dd/MM/yyyy") Then
                _genfun.RunScript(Me, "ShowError('Warning','Error in From Date')", False)
                txtFromDate.Focus()
                Return False
            End If
            If Not _genfun.ConvertToDate(txtToDate.Value, objdate1, "dd/MM/yyyy") Then
                _genfun.RunScript(Me, "ShowError('Warning','Error in To Date')", False)
                txtToDate.Focus()
                Return False
            End If
            ' DateDiff counts days from From to To, so a From two days after To gives -2 and is
            ' rejected, while equal dates give 0 and pass.
            If DateDiff("d", objdate, objdate1) < 0 Then
                _genfun.RunScript(Me, "ShowError('Warning','From Date cannot be greater than To Date')", False)
                txtFromDate.Focus()
                Return False
            End If
            Return True
        Catch exp As Exception
            _genfun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & exp.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, exp, "", "")
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Returns False, with a warning, when the store allows only one open request and requests
    ''' older than the configured number of days still wait for issue marking; it also returns False
    ''' on an exception.
    ''' </summary>
    Public Function CheckForStoreReqPendingList() As Boolean
        Dim objectdate As Date
        Dim strpreviousdate As String
        Dim nReqdays As Integer
        Dim dtblPendingList As New DataTable
        Try
            dtblPendingList = (New Cylaza.Mediware.CAS.Domain.IndentBLL).CheckForStoreReqPendingList()
            If Not IsNothing(dtblPendingList) Then
                If dtblPendingList.Rows.Count > 0 Then
                    ' A null multi-request flag is treated as "N"; any other flag skips the check
                    ' and returns True.
                    If IIf(IsDBNull(dtblPendingList.Rows(0)("ouc_multireq")), "N", dtblPendingList.Rows(0)("ouc_multireq")) = "N" Then
                        nReqdays = IIf(IsDBNull(dtblPendingList.Rows(0)("OUN_STREREQDAYS")), 0, dtblPendingList.Rows(0)("OUN_STREREQDAYS"))
                        ' The cutoff is today minus the configured days (null counts as 0); with 3
                        ' days it is three days before today, formatted as dd/MM/yyyy and parsed
                        ' back into objectdate for the detail query.
                        strpreviousdate = Format(Date.Today.Date.AddDays(-Val(nReqdays)), "dd/MM/yyyy")
                        _genfun.ConvertToDate(strpreviousdate, objectdate, "dd/MM/yyyy")
                        dtblPendingList = New Cylaza.Mediware.CAS.Domain.IndentBLL().CheckForStoreReqPendingListDetails(objectdate, nReqdays)
                        ' The detail query must return a row with countval; any count above zero
                        ' blocks the new request.
                        If dtblPendingList.Rows(0)("countval") > 0 Then
                            _genfun.RunScript(Me, "ShowError('Warning','Please Do Store Issue Marking ');", False)
                            Return False
                        End If
                    End If
                End If
            End If
            Return True
        Catch exp As Exception
            _genfun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & exp.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, exp, "", "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Changing the destination hospital rebuilds the store list, which again leaves out the user's
    ''' own store when the hospital is the user's own.
    ''' </summary>
    Protected Sub cmbHospital_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbHospital.SelectedIndexChanged
        Try
            FillStore(cmbHospital.SelectedValue)
        Catch exp As Exception
            _genfun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & exp.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, exp, "", "")
            _genfun.RunScript(Me, "ShowError('Error','Error on change hospital ');", True)
        End Try

    End Sub

    Protected Sub cmbStore_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbStore.SelectedIndexChanged

    End Sub
    ''' <summary>
    ''' Searches past store requisitions of the session store counter for today's financial year,
    ''' within the From/To dates and optionally one document number, and binds them to the history
    ''' grid.
    ''' </summary>
    Public Sub GetStoreRequisitionHistory()
        Try
            Dim dtStoreHistory As DataTable
            dtStoreHistory = New DataTable
            Dim objReqBE As New Cylaza.Mediware.CAS.Core.StoreNewRequisitionDto
            Dim objStore As New Cylaza.Mediware.CAS.Domain.SettingsBLL
            ' outletCode is left empty and the target is "S", so only store-addressed requests are
            ' listed.
            objReqBE.outletCode = Nothing
            objReqBE.StoreReqStCode = Session("StoreCounter").ToString()
            objReqBE.StoreReqFinYear = objStore.GetFinancialYear(Date.Now.Date)
            objReqBE.StoreRqtTo = "S"

            Dim objdatefrom As Date
            Dim objdateto As Date

            If txtFromDate.Value = "" Then
                _genfun.RunScript(Me, "ShowError('Warning','Please enter From date')", False)
                txtFromDate.Focus()
                Exit Sub
            End If
            If txtToDate.Value = "" Then
                _genfun.RunScript(Me, "ShowError('Warning','Please enter To date')", False)
                txtToDate.Focus()
                Exit Sub
            End If
            If Not _genfun.ConvertToDate(txtFromDate.Value, objdatefrom, "dd/MM/yyyy") Then
                _genfun.RunScript(Me, "ShowError('Warning','Error in From Date')", False)
                txtFromDate.Focus()
                Exit Sub
            End If
            If Not _genfun.ConvertToDate(txtToDate.Value, objdateto, "dd/MM/yyyy") Then
                _genfun.RunScript(Me, "ShowError('Warning','Error in To Date')", False)
                txtToDate.Focus()
                Exit Sub
            End If
            objReqBE.StoreReqFromDate = objdatefrom
            objReqBE.StoreReqToDate = objdateto
            If txtDocId.Value.Trim <> "" Then
                Dim strDocId As String
                Dim nDomentLength As Integer
                strDocId = txtDocId.Value.Trim
                nDomentLength = strDocId.Length
                ' Document numbers are zero-padded on the left to six characters, so "123"
                ' searches for "000123"; longer input is sent unchanged.
                objReqBE.SrCode = strDocId.PadLeft(6, "0"c)
            End If

            dtStoreHistory = _IndentBLL.GetStoreRequestsList(objReqBE, True)
            If dtStoreHistory.Rows.Count > 0 Then
                RptrStoreReqHistory.DataSource = dtStoreHistory
                RptrStoreReqHistory.DataBind()
            Else
                ' An empty result binds an empty table so that rows from an earlier search are
                ' cleared.
                RptrStoreReqHistory.DataSource = New DataTable
                RptrStoreReqHistory.DataBind()
                Exit Sub
            End If
        Catch exp As Exception
            _genfun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & exp.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, exp, "", "")
            _genfun.RunScript(Me, "ShowError('Error','Failed to load  ');", True)
        End Try

    End Sub
    ''' <summary>
    ''' Switches to the history view: it loads the list with the current filters, hides the entry
    ''' panels, and disables the hospital and store lists and Save until New is pressed.
    ''' </summary>
    Protected Sub BtnView_Click(sender As Object, e As EventArgs) Handles BtnView.Click
        Dim objGenFun As New GenFunction
        GetStoreRequisitionHistory()
        div_PreviousReqListing.Visible = True
        div_RequisitionTable.Visible = False
        PageSearch.Visible = True
        divMain.Visible = False
        cmbHospital.Enabled = False
        cmbStore.Enabled = False
        SaveButton.Visible = False
        btnNew.Visible = True
        objGenFun.RunScript(Me, " $('#upperDiv').css('height', '38px');$('#LabDiv').css('height', '92%');" &
                                       "$('#btnNew').show();$('#BtnView').hide();", True)
        txtDocId.Focus()
    End Sub

    ''' <summary>
    ''' Resets the filters to yesterday through today with no document number and reloads the
    ''' history.
    ''' </summary>
    Protected Sub btnClear_ServerClick(sender As Object, e As EventArgs) Handles btnClear.ServerClick
        Try
            _genfun.RunScript(Me, " $('#upperDiv').css('height', '38px');$('#LabDiv').css('height', '92%');" &
                                       "$('#btnNew').show();$('#BtnView').hide();", True)
            txtToDate.Value = Date.Now.Date.ToString("dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture)
            txtFromDate.Value = Date.Now.Date.AddDays(-1).ToString("dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture)
            txtDocId.Value = ""
            GetStoreRequisitionHistory()
        Catch exp As Exception
            _genfun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & exp.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, exp, "", "")
        End Try

    End Sub

    ''' <summary>
    ''' Opens a blank entry view in insert state: it empties the grid, unlocks the header controls
    ''' and reserves a new requisition number, as LoadPageInitData does.
    ''' </summary>
    Protected Sub btnNew_Click(sender As Object, e As EventArgs) Handles btnNew.Click
        div_PreviousReqListing.Visible = False
        div_RequisitionTable.Visible = True
        PageSearch.Visible = False
        divMain.Visible = True
        btnNew.Visible = False
        RptrStoreRequestTable.DataSource = New DataTable
        RptrStoreRequestTable.DataBind()
        cmbHospital.Enabled = True
        cmbStore.Enabled = True
        sel_ReqTyle.Disabled = False
        Sel_Priority.Disabled = False
        SaveButton.Visible = True
        SaveButton.Enabled = True
        hdnPageState.Value = "I"
        Dim strNewRequisitionNo As String
        strNewRequisitionNo = _IndentBLL.GetNewStoreRequisitionNo.ToString
        div_lblDocId.InnerText = strNewRequisitionNo
        hdnReqDocId.Value = strNewRequisitionNo
    End Sub

    ''' <summary>
    ''' Fills the grid with reorder-level items for the session hospital and store and the chosen
    ''' destination, and shows one page at a time when a MaxItems request value is present.
    ''' </summary>
    Protected Sub btnLoadReOrder_ServerClick(sender As Object, e As EventArgs) Handles btnLoadReOrder.ServerClick
        Dim _PharmacyStoreBll As New Cylaza.Mediware.CAS.Domain.PharmacyStoreBLL
        Dim dtReoList1 As DataTable = New DataTable
        Try
            Dim strReorderLevel As String = hdnReorderLevel.Value
            Dim HospCode = Session("HoCode")
            Dim StoreCode = Session("StoreCounter")
            Dim ToCode = cmbHospital.SelectedValue
            Dim ToStore = cmbStore.SelectedValue

            Dim Maxitems As Integer = 0
            ' Request(...) searches the query string, form, cookies and server variables; when
            ' MaxItems is absent no paging is done and the full list is bound.
            If Len(Request("MaxItems")) > 0 Then
                Maxitems = Val(Request("MaxItems"))
            End If

            Dim PageNo = Val(ddlPageNo.SelectedValue)
            ' An empty or non-numeric page selection falls back to page 1.
            If PageNo = 0 Then PageNo = 1
            dtReoList1 = _PharmacyStoreBll.GetReorderLevelItem(strReorderLevel, HospCode, StoreCode, ToCode, ToStore)

            ' An empty SupQty column is added so that rows loaded here carry the same field the
            ' grid checks; with no supplied quantity their edit and delete buttons stay visible.
            dtReoList1.Columns.Add("SupQty")
            Dim Totitems As Double = dtReoList1.Rows.Count
            Dim TotPages, StPage, j As Double

            If Maxitems > 0 Then
                ' StPage is the number of items before the chosen page; with 20 per page, page 3
                ' gives 40, so the filter below keeps items whose itemslno is above 40 and at most
                ' 60.
                StPage = Maxitems * (Val(PageNo) - 1)
                If Totitems > Maxitems And Maxitems > 0 Then
                    hdnpage.Value = "Y"
                    _genfun.RunScript(Me, "$('#divPageNo').show();", True)
                    ' The page list is rebuilt only when a page was not just picked, so choosing a
                    ' page keeps its selection; 45 items at 20 per page give Ceiling(2.25) = 3
                    ' pages.
                    If hdnPageSelected.Value <> "Y" Then
                        TotPages = Math.Ceiling(Totitems / Maxitems)
                        ddlPageNo.Items.Clear()
                        For j = 1 To TotPages
                            ddlPageNo.Items.Insert(j - 1, New ListItem(j, j))
                        Next
                    End If
                    ' The filter assumes itemslno numbers the items 1..n; if no item falls in the
                    ' range, the unfiltered list is bound.
                    If dtReoList1.Select("itemslno<=" & StPage + Maxitems & " and itemslno>" & StPage, "").Length > 0 Then
                        dtReoList1 = dtReoList1.Select("itemslno<=" & StPage + Maxitems & " and itemslno>" & StPage, "itemslno").CopyToDataTable()
                    End If
                End If
            End If
            RptrStoreRequestTable.DataSource = dtReoList1
            RptrStoreRequestTable.DataBind()
            ' The flag goes back to "N" so that the next plain load rebuilds the page list.
            hdnPageSelected.Value = "N"

        Catch exp As Exception
            _genfun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & exp.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, exp, "", "")
        End Try
    End Sub

    ''' <summary>
    ''' Marks that a page was picked, so the reload keeps the current page list and shows only that
    ''' page.
    ''' </summary>
    Protected Sub ddlPageNo_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ddlPageNo.SelectedIndexChanged
        hdnPageSelected.Value = "Y"
        btnLoadReOrder_ServerClick(sender, e)
    End Sub

End Class
