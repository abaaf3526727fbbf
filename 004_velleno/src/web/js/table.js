/* table.js: the script of the records page table.aspx (missing from the first commit), in its plainest working form:
   choosing records in the list (the grid's rows <tr rid>, a checkbox in the first cell) into the hidden field
   curObjItemId ("rid,rid,..."), which the page's delete and batch operations read; opening, editing and deleting them. */

var curRid = null; // the record clicked last

/** The list's rows answer clicks (called when the buttons' area loads). */
function initBtns() {
    var gv = $f('gv'), st = document.querySelector('select[name$="$stats"]');
    // the footer's list: a view (its page, chart.aspx ...) shows the records listed here, which it reads as the list
    // browsed last; a statistic posts back
    if (st) {
        var post = st.onchange;
        st.onchange = function () { if (/\.aspx$/.test(this.value)) location.href = this.value; else post.call(this); };
    }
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

/** When the batch box is drawn and when its 选中的记录 / 所有记录 is chosen: the records checked now go into curObjItemId,
    which the batch's operations read with 选中的记录 (所有记录: the whole list). */
function setBatchPop() {
    showSelected();
}

/* The format box's colour boxes (class iColorPicker) take the colour picker iColorPicker, which no registry serves: the
   colour is typed. When the box is drawn, the formats not 启用 are greyed. */
function fmtUpdated() { setStatus(); }

/** 条件格式: a format's options are set while its 启用 is ticked. */
function setStatus() {
    $('#fmt_popup fieldset').each(function () {
        $(this).find('.options select, .options input').prop('disabled', !$(this).find('input[id*=cbFmt]').prop('checked'));
    });
}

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

/** 保存为捷径: the list shown now (its reader) is kept as a shortcut under the name asked for (SaveasSc reads it from
    __EVENTARGUMENT, then calls shortcutAdded). */
function saveAsShortcut() {
    var name = prompt('保存为捷径：', document.title);
    if (name) __doPostBack('saveSc', name);
    return false;
}

/** 在结果中查找: the form's search box (advSearch.aspx in its fixedFinder mode, which keeps the last conditions of the
    form) in a frame over the list; its search shows the records found in this page (parent.location). */
function showFinder(tid, name) {
    var url = 'advSearch.aspx?tid=' + tid + '&mode=fixedFinder' + (/[?&]mode=select\b/.test(location.search) ? '&srcmode=select' : '');
    ShowMsgPop('<iframe src="' + url + '" style="width:100%;height:360px;border:0"></iframe>', '在《' + name + '》中查找');
    return false;
}

/* ---- 版式管理: the box manage, through btnOpr (OperaLayout, "<command>_<argument>"; a layout by its name in Base64) ---- */

function opera(arg) {
    __doPostBack('btnOpr', arg);
    return false;
}

function layoutId(el) {
    while (el && el.getAttribute && el.getAttribute('layoutid') == null) el = el.parentNode;
    return el && el.getAttribute ? el.getAttribute('layoutid') : '';
}

function manageLayout() { return opera('manage'); }
function setDefault(radio) { return opera('default_' + layoutId(radio)); }
function rename(a) {
    var name = prompt('新名称：', '');
    return name ? opera(btoa(unescape(encodeURIComponent(name))) + '_' + layoutId(a)) : false;
}
function delLayout(td) { return confirm('确定要删除该版式吗？') ? opera('delete_' + layoutId(td)) : false; }
function editRule(id) { return opera('editRule_' + id); }
function delRule(id) { return confirm('确定要删除该规则吗？') ? opera('delRule_' + id) : false; }

/* The box's start-up script: 禁止用户更改版式 is kept when clicked (SwitchChange). Its other work is dragging the
   layouts' rows into an order (posted as "Sort_<names>"), a drag-sorting look whose library is not in the repository:
   the layouts keep the order they were made in. */
function SortableLayouts() {
    $('#manage_cbDisChange').off('click').on('click', function () { opera('SwitchChange'); });
}
