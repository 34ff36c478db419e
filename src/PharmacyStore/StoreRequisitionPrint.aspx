<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="StoreRequisitionPrint.aspx.vb" Inherits="StoreRequisitionPrint" %>

<!DOCTYPE html>
<html>
<head runat="server">
    <title>Store Requisition</title>
    <style type="text/css">
        body { font-family: Arial, sans-serif; font-size: 12px; }
        td { padding: 3px 8px 3px 0; }
        table.PrintLines { width: 100%; border-collapse: collapse; margin-top: 10px; }
        table.PrintLines th, table.PrintLines td { border: 1px solid #000; padding: 3px; text-align: left; }
    </style>
</head>
<body onload="window.print();">
    <form id="StoreRequisitionPrint" runat="server">
        <h3>Store Requisition</h3>
        <table>
            <tr><td>Doc #</td><td><span id="span_DocNo" runat="server"></span></td><td>Date</td><td><span id="span_ReqDate" runat="server"></span></td></tr>
            <tr><td>Requested By</td><td><span id="span_ReqUser" runat="server"></span></td><td>From Store</td><td><span id="span_FromStore" runat="server"></span></td></tr>
            <tr><td>To Hospital</td><td><span id="span_ToHospital" runat="server"></span></td><td>To Store</td><td><span id="span_ToStore" runat="server"></span></td></tr>
            <tr><td>Type</td><td><span id="span_ReqType" runat="server"></span></td><td>Priority</td><td><span id="span_Priority" runat="server"></span></td></tr>
            <tr><td>Status</td><td colspan="3"><span id="span_Status" runat="server"></span></td></tr>
        </table>
        <asp:Repeater ID="RptrPrintItems" runat="server">
            <HeaderTemplate>
                <table class="PrintLines">
                    <tr><th>#</th><th>Category</th><th>Alias</th><th>Item</th><th>Qty</th><th>UOM</th><th>Remarks</th></tr>
            </HeaderTemplate>
            <ItemTemplate>
                    <tr>
                        <td><%#Container.ItemIndex + 1%></td>
                        <td><%#HttpUtility.HtmlEncode(Container.DataItem("MedCatName"))%></td>
                        <td><%#HttpUtility.HtmlEncode(Container.DataItem("MedAlias"))%></td>
                        <td><%#HttpUtility.HtmlEncode(Container.DataItem("MedDesc"))%></td>
                        <td><%#Container.DataItem("ItemQty")%></td>
                        <td><%#HttpUtility.HtmlEncode(Container.DataItem("UNC_ALIAS"))%></td>
                        <td><%#HttpUtility.HtmlEncode(Container.DataItem("SRN_REMARK"))%></td>
                    </tr>
            </ItemTemplate>
            <FooterTemplate>
                </table>
            </FooterTemplate>
        </asp:Repeater>
    </form>
</body>
</html>
