// The iframe of the given id takes the height of the page it shows (same site), so that page shows whole.
function doReSize(id) {
    var f = document.getElementById(id), d = f && f.contentWindow && f.contentWindow.document;
    if (d && d.body) f.style.height = d.body.scrollHeight + "px";
}
