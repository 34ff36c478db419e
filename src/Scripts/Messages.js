// Messages of the store pages.

// Shows a message of the type Warning, Error or Info at the top of the page.
function ShowError(type, message) {
    $(function () {
        var colors = { Warning: '#fcf8e3', Error: '#f2dede', Info: '#dff0d8' };
        $('#divErrorMessage').stop(true, true).attr('title', type).text(message)
            .css({ padding: '6px', border: '1px solid #999', 'background-color': colors[type] || colors.Info })
            .show().delay(6000).fadeOut('slow');
    });
}

// Asks the user; on Yes, clicks the button whose id is in MsgButtonId; on No, calls onNo where given.
function UserMsgBox(message, title, onNo) {
    $(function () {
        $('#MsgToUserText').text(message);
        $('#div_userMsg').dialog({
            title: title, modal: true, resizable: false,
            buttons: {
                Yes: function () { $(this).dialog('close'); $('#' + MsgButtonId).click(); },
                No: function () { $(this).dialog('close'); if (onNo) { onNo(); } }
            }
        });
    });
}
