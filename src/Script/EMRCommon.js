// Helpers the patient record's pages share: warnings, dates and date pickers.

// Shows a message in the page's #divErrorMessage box; a click on the box hides it.
function ShowError(title, message) {
    $('#divErrorMessage')
        .css({ position: 'fixed', top: '8px', left: '30%', width: '40%', padding: '8px', 'z-index': 1000, cursor: 'pointer',
            border: '1px solid #C9A13C', 'background-color': title == 'Warning' ? '#FFF4D6' : '#E3F4E1', color: 'Black' })
        .html('<b>' + title + ':</b> ' + $('<span/>').text(message).html())
        .off('click').on('click', function () { $(this).hide(); })
        .show();
}

// dd/MM/yyyy to yyyy-MM-dd.
function ConvertDateFormat(date) {
    var parts = $.trim(date).split('/');
    return parts.length == 3 ? parts[2] + '-' + parts[1] + '-' + parts[0] : '';
}

// The activity date and time of a form, dd/MM/yyyy hh:mm:ss AM/PM, no later than now.
function DrawDatePicker() {
    $('#txt_InsertDt').datetimepicker({ format: 'd/m/Y h:i:s A', formatDate: 'd/m/Y', step: 15, maxDate: 0 });
}

// The search dates of the previous entries, dd/MM/yyyy.
function SetDateTimePicker() {
    $('#txt_fromDate, #txt_toDate').datetimepicker({ timepicker: false, format: 'd/m/Y', scrollInput: false });
}
