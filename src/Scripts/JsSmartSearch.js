// Search as you type on the entry row's category (txt_MedCat) and item (txt_MedList) fields, answered by ItemSearch.ashx.
// Called again after each postback, which renders a new entry row.
function InitSmartSearch() {
    $('[id$=txt_MedCat]').autocomplete({
        minLength: 1,
        source: function (request, response) {
            $.getJSON('ItemSearch.ashx', { type: 'C', term: request.term }, response);
        },
        select: function (event, ui) {
            $('[id$=hdnFooterMedCatCode]').val(ui.item.code);
            $('[id$=txt_MedList], [id$=hdnFooterMedCode]').val('');
        },
        change: function (event, ui) {
            if (!ui.item && $(this).val() === '') { $('[id$=hdnFooterMedCatCode]').val(''); }
        }
    });
    $('[id$=txt_MedList]').autocomplete({
        minLength: 1,
        source: function (request, response) {
            $.getJSON('ItemSearch.ashx', { type: 'I', term: request.term, cat: $('[id$=hdnFooterMedCatCode]').val() }, response);
        },
        select: function (event, ui) {
            $('[id$=hdnFooterMedCode]').val(ui.item.code);
            $('[id$=txt_MedAlias]').val(ui.item.alias);
            $('[id$=txt_MedCat]').val(ui.item.catname);
            $('[id$=hdnFooterMedCatCode]').val(ui.item.catcode);
            $('[id$=txtUOM]').val(ui.item.uom);
            $('[id$=txtQOH]').val(ui.item.qoh);
            GetReorderLevel(ui.item.code);
        }
    });
}
