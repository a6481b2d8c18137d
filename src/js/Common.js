// ShowError and ParentDialogShow, which the scripts the page's code-behind registers call.
function ShowError(type, message) {
    var div = document.getElementById('divErrorMessage');
    div.textContent = type + ': ' + message;
    div.style.display = 'block';
}

function ParentDialogShow() {
    if (window.parent !== window && typeof window.parent.ParentDialogShow === 'function') {
        window.parent.ParentDialogShow();
    }
}
