/* table.js: the script of the records page table.aspx (missing from the first commit), in its plainest working form:
   choosing records in the list (the grid's rows <tr rid>, a checkbox in the first cell) into the hidden field
   curObjItemId ("rid,rid,..."), which the page's delete and batch operations read; opening, editing and deleting them. */

var curRid = null; // the record clicked last

/** The list's rows answer clicks (called when the buttons' area loads). */
function initBtns() {
    var gv = $f('gv');
    if (!gv) return;
    gv.onclick = function (e) {
        var tr = e.target;
        while (tr && tr.tagName != 'TR') tr = tr.parentNode;
        if (!tr || !tr.getAttribute('rid')) return;
        curRid = tr.getAttribute('rid');
        if (e.target.type == 'checkbox') showSelected();
        else $f('curObjItemId').value = curRid; // the row menu's 删除 (DelObjItem) and 就地编辑 act on the clicked record
    };
}

/** After a postback has drawn the list again (TablePreRender): its new rows answer clicks. */
function InitTable() {
    curRid = null;
    initBtns();
}

/** The checked records go into curObjItemId. */
function showSelected() {
    var ids = [], rows = document.querySelectorAll('#gv tr[rid]');
    for (var i = 0; i < rows.length; i++) {
        var cb = rows[i].querySelector('input[type=checkbox]');
        if (cb && cb.checked) ids.push(rows[i].getAttribute('rid'));
    }
    $f('curObjItemId').value = ids.join(',');
    return false;
}

function chosenRid() {
    var rid = curRid || $f('curObjItemId').value.split(',')[0];
    if (!rid) alert('请先选择一条记录！');
    return rid;
}

function detail() {
    var rid = chosenRid();
    if (rid) location.href = 'detail.aspx?tid=' + tid + '&rid=' + rid;
    return false;
}

function toEdit() {
    var rid = chosenRid();
    if (rid) location.href = 'edit.aspx?tid=' + tid + '&rid=' + rid;
    return false;
}

/** The menu's 删除 (DelObjItem): a record is chosen first, then asked for. */
function beforeDelOne() {
    return !!chosenRid() && confirm('确定删除该记录吗？');
}

/** Asks before the chosen (or all listed) records are deleted. */
function beforeDel() {
    showSelected();
    var sel = document.querySelector('[id$=rbSelected]');
    if (sel && sel.checked && !$f('curObjItemId').value) { alert('请先选择要删除的记录！'); return false; }
    return confirm(sel && !sel.checked ? '确定要删除当前所有记录吗？' : '确定要删除选中的记录吗？');
}

/* Called when the batch box and the format box load: their markup holds nothing more to set up. */
function setBatchPop() { }
function fmtUpdated() { }

/** 批量操作: the box of the batch operations, on the checked records (or, chosen there, on all listed ones). */
function showBatchPop() {
    showSelected();
    return ShowPop('batch_popup');
}

/** A custom operation (DoOpera through btnOpera, "<operation>_<rid,rid,..> or Current"): a link in a record's row acts on
    that record; a button of the batch box on the checked records (or, chosen there, on all listed ones). */
function doOpera(a, id) {
    if (typeof a == 'string') {
        showSelected();
        var sel = document.querySelector('[id$=rbSelected]'), ids = $f('curObjItemId').value;
        if (sel && sel.checked && !ids) { alert('请先选择记录！'); return false; }
        return __doPostBack('btnOpera', a + '_' + (sel && !sel.checked ? 'Current' : ids));
    }
    var tr = a;
    while (tr && tr.tagName != 'TR') tr = tr.parentNode;
    __doPostBack('btnOpera', id + '_' + tr.getAttribute('rid'));
}

/** 导出到文档: a document template's button in the batch box exports the checked records (or, chosen there, all listed
    ones) through btnOpera ("export:<template>_<rid,rid,..> or Current", DoOpera), which answers with the file to download. */
function exportDocs(name) {
    showSelected();
    var sel = document.querySelector('[id$=rbSelected]'), ids = $f('curObjItemId').value;
    if (sel && sel.checked && !ids) { alert('请先选择要导出的记录！'); return false; }
    __doPostBack('btnOpera', 'export:' + name + '_' + (sel && !sel.checked ? 'Current' : ids));
    return false;
}

/** 导出… opens the batch box, whose 导出到Excel calls this again before it posts (toExcel): the checked records go
    into curObjItemId for 选中的记录 (当前所有记录 exports the whole list). */
function toXls() {
    showSelected();
    var pop = $f('batch_popup');
    if (pop && pop.style.display != 'block') return ShowPop('batch_popup');
    return true;
}
