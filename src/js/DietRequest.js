// The Diet Request page's own script: Save (Alt+S), the messages, the stop box and the
// cancel confirmation that the page and its code-behind call.
var DietRequest = {
    // Does what clicking the Save button does.
    Save: function (buttonId) {
        $('#' + buttonId).click();
    }
};

function ShowMessage(title, message, colour) {
    var box = $('#divDietRequestMessage');
    if (box.length === 0) {
        box = $('<div id="divDietRequestMessage" style="position: fixed; bottom: 10px; right: 10px; padding: 8px 14px; color: white; z-index: 100;"></div>').appendTo('body');
    }
    box.css('background', colour).text(title + ': ' + message).show();
}

function ShowSuccess() {
    ShowMessage('Success', 'Saved successfully', '#2e7d32');
}

function ShowError(title, message) {
    ShowMessage(title, message, '#c62828');
}

// Clears the remark boxes and hides the stop box.
function cleardata() {
    $('#txtremark, #txtstopremark').val('');
    $('#divstoprequest').hide();
}

// Puts today's date (dd/MM/yyyy) in the stop date box when it is empty.
function stopdateset() {
    if ($('#txtstopDate').val() === '') {
        var today = new Date();
        var pad = function (n) { return (n < 10 ? '0' : '') + n; };
        $('#txtstopDate').val(pad(today.getDate()) + '/' + pad(today.getMonth() + 1) + '/' + today.getFullYear());
    }
}

// Opens the cancel confirmation: Yes cancels the request on the server, No only closes it.
function CancelRequest() {
    $('#divCancelVisitMsgBox').show();
}

$(document).on('click', '#btnCancelYes', function () {
    $('#divCancelVisitMsgBox').hide();
    $('#btncancelreq').click();
});

$(document).on('click', '#btnCancelNo', function () {
    $('#divCancelVisitMsgBox').hide();
});
