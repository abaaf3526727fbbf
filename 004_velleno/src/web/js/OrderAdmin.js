/* The order list's script (orderAdmin.aspx): an order's number opens its detail, and its log link its operation log,
   each through the page's hidden server button with the order's number in curOrderID. */
function ShowDetail(id) {
    $f('curOrderID').value = id;
    $f('btnInitDetail').click();
    return false;
}

function ShowLogs(id) {
    $f('curOrderID').value = id;
    $f('btnShowLogs').click();
    return false;
}
