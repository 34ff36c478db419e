// The store to store requisition page.

// Calls a page method of the page with its arguments; done gets the XML it answers, as a jQuery object.
function CallPageMethod(method, args, done) {
    $.ajax({
        type: 'POST', url: 'StoreToStoreRequisition.aspx/' + method,
        contentType: 'application/json; charset=utf-8', dataType: 'json',
        data: JSON.stringify(args),
        success: function (result) { done($($.parseXML(result.d))); }
    });
}

// Keeps hdnReqType and hdnPriority in step with the type and priority chosen.
$(document).on('change', '#sel_ReqTyle', function () { $('#hdnReqType').val($(this).val()); });
$(document).on('change', '#Sel_Priority', function () { $('#hdnPriority').val($(this).val()); });

// Once lines exist, the hospital, store and type cannot be changed. Partial postbacks still send disabled fields.
function disableReqFromList() {
    $('#cmbHospital, #cmbStore, #sel_ReqTyle').prop('disabled', true);
}

// After a refused Add the server renders the entry row as typed: the item field gets the focus back.
function ResetRepeater() {
    $('[id$=txt_MedList]').focus();
}

// After a cancel, the listing is searched again, so that it shows the entry Cancelled.
function ChagePageView() {
    $('#btnPendingSearch').click();
}

// The id of the element that caused the last partial postback.
var lastPostBack = '';

// Runs when the page opens and after each partial postback, which renders the grid anew.
function pageLoad(sender, args) {
    InitSmartSearch();
    $('[id*=DietListingimgDelete]').show();
    if ($('[id*=_hdnMedCode_]').length > 0) {
        disableReqFromList();
    }
    if (!args.get_isPartialLoad()) {
        Sys.WebForms.PageRequestManager.getInstance().add_beginRequest(function (prm, request) {
            lastPostBack = request.get_postBackElement().id;
        });
        CallPageMethod('GetPendingReceipt', { storeCode: StoreCounter }, function (data) {
            if (data.find('Count').text() !== '0') {
                ShowError('Warning', 'Receipts of this store wait to be marked');
            }
        });
    } else if ($('#hdnActionState').val() === 'Print') {
        // After a save the server asks for the print with hdnActionState; Yes goes back through MsgButton.
        if (lastPostBack === 'SaveButton') {
            UserMsgBox('Do you want to print ?', 'Print', function () { $('#hdnActionState').val(''); });
        } else if (lastPostBack === MsgButtonId) {
            $('#hdnActionState').val('');
        }
    }
}

// The listing's print icon and btnPrint show the print view of the requisition that data-code names, in a frame of
// a dialog, without posting the page back; the view opens the browser's print dialog.
$(document).on('click', '.imgStorePrint, #btnPrint', function (event) {
    event.preventDefault();
    $('<div><iframe style="width: 100%; height: 98%; border: 0;"></iframe></div>')
        .dialog({ title: 'Print', modal: true, width: 820, height: 600, close: function () { $(this).dialog('destroy').remove(); } })
        .find('iframe').attr('src', 'StoreRequisitionPrint.aspx?code=' + encodeURIComponent($(this).attr('data-code')));
});
