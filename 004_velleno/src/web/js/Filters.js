/* Filters.js: the script of the filters page Filters.aspx (its code calls Init and reloadBar, which no served script
   defined), in its plainest working form. Init gives each filter's row (tr[FilterName] of tblFilters) up and down
   links that reorder the filters and hand the order (the names, comma separated) to btnSort (the server's SaveOrder);
   reloadBar redraws the side bar, whose lists show the forms' filters. */

function Init() {
    var table = $f('tblFilters');
    if (!table) return;
    var rows = table.querySelectorAll('tr[FilterName], tr[filtername]');
    for (var i = 0; i < rows.length; i++) {
        var cell = rows[i].cells[rows[i].cells.length - 1];
        if (cell.querySelector('.sorter')) continue;
        cell.insertAdjacentHTML('beforeend', ' <a href="#" class="sorter" onclick="return moveFilter(this,-1);">上移</a>'
            + ' <a href="#" class="sorter" onclick="return moveFilter(this,1);">下移</a>');
    }
}

function moveFilter(a, step) {
    var tr = a.parentNode.parentNode, to = step < 0 ? tr.previousElementSibling : tr.nextElementSibling;
    if (!to || !to.getAttribute('filtername')) return false;
    if (step < 0) tr.parentNode.insertBefore(tr, to);
    else tr.parentNode.insertBefore(to, tr);
    var names = [], rows = $f('tblFilters').querySelectorAll('tr[filtername]');
    for (var i = 0; i < rows.length; i++) names.push(rows[i].getAttribute('filtername'));
    __doPostBack($f('btnSort').name, names.join(','));
    return false;
}

function reloadBar() {
    try { getTop().frames['leftFrame'].location.reload(); } catch (e) { }
}
