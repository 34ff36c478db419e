// Input helpers of the store pages.

// Lets only digits (and the keys that edit) into a field: onkeypress="return NumOnly(event)".
function NumOnly(event) {
    var key = event.which || event.keyCode;
    return key < 32 || (key >= 48 && key <= 57);
}

// Opens a date picker on the field with this id, writing dd/MM/yyyy into it.
function NewCal(id, format) {
    var field = $('#' + id);
    if (!field.hasClass('hasDatepicker')) {
        field.datepicker({ dateFormat: 'dd/mm/yy', changeMonth: true, changeYear: true });
    }
    field.datepicker('show');
}
