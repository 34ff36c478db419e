// Reorder level and qty of the item picked in the entry row, and the Stock requisition's reorder lines.

// Asks the page method GetReorderLevel for the item in the signed-in store and fills txt_ReqLevel and txt_ReoQty.
function GetReorderLevel(itemCode) {
    CallPageMethod('GetReorderLevel', { itemCode: itemCode, storeCode: StoreCounter }, function (data) {
        $('[id$=txt_ReqLevel]').val(data.find('ReorderLevel').text());
        $('[id$=txt_ReoQty]').val(data.find('ReorderQty').text());
    });
}

// Choosing Stock, with a store chosen, loads the items at or below their reorder level.
$(document).on('change', '#sel_ReqTyle', function () {
    if ($(this).val() === 'S' && $('#cmbStore').val() !== '0') {
        $('#btnLoadReOrder').click();
    }
});
