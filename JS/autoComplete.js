// Picking lists on the search boxes of class AppSearchText: outlets on txtOutlet, items on txtItem
// (by name) and txtItemAlias (by alias), answered by the page methods GetOutletList and
// GetItemList. A box gets its list when first focused, so boxes that an async postback renders
// anew get it too. Picking fills the box and its hidden code; typing empties the code.
$(document).on('focus', '.AppSearchText', function () {
    var box = $(this);
    if (box.autocomplete('instance')) return;
    var outlet = this.id == 'txtOutlet', byAlias = this.id == 'txtItemAlias';
    var code = outlet ? '#hdnOuCode' : '#hdnItemCode';
    box.on('input', function () { $(code).val(''); });
    box.autocomplete({
        minLength: 1,
        source: function (request, response) {
            $.ajax({
                type: 'POST', contentType: 'application/json; charset=utf-8', dataType: 'json',
                url: location.pathname + (outlet ? '/GetOutletList' : '/GetItemList'),
                data: JSON.stringify(outlet ? { prefix: request.term } : { prefix: request.term, byAlias: byAlias }),
                success: function (data) {
                    response($.map(data.d, function (row) {
                        return outlet ? { label: row[1], value: row[1], code: row[0] }
                                      : { label: row[1] + ' [' + row[2] + ']', value: byAlias ? row[2] : row[1], code: row[0], name: row[1], alias: row[2] };
                    }));
                },
                error: function () { response([]); }
            });
        },
        select: function (event, ui) {
            $(code).val(ui.item.code);
            if (!outlet) {
                $('#txtItem').val(ui.item.name);
                $('#txtItemAlias').val(ui.item.alias);
            }
        }
    });
});
