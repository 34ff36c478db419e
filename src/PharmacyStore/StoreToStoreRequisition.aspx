<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="StoreToStoreRequisition.aspx.vb"
    Inherits="StoreToStoreRequisition" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server">
    <title>Store Requisition</title>
    <link href="../css/EMRPatientRecord.css" rel="stylesheet" type="text/css" />
    <link href="../css/NSStyle.css" rel="stylesheet" type="text/css" />
    <link href="../css/EMRStyle.css" rel="stylesheet" type="text/css" />
    <link href="../jqueryui/css/cupertino/jquery-ui-1.10.0.custom.css" rel="stylesheet"
        type="text/css" />
    <link href="../CSS/jquery-DT-pagination.css" rel="stylesheet" type="text/css" />

    <script src="../jquery/jquery.1.11.min.js" type="text/javascript"> </script>

    <script src="../jquery/bootstrap/3.2.0/js/bootstrap.min.js" type="text/javascript"> </script>

    <script src="../jqueryui/jquery-ui-1.10.0.custom.js" type="text/javascript"> </script>

    <script src="../Scripts/jquery.dataTables.min.js" type="text/javascript"> </script>

    <script src="../Scripts/PharmacyStore/StoreToStoreRequisition.js"
        type="text/javascript"> </script>

    <script src="../Scripts/PharmacyStore/ReOrderLevel.js"
        type="text/javascript"> </script>

    <script type="text/javascript" src="../Scripts/JsSmartSearch.js"></script>

    <script type="text/javascript" src="../Scripts/Messages.js"></script>

    <script type="text/javascript" src="../Scripts/Lib.js"></script>

    <script type="text/javascript" src="../Scripts/FixedHeaderTable.js"></script>

    
