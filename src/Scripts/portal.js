// Called by the contact picker pop-up on its opener: puts the value into the field and posts it
// back, so that the field's TextChanged runs.
function SetControlValue(controlId, value, isPostBack) {
    var field = document.getElementById(controlId);
    if (!field) return;
    field.value = value;
    __doPostBack(field.name, '');
}

// Opens a URL in a pop-up window.
function popup(url) {
    window.open(url, '_blank', 'toolbar=0,location=0,width=800,height=600,scrollbars=1,resizable=1');
}
