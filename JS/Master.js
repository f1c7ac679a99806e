// Client functions shared by the screens: date pickers, messages, key checks. Needs jQuery and
// jQuery UI, loaded before it.

function FromDatePicker() {
    $('#txtFDate').datepicker({ dateFormat: 'dd/mm/yy', changeMonth: true, changeYear: true });
}

function ToDatePicker() {
    $('#txtTDate').datepicker({ dateFormat: 'dd/mm/yy', changeMonth: true, changeYear: true });
}

// A modal box with the title and the text, closed by OK.
function ShowError(title, text) {
    $('<div class="ErrorBox"></div>').text(text).dialog({
        title: title, modal: true, resizable: false,
        buttons: { OK: function () { $(this).dialog('close'); } },
        close: function () { $(this).dialog('destroy').remove(); }
    });
}

// A box of that title and size, with the text, or with no text the screen's keys: F1 and the
// Alt key of each element that has an access key.
function DisplayMessage(title, height, width, text, kind) {
    var box = $('<div class="HelpBox"></div>');
    if (text) {
        box.text(text);
    } else {
        var keys = $('<table style="width:100%"></table>').append('<tr><td>F1</td><td>Help</td></tr>');
        $('[accesskey]').each(function () {
            keys.append($('<tr>').append($('<td>').text('Alt+' + $(this).attr('accesskey').toUpperCase()),
                                         $('<td>').text($.trim($(this).text()))));
        });
        box.append(keys);
    }
    box.dialog({
        title: title, height: height, width: width, modal: true,
        close: function () { $(this).dialog('destroy').remove(); }
    });
}

// For onkeypress of a search box: letters, digits and spaces pass; quotes, the LIKE wildcards
// % and _ and other signs do not.
function ValidAlphabet(e) {
    var code = e.which || e.keyCode;
    if (code < 32) return true;
    return /[A-Za-z0-9 ]/.test(String.fromCharCode(code));
}

// The client's part of clearing the screen: the outlet's hidden code and the grid.
function Clear() {
    $('#hdnOuCode').val('');
    $('#divPatientGrid').html('');
}
