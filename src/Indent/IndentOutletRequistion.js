// The requisition page's client script. The server registers calls to the functions below; the
// handlers are bound on the document, so that they outlive the UpdatePanel's partial postbacks.

// The To Date picker; it stays shut while the to date is locked (rows are loaded).
function Datepicker() {
    $('#txtToDate').datepicker({
        dateFormat: 'dd/mm/yy',
        beforeShow: function (input) { return !$(input).hasClass('txtDisable'); }
    });
}

// The form's starting state.
function Load() {
    ResetLoad();
    $('#txtStore').focus();
}

// Back to the starting state before a new Process.
function ResetLoad() {
    $('#btnDummySave').hide();
    $('#txtToDate').removeClass('txtDisable');
}

// The state with rows loaded.
function LoadView() {
    $('#btnDummySave').show();
    $('#txtToDate').addClass('txtDisable');
}

function Dialog(title, message, buttons) {
    $('<div></div>').text(message).dialog({
        title: title, modal: true, buttons: buttons,
        close: function () { $(this).remove(); }
    });
}

function ShowError(title, message) {
    Dialog(title, message, { OK: function () { $(this).dialog('close'); } });
}

// Yes posts back the button named in msgButtonId.
function UserMsgBox(message, title) {
    Dialog(title, message, {
        Yes: function () { $(this).dialog('close'); $('#' + msgButtonId).click(); },
        No: function () { $(this).dialog('close'); }
    });
}

// Called by ASP.NET AJAX after every load, partial postbacks included: the store box's lookup.
// Picking a store asks the server (btnSetDate) to propose its dates.
function pageLoad() {
    $('#txtStore').autocomplete({
        source: 'StoreLookup.ashx',
        select: function (event, ui) {
            $('#txtStore').val(ui.item.value);
            $('#hdnStore').val(ui.item.code);
            $('#hdnStoreName').val(ui.item.value);
            $('#btnSetDate').click();
        }
    });
}

$(document).on('keydown', '#txtStore', function (e) {
    if (e.which === 13) {
        $('#txtToDate').focus();
        return false;
    }
}).on('click', '#btnDummySave', function () {
    $('#btnSave').click();
}).on('click', '.chkMActive', function () {
    $('.chkActive').prop('checked', this.checked);
}).on('click', '#btnClose', function () {
    window.close();
}).on('click', '#btnPrint', function () {
    // Opens the print view of the requisition just saved, instead of btnPrint's own postback.
    window.open('IndentRequisitionPrint.aspx?code=' + encodeURIComponent($(this).attr('data-code')));
    return false;
});