</head>
<body>
    <script type="text/javascript">
        var StoreCounter = '<%=Session("StoreCounter")%>';
        var MsgButtonId = '<%=MsgButton.ClientID%>';
    </script>
    <form id="StoreRequisition" runat="server">
  
    <div id="divErrorMessage">
    </div>
    <div id="div_userMsg" style="display: none">
        <div class="Clear">
        </div>
        <div id="MsgToUserText">
        </div>
    </div>
    <asp:ScriptManager ID="ScriptManager1" runat="server">
    </asp:ScriptManager>
            <asp:UpdateProgress ID="divLoadMessage" runat="server">
            <ProgressTemplate>
                <div class="divNormalMessage">
                    Processing.. Please Wait...
                </div>
            </ProgressTemplate>
        </asp:UpdateProgress>
        <div id="divMessage" class="divNormalMessage" style="display: none">
        </div>
    <asp:UpdatePanel ID="UpdatePanel1" runat="server">
            <ContentTemplate>
                <div id="DivPageToDisplay" style="width: 100% !important;">
                        <input type="hidden" id="hdnPageState" runat="server" value="I" />
                        <input type="hidden" id="hidReceipt" runat="server" value="I" />
                        <input type="hidden" id="hdnEdtDbSerialNo" runat="server" value="" />
                        <input type="hidden" id="hdnRequsetFrom" runat="server" value="" />
                        <input type="hidden" id="hdnOutletCode" runat="server" value="" />
                        <input type="hidden" id="hdnReqDocId" runat="server" value="" />
                        <input type="hidden" id="hdnReqType" runat="server" value="P" />
                        <input type="hidden" id="hdnReqtBy" runat="server" value="" />
                        <input type="hidden" id="hdnPriority" runat="server" value="L" />
                        <input type="hidden" id="hdnReqTo" runat="server" value="" />
                        <input type="hidden" id="hdnReqFrom" runat="server" value="" />
                        <input type="hidden" id="hdnPharCode" runat="server" value="" />
                        <input type="hidden" id="hdnStoreCode" runat="server" value="" />
                        <input type="hidden" id="hdnStoreRemarks" runat="server" value="" />
                        <input type="hidden" id="hdnActionState" runat="server" />
                        <input type="hidden" id="hdnSrcSlno" runat="server" />
                        <input type="hidden" id="hdnpage" runat="server" />
                        <input type="hidden" id="hdnPageSelected" runat="server" />
                    </div>
                    <div id="PageBody" style="height:100%;width:100%;box-sizing:border-box;">
                        <div class="TitleDisplay">
                            <span id="spHead" runat="server"></span>
                    </div>
                    <div id="divMain" runat="server" style="width:100%;height:100%;box-sizing:border-box;background-color:rgb(240,240,240);">
                       
                                <div style="width:100%;height:100%;" class="Clear">
                                    <div id="div_lblDocId" runat="server" class="bedshift_popup_txt2">
                                </div>
                                    <div id="div_lblsysdate" runat="server" class="bedshift_popup_txt2">
                                </div>
                                    <div id="div_SelReqType" runat="server" class="bedshift_popup_txt2">
                                    <select id="sel_ReqTyle" runat="server" class="input_allocate  Mandatory jumpFocusToNext"
                                            tabindex="1" autofocus>
                                            <option value="P">Specific</option>
                                            <option value="S">Stock</option>
                                        </select>
                                </div>
                                    <div id="div_SelPriority" runat="server" class="bedshift_popup_txt2">
                                    <select id="Sel_Priority" runat="server" class="input_allocate  Mandatory jumpFocusToNext"
                                            tabindex="2">
                                            <option value="L">Low</option>
                                            <option value="H">High</option>
                                        </select>
                                </div>
                                    <div id="DivSelctedStore" runat="server" class="bedshift_popup_txt2">
                                </div>
                                    <div class="bedshift_popup_txt2">
                                        <asp:DropDownList ID="ddlPageNo" CssClass="FocusNxt" runat="server" AutoPostBack="true" Style="width: 50px;">
                                        </asp:DropDownList>
                                    </div>
                                    <div id="div_lblHosp" runat="server" class="bedshift_popup_txt2">
                                </div>
                                    <div id="div_lblReqUser" runat="server" class="bedshift_popup_txt2">
                                    </div>
                                    <div class="Clear">
                                    </div>
                                </div>
                                <div id="div_reqFrom" runat="server" class="bedshift_popup_txt1">
                                    Request To
                                </div>
                                <div class="bedshift_popup_txt2" style="border: none;">
                                    <asp:DropDownList ID="cmbHospital" runat="server" AutoPostBack="true" Style="width: 47%;"
                                        class="Mandatory">
                                    </asp:DropDownList>
                                    <asp:DropDownList ID="cmbStore" runat="server" Style="width: 47%;" class="Mandatory">
                                    </asp:DropDownList>
                                </div>
                                <div class="Clear">
                                </div>
                            </div>

                        <div id="PageSearch" runat="server" Visible="false" style="width:100%;box-sizing:border-box;">
                        <table style="width: 100%">
                            <tr>
                                <td style="width: 55%">
                                    <input type="text" id="txtFromDate" runat="server" onclick="javascript: NewCal('txtFromDate', 'ddmmyyyy')"  class="serchdateclass" style="width: 90%; "
                                        placeholder="From Date" title="From Date" />
                                </td>
                                <td style="width: 33%">
                                    <input type="text" id="txtToDate" runat="server" onclick="javascript: NewCal('txtToDate', 'ddmmyyyy')"  class="serchdateclass"
                                        style="width: 90%; " placeholder="To Date" title="To Date" />
                                </td>
                                <td style="width: 100px">
                                    <input type="text" id="txtDocId" runat="server" class="serchdateclass" style="width: 90%;" maxlength="6"
                                        placeholder="Doc #" title="Doc#" />
                                    </td>
                                    
                                    <td style="text-align:right;">
                                     
                                          <button type="submit" runat="server" id="btnPendingSearch" class="NewButton" style="width: 100px;height:30px;margin-top:1px;
                                          margin-bottom:1px;" accesskey="R" title="Click to search">
                                        Search [Alt+R]</button>
                                    </td>
                                    <td>
                                           <button type="submit"  runat="server" id="btnClear" class="NewButton" style="width: 100px;height:30px;margin-top:1px;
                                          margin-bottom:1px;" accesskey="C" title="Click to Clera">
                                        Clear [Alt+C]</button>
                                    </td>
                                   
                                </tr>
                            </table>
                        </div>
                    <div id="div_RequisitionTable" runat="server" visible="true" style="width:100%;box-sizing:border-box;">
                        <asp:Repeater ID="RptrStoreRequestTable" runat="server">
                            <HeaderTemplate>
                                <table id="tblStoreRequest" style="width: 100%;">
                                    <thead>
                                        <tr>
                                            <th>#</th>
                                            <th>Category</th>
                                            <th>Alias</th>
                                            <th>Item</th>
                                            <th>Qty</th>
                                            <th>P.Qty</th>
                                            <th>QOH</th>
                                            <th>UOM</th>
                                            <th style="display: none;">Reorder Level</th>
                                            <th id="ClassReorder">Reorder Qty</th>
                                            <th>Remarks</th>
                                            <th></th>
                                            <th></th>
                                        </tr>
                                    </thead>
                                    <tbody>
                            </HeaderTemplate>
                            <ItemTemplate>
                      
                                <tr>
                                    <td class='' style="text-align: left;">
                                        <input type="hidden" id="HidSupQty" runat="server" value='<%#Convert.ToString(Container.DataItem("SupQty"), Globalization.CultureInfo.CurrentCulture)%>' />
                                        <input type="hidden" id="hdnItemId" runat="server" value='<%#Convert.ToString(Container.DataItem("ItemSlno"), Globalization.CultureInfo.CurrentCulture)%>' />
                                        <input type="hidden" id="hdnDBSerialNo" runat="server" value='<%#Convert.ToString(Container.DataItem("DbSerialNo"), Globalization.CultureInfo.CurrentCulture)%>' />
                                        <input type="hidden" id="hdnItemCancel" runat="server" value='<%#Convert.ToString(Container.DataItem("ItemCancel"), Globalization.CultureInfo.CurrentCulture)%>' />
                                        <input type="hidden" id="hdnItemOrder" runat="server" value='<%#Convert.ToString(Container.DataItem("ItemOrder"), Globalization.CultureInfo.CurrentCulture)%>' />
                                        <input type="hidden" id="hdnMedCode" runat="server" value='<%#Convert.ToString(Container.DataItem("MedCode"), Globalization.CultureInfo.CurrentCulture)%>' />
                                        <input type="hidden" id="hdnMedAlias" runat="server" value='<%#Convert.ToString(Container.DataItem("MedAlias"), Globalization.CultureInfo.CurrentCulture)%>' />
                                        <input type="hidden" id="hdnMedCatCode" runat="server" value='<%#Convert.ToString(Container.DataItem("MedCatCode"), Globalization.CultureInfo.CurrentCulture)%>' />
                                        <input type="hidden" id="hdnMedCatName" runat="server" value='<%#Convert.ToString(Container.DataItem("MedCatName"), Globalization.CultureInfo.CurrentCulture)%>' />
                                        <input type="hidden" id="hdnMedName" runat="server" value='<%#Convert.ToString(Container.DataItem("MedName"), Globalization.CultureInfo.CurrentCulture)%>' />
                                        <input type="hidden" id="hdnReoLevel" runat="server" value='<%#Convert.ToString(Container.DataItem("ReoLevel"), Globalization.CultureInfo.CurrentCulture)%>' />
                                        <input type="hidden" id="hdnReoQty" runat="server" value='<%#Convert.ToString(Container.DataItem("ReoQty"), Globalization.CultureInfo.CurrentCulture)%>' />
                                        <input type="hidden" id="hdnQty" runat="server" value='<%#Convert.ToString(Container.DataItem("Qty"), Globalization.CultureInfo.CurrentCulture)%>' />
                                        <input type="hidden" id="hdnPQty" runat="server" value='<%#Convert.ToString(Container.DataItem("PQty"), Globalization.CultureInfo.CurrentCulture)%>' />
                                        <input type="hidden" id="hdnQOH" runat="server" value='<%#Convert.ToString(Container.DataItem("QOH"), Globalization.CultureInfo.CurrentCulture)%>' />
                                        <input type="hidden" id="hdnUOM" runat="server" value='<%#Convert.ToString(Container.DataItem("UOM"), Globalization.CultureInfo.CurrentCulture)%>' />
                                        <input type="hidden" id="hdnRemarks" runat="server" value='<%#Convert.ToString(Container.DataItem("REMARKS"), Globalization.CultureInfo.CurrentCulture)%>' />
                                        <%#Convert.ToString(Container.DataItem("Slno"), Globalization.CultureInfo.CurrentCulture)%>
                                    </td>
                                    <td class='' style="text-align: Left; width:15%;" title='<%#Convert.ToString(Container.DataItem("MedCatName"), Globalization.CultureInfo.CurrentCulture)%>'>
                                        <%#Convert.ToString(Container.DataItem("MedCatName"), Globalization.CultureInfo.CurrentCulture)%>
                                    </td>
                                    <td class='' style="text-align: Left;" title='<%#Convert.ToString(Container.DataItem("MedAlias"), Globalization.CultureInfo.CurrentCulture)%>'>
                                        <%#Convert.ToString(Container.DataItem("MedAlias"), Globalization.CultureInfo.CurrentCulture)%>
                                    </td>
                                    <td class='' style="text-align: Left; width: 25%; white-space: normal;
                                         text-overflow: ellipsis;" title='<%#Convert.ToString(Container.DataItem("MedName"), Globalization.CultureInfo.CurrentCulture)%>'>
                                        <%#Convert.ToString(Container.DataItem("MedName"), Globalization.CultureInfo.CurrentCulture)%>
                                    </td>
                                    <td class='' style="text-align: right;" title='<%#Convert.ToString(Container.DataItem("Qty"), Globalization.CultureInfo.CurrentCulture)%>'>
                                      <input type="text" id="txtReqQty" runat="server" value='<%#Convert.ToString(Container.DataItem("Qty"), Globalization.CultureInfo.CurrentCulture)%>'
                                            onkeypress="return NumOnly(event)" class="Mandatory jumpFocusToNext" style="text-align:right;width:91%;" />
                                    </td>
                                    <td class='' style="text-align: right;" title='<%#Convert.ToString(Container.DataItem("PQty"), Globalization.CultureInfo.CurrentCulture)%>'>
                                        <%#Convert.ToString(Container.DataItem("PQty"), Globalization.CultureInfo.CurrentCulture)%>
                                    </td>
                                    <td class='' style="text-align: right;padding-right:5px;" title='<%#Convert.ToString(Container.DataItem("QOH"), Globalization.CultureInfo.CurrentCulture)%>'>
                                        <%#Convert.ToString(Container.DataItem("QOH"), Globalization.CultureInfo.CurrentCulture)%>
                                    </td>
                                    <td class='' style="text-align: left;" title='<%#Convert.ToString(Container.DataItem("UOM"), Globalization.CultureInfo.CurrentCulture)%>'>
                                        <%#Convert.ToString(Container.DataItem("UOM"), Globalization.CultureInfo.CurrentCulture)%>
                                    </td>
                                    <td class='' style="text-align: right;display: none;">
                                        <%#Convert.ToString(Container.DataItem("ReoLevel"), Globalization.CultureInfo.CurrentCulture)%>
                                    </td>
                                    <td id='ClassReorderItem' style="text-align:right !important">
                                        <%#Convert.ToString(Container.DataItem("ReoQty"), Globalization.CultureInfo.CurrentCulture)%>
                                    </td>
                                    <td class='' style="/*text-align: Left; padding-left: 10px; width: 100px; max-width: 100px;
                                        word-break: break-word; overflow: hidden; text-overflow: ellipsis;*/ text-align: left;width: 12%;white-space: normal;" title='<%#Convert.ToString(Container.DataItem("Remarks"), Globalization.CultureInfo.CurrentCulture)%>'>
                                        <%#Convert.ToString(Container.DataItem("Remarks"), Globalization.CultureInfo.CurrentCulture)%>
                                    </td>
                                    <td class='' style="width: 5px;">
                                        <asp:ImageButton ID="DietListingimgEdit" runat="server"
                                            CssClass="NewButton btnHide" ImageUrl="../Img/Edit.png" Style="padding: 2px" CommandArgument='<%#Convert.ToString(Container.DataItem("ItemSlno"), Globalization.CultureInfo.CurrentCulture)%>'
                                            ToolTip="Edit Item" CommandName="EditRow" />
                                    </td>
                                    <td class='' style="width: 5px;">
                                        <asp:ImageButton ID="DietListingimgDelete" Style="padding: 0px; cursor: pointer;display:none;" runat="server" ImageUrl="../Img/Clear.png" CssClass="NewButton "
                                            ToolTip="Delete Row" CommandName="DeleteRow" CommandArgument='<%#Convert.ToString(Container.DataItem("ItemSlno"), Globalization.CultureInfo.CurrentCulture)%>' />
                                    </td>
                                </tr>
                            </ItemTemplate>
                            <FooterTemplate>
                                <tr class="btnHide">
                                    <td style="text-align:left;">
                                        <input type="hidden" id="hidFootItemSlno" runat="server" value="" />
                                        <input type="hidden" id="hidFooterDbSerialNo" runat="server" value="NIL" />
                                        <input type="hidden" id="hidFooterItemCancel" runat="server" value="N" />
                                        <input type="hidden" id="HidFooterItemOrder" runat="server" value="" />
                                        <input type="hidden" id="HidSupQty" runat="server" />
                                    </td>
                                    <td style="width:15%;">
                                        <input type="text" id="txt_MedCat" runat="server" class="clsDictList jumpFocusToNext"
                                            autocomplete="off" style="width: 94%;box-sizing:border-box;" tabindex="7" />
                                        <input type="hidden" id="hdnFooterMedCatCode" runat="server" value="" />
                                    </td>
                                    <td style="">
                                        <input type="text" id="txt_MedAlias" runat="server" class="clsDictList jumpFocusToNext"
                                            autocomplete="off" style="width: 70%;box-sizing:border-box;" tabindex="" disabled="true" />
                                    </td>
                                    <td style="width: 25%;white-space:normal">
                                        <input type="text" id="txt_MedList" runat="server" class="Mandatory clsDictList jumpFocusToNext"
                                            autocomplete="off" style="width: 95%;box-sizing:border-box" tabindex="8" />
                                        <input type="hidden" id="hdnFooterMedCode" runat="server" value="" />
                                    </td>
                                    <td style="text-align: right;">
                                        <input type="text" id="txt_Qty" runat="server" class="Mandatory jumpFocusToNext"
                                            autocomplete="off" style="width: 95%; text-align: right;box-sizing:border-box;"
                                            tabindex="9" onkeypress="return NumOnly(event)" />
                                    </td>
                                    <td style="text-align : right;">
                                        <input type="text" id="txtPQty" runat="server" class="clsDictList jumpFocusToNext"
                                            autocomplete="off" style="width: 95%;box-sizing:border-box;float:right;text-align:right;" tabindex="11"
                                            disabled="true" value="0" />
                                    </td>
                                    <td style="text-align: right;padding-right:5px;">
                                        <input type="text" id="txtQOH" runat="server" class="clsDictList jumpFocusToNext"
                                            autocomplete="off" style="width: 95%;box-sizing:border-box;float:right;text-align:right;" tabindex="12"
                                            disabled="true" value="0" />
                                    </td>
                                    <td style="text-align: left;">
                                        <input type="text" id="txtUOM" runat="server" class="clsDictList jumpFocusToNext"
                                            style="width: 95%;box-sizing:border-box;" tabindex="13" disabled="true" autocomplete="off" />
                                    </td>
                                    <td style="text-align: right;display: none;">
                                        <input type="text" id="txt_ReqLevel" runat="server" value="0" style="width: 95%;
                                            text-align: right; background-color: white;box-sizing:border-box;float:right" disabled="true"
                                            tabindex="14" autocomplete="off" />
                                    </td>
                                    <td style="text-align: right;" id="ClassReorderFooter">
                                        <input type="text" id="txt_ReoQty" runat="server" value="0" style="width: 95%; text-align: right;
                                            background-color: white;box-sizing:border-box;float:right;" disabled="true" tabindex="15"
                                            autocomplete="off" />
                                    </td>
                                    <td style="text-align: left;width: 12%;white-space: normal;">
                                        <textarea id="txtRemarks" runat="server" class="jumpFocusToNext" style="width: 90%;box-sizing:border-box;
                                            text-align: left; height: 22px; resize: none;white-space:normal;" tabindex="16" rows="2" maxlength="90"
                                            autocomplete="off"></textarea>
                                    </td>
                                    <td class='' style="width: 5px;">
                                        <asp:ImageButton ID="StoreReqImagebtnAdd" runat="server"
                                            CssClass="NewButton" ImageUrl="../Img/OK.png" Style="padding: 2px" CommandName="AddRow"
                                            TabIndex="17" ToolTip="Add Item" />
                                    </td>
                                    <td class='' style="width: 5px;">
                                        <asp:ImageButton ID="StoreReqImagebtnClear" runat="server"
                                            CssClass="NewButton" ImageUrl="../Img/Clear.png" Style="padding: 2px" CommandName="ClearTxt"
                                            TabIndex="18" ToolTip="Clear" />
                                    </td>
                                </tr>
                                   </tbody>
                                </table>
                            </FooterTemplate>
                        </asp:Repeater>
                    </div>
                    <div id="div_PreviousReqListing" runat="server" visible="false" style="width: 100%;box-sizing:border-box;height:100%;">
                        <asp:Repeater ID="RptrStoreReqHistory" runat="server">
                            <HeaderTemplate>
                                <table id="tblStoreReqHistory" style="width: 100%;">
                                    <tr>
                                        <th>#</th>
                                        <th style="display: none;">Serial No</th>
                                        <th>Doc #</th>
                                        <th>Date</th>
                                        <th>Requested By</th>
                                        <th>Request To</th>
                                        <th>Priority</th>
                                        <th>Status</th>
                                        <th style="display: none;">To</th>
                                        <th></th>
                                        <th></th>
                                        <th></th>
                                    </tr>
                            </HeaderTemplate>
                            <ItemTemplate>
                                <tr>
                                    <td class='' style="/*padding-left: 10px*/">
                                        <%#Convert.ToString(Container.ItemIndex + 1, Globalization.CultureInfo.CurrentCulture)%>
                                    </td>
                                    <td class='' style="/*padding-left: 10px;*/ display: none">
                                        <%#Convert.ToString(Container.DataItem("StoreReqSlno"), Globalization.CultureInfo.CurrentCulture)%>
                                    </td>
                                    <td class='' style="/*padding-left: 10px*/">
                                        <%#Convert.ToString(Container.DataItem("SrNo"), Globalization.CultureInfo.CurrentCulture)%>
                                    </td>
                                    <td class='' style="/*padding-left: 10px*/">
                                        <%#Convert.ToString(New GenFunction().GetDateString((Container.DataItem("ReqDate")), "dd/MM/yyyy"), Globalization.CultureInfo.CurrentCulture)%>
                                    </td>
                                    <td class='' style="/*padding-left: 10px*/">
                                        <%#Convert.ToString(StrConv(Container.DataItem("ReqUser"), VbStrConv.ProperCase), Globalization.CultureInfo.CurrentCulture)%>
                                    </td>
                                    <td class='' style="/*padding-left: 10px;*/">
                                        <%#Convert.ToString(StrConv((IIf(Container.DataItem("ReqTo") = "P", Container.DataItem("PharmDesc"), Container.DataItem("StoreDesc"))), VbStrConv.ProperCase), Globalization.CultureInfo.CurrentCulture)%>
                                    </td>
                                    <td class='' style="/*padding-left: 10px;*/">
                                        <%#Convert.ToString(IIf(Container.DataItem("ReqPriprity") = "H", "<span class='Legend LGShadow Priority' title='High Priority Request' ><b>High</b></span>", "<span class='Legend LGShadow LowPriority' title='Low Priority Request' ><b>Low</b></span>"), Globalization.CultureInfo.CurrentCulture)%>
                                    </td>
                                    <td class='' style="/*padding-left: 10px;*/">
                                        <%#Convert.ToString(IIf(Container.DataItem("ReqCancel") = "Y", "<span class='Legend LGShadow Cancelled' title='Cancelled' ><b>Cancelled</b></span>", ""), Globalization.CultureInfo.CurrentCulture)%>
                                        <%#Convert.ToString(IIf(Container.DataItem("SRC_CLOSE") = "Y", "<span class='Legend LGShadow Cancelled' title='Close' ><b>Closed</b></span>", ""), Globalization.CultureInfo.CurrentCulture)%>
                                    </td>
                                    <td class='' style="/*padding-left: 10px;*/ display: none">
                                        <%#Convert.ToString(IIf(Container.DataItem("ReqTo") = "P", "Pharmacy", "Store"), Globalization.CultureInfo.CurrentCulture)%>
                                    </td>
                                     <td style="width:2%;text-align:right;">
                                        <asp:ImageButton ID="ListingimgEdit" runat="server" ImageUrl="../Img/Edit.png"
                                            CssClass="NewButton" style='<%#Convert.ToString(If(CBool(Container.DataItem("SRC_CLOSE") = "Y" Or Container.DataItem("ReqCancel") = "Y"), "display:none;padding: 2px", "padding: 2px"), Globalization.CultureInfo.CurrentCulture)%>'
                                            CommandArgument='<%#Convert.ToString(Container.DataItem("StoreReqSlno"), Globalization.CultureInfo.CurrentCulture)%>'
                                            ToolTip="Edit Request" CommandName="EditRow" />
                                    </td>
                                   <td  style="width:2%;">
                                        <asp:ImageButton ID="ListingimgDelete" runat="server" style='<%#Convert.ToString(If(CBool(Container.DataItem("SRC_CLOSE") = "Y" Or Container.DataItem("ReqCancel") = "Y"), "display:none;padding: 3px; cursor: pointer;", "padding: 3px; cursor: pointer;"), Globalization.CultureInfo.CurrentCulture)%>'
                                            CssClass="NewButton" ImageUrl="../Img/Clear.png" CommandArgument='<%#Convert.ToString(Container.DataItem("StoreReqSlno"), Globalization.CultureInfo.CurrentCulture)%>'
                                            ToolTip="Delete Request" CommandName="DeleteRow" />
                                    </td>
                                    <td  style="width:1%;">
                                    <img src="../img/print.png" alt="" class="NewButton imgStorePrint" data-code='<%#Convert.ToString(Container.DataItem("StoreReqSlno"), Globalization.CultureInfo.CurrentCulture)%>'  Style='<%#Convert.ToString(If(Container.DataItem("ReqCancel") = "Y", "display:none;padding: 2px", "padding: 2px"), Globalization.CultureInfo.CurrentCulture)%>' />
                                    </td>
                                </tr>
                            </ItemTemplate>
                            <FooterTemplate>
                                </table>
                            </FooterTemplate>
                        </asp:Repeater>
                     
                    </div>
                    <div id="IpStatusbar" runat="server" style="/*width: 100%;*/ /*margin-top: 25%*//*margin-top:183px;*/float:left;">
                        <div style="float: left;">
                            <table border="1" class="OPbilling_statusbar_tbl bedShiftListingclass">
                                <tbody>
                                    <tr>
                                        <td>
                                            F1 : Request for Hospital
                                        </td>
                                        <td class="shift_record_type_color_date_indication">
                                        </td>
                                        <td>
                                            Request for Hospital
                                        </td>
                                        <td>
                                            F5: Normal Indent / PR
                                        </td>
                                        <td style="background-color: yellow; width: 29px">
                                        </td>
                                        <td>
                                            : Normal Indent / PR
                                        </td>
                                        <td style="background-color: pink; margin: 3px; opacity: 0.5; width: 20px">
                                            &nbsp;
                                        </td>
                                        <td>
                                            : Cancelled Request
                                        </td>
                                        <td style="background-color: pink; width: 30px">
                                        </td>
                                        <td>
                                            : Payment Terms
                                        </td>
                                        <td style="background-color: white; background-image: linear-gradient(white 1px, transparent 1px), linear-gradient(90deg, white 1px, transparent 1px), linear-gradient(rgba(255, 255, 0, .3) 1px, transparent 1px), linear-gradient(90deg, rgba(255, 255, 0, .3) 1px, transparent 1px); background-size: 20px 20px, 20px 20px, 100px 100px, 100px 100px; background-position: -2px -2px, -2px -2px, -2px -2px, -2px -2px; width: 30px">
                                        </td>
                                        <td>
                                            : Discount
                                        </td>
                                        <td align="center" class="rightoldcolorcode">
                                        </td>
                                        <td>
                                        </td>
                                    </tr>
                                </tbody>
                            </table>
                        </div>
                    </div>
                    
                    <asp:Button ID="btnPrint" runat="server" Text="Print"
                        CssClass="NewButton" Style="
                        height: 30px; width: 100px; display: none;" />
                    <input type="button" class="NewButton" name="BackButton" id="BackButton" runat="server"
                        value="Add" style=" height: 30px; width: 100px; display: none;" />
                    <asp:Button ID="SaveButton" runat="server" ToolTip="Click to save"
                        AccessKey="S" Text="Save [Alt+S]" CssClass="NewButton" Style="
                        height: 30px; width: 100px; top: 0px; left: 0px; float: right; margin-right: 1%;" />
                    <asp:Button ID="BtnView" runat="server" ToolTip="Click to view previous"
                        Text="View Previous [Alt+V]" CssClass="NewButton" Style="
                        height: 30px; width: 12em; top: 0px; left: 0px; float: right; margin-right: 1%;"
                        AccessKey="V" />
                    <asp:Button ID="btnNew" runat="server" ToolTip="Click to add new"
                        Text="New [Alt+N]" CssClass="NewButton" Style="display:none;
                        height: 30px; width: 100px; top: 0px; left: 0px; float: right; margin-right: 1%;"
                        AccessKey="N" />
                    <asp:Button ID="MsgButton" runat="server" Text=""
                        CssClass="NewButton" Style="
                        height: 30px; width: 100px; top: 0px; left: 0px; display: none" />
                    <input type="hidden" id="hdnPrint" runat="server" />
                    <input type="button" id="btnLoadReOrder" runat="server" style="display: none;" />
                    <input type="hidden" id="hdnReorderLevel" runat="server" />
                </div>
            </ContentTemplate>
        </asp:UpdatePanel>
    </form>
</body>
</html>
