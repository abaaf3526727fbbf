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
    // a listed row double-clicked (not the one edited in place): the user's command (behave, DblClickBehave): 就地编辑
    // the row menu's, 编辑 and 打开 the record's page, 就地打开 it over the list; in mode=select (选取 shown) it is taken
    gv.ondblclick = function (e) {
        var tr = $(e.target).closest('tr.dr');
        if (!tr.length) return;
        if ($f('btnSelect')) { tr.find('> :first-child input[type=checkbox]').prop('checked', true); return selectRows(); }
        var b = $f('behave').value;
        if (b == 'InPlaceEdit') $f('Edit_InPlace').click();
        else if (b == 'Edit') toEdit();
        else if (b == 'Open') detail();
        else if (b == 'InPlaceOpen') toPopup('detail.aspx?tid=' + tid + '&rid=' + curRid);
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

/* ---- 版式管理: the box manage, through btnOpr (OperaLayout, "<command>_<argument>"; a layout by its name in Base64); its
   rows' commands and their order (dragged) are comm.js's, 禁止用户更改版式 posts SwitchChange ---- */

function opera(arg) {
    __doPostBack('btnOpr', arg);
    return false;
}

function manageLayout() { return opera('manage'); }

/** 过滤器 (the box cbf): the form's filter buttons (#filters, in the path) shown or hidden; 保存 of the layouts' menu
    keeps it (SaveLayout: the layout's ShowFilter, which draws them so). */
function showFilters(on) {
    $('#filters').toggle(on);
}

/** A filter button (#filters, its filter's name in Base64) is chosen or let go: the records of the filters chosen are
    listed (DoGlq, their names joined by commas; none chosen: all records). */
$(document).on('click', '#filters button[filter]', function () {
    $(this).toggleClass('cur');
    __doPostBack('btnGlq', $('#filters button.cur').map(function () { return $(this).attr('filter'); }).get().join(','));
});

/** A date picked in the 筛选 box (its date boxes' WdatePicker onpicked, the box as this): its condition is ticked. */
function picked() {
    $(this).closest('li').find('input[type=checkbox]').prop('checked', true);
}

/** The batch box's buttons of the form's carry-overs (DoCarryover, through btnCo, with its id) and of the forms
    generated from it (ToGenerate, through btnGenerate: "<form id>", "<form id>|edit" or "<form>|<foreign key>|<key>|
    <sub-form>"): the checked records (or, chosen there, all listed ones) are carried over or generate them. */
function batchPost(btnId, arg) {
    showSelected();
    var sel = document.querySelector('[id$=rbSelected]');
    if (sel && sel.checked && !$f('curObjItemId').value) { alert('请先选择记录！'); return false; }
    __doPostBack(document.querySelector('input[id$=' + btnId + ']').name, arg);
    return false;
}

function carryover(id) { return batchPost('btnCo', id); }

function toGener(arg) { return batchPost('btnGenerate', arg); }

/** After a carry-over of the records chosen: the list again. */
function reloadPage() {
    location.reload();
}

/* ---- 查询 (the box query: the records of another form whose field holds this column's values; ToQuery with the
   column's field in curFieldId draws it, ExecQuery lists them) ---- */

/** A field's column head right-clicked: the box for its values. */
$(document).on('contextmenu', '#gv th[fid]', function () {
    $f('curFieldId').value = $(this).attr('fid');
    __doPostBack('btnQuery', 'query');
    return false;
});

/** The box's comment on the target and the field chosen; name: the column's field. */
function setComment(name) {
    var tar = $('#query_tarTemplets option:selected').text(), f = $('#query_queryFields option:selected');
    $('#comment').text(f.val() ? '列出《' + tar + '》中“' + f.text() + '”的值包含在本列“' + name + '”中的记录。' : '');
}

/** The box is drawn: its lists as wide as their text. */
function queryShown() {
    AutoWidth('#query_popup select');
}

/* ---- the list's own tools (the markup's and the page code's calls) ---- */

/** The header's box: every row of the page is checked or unchecked with it; the checked ones go into curObjItemId. */
function selectAll() {
    var on = $('#headRow input[type=checkbox]').prop('checked');
    $('#gv tr[rid] > :first-child input[type=checkbox]').prop('checked', on);
    showSelected();
}

/** 我的数据: the records I added (DoGlq, "_My"). */
function myData() {
    __doPostBack('btnGlq', '_My');
    return false;
}

/** 显示全部内容: the cells show their whole text (the form's class noell, kept by a layout saved as its ShowOverflow). */
function setEll(on) {
    $('#form1').toggleClass('noell', on);
}

/** 版式 and 更多: the layouts' menu and the tools' menu (搜索栏, 我的数据, 选择列, 导出, 打印 ...) under their button,
    shown or hidden; an item chosen hides it. */
function menuUnder(menu, btn) {
    var m = $(menu), b = $(btn), o = b.offset();
    if (m.css('position') == 'absolute' && m.is(':visible')) m.hide();
    else m.css({ position: 'absolute', zIndex: 999, background: '#fff', border: '1px solid #999', left: o.left,
        top: o.top + b.outerHeight() }).show().off('click.menu').on('click.menu', 'a', function (e) {
            if (e.target == this && !$(this).find('select').length) m.hide(); // an item chosen
        });
    return false;
}

function showLayouts() { return menuUnder('#layouts', '#btnLayout'); }

function showMore() { return menuUnder('#tools', '#btnMore'); }

/** 选择列: the box of the columns' boxes (its 确定 posts colsChanged); 取消 puts the boxes back as they were. */
var fieldsShown = null;
function selectFields() {
    fieldsShown = $('#p_popup input[type=checkbox]').map(function () { return this.checked; }).get();
    return ShowPop('p_popup');
}

function restoreFieldsPanel() {
    if (fieldsShown) $('#p_popup input[type=checkbox]').each(function (i) { this.checked = fieldsShown[i]; });
}

/** 打印: the box asks the title, whose 确定 prints the list under it. */
function toPrint() {
    return ShowPop('prn_popup');
}

function doPrint() {
    var h = $('<h2 id="prnTitle"></h2>').text($f('prn_tbTitle').value);
    $('#form1').prepend(h);
    window.print();
    h.remove();
}

/* 保存 / 保存为… of the layouts' menu (OperaLayout: "saveCurLayout_}<columns>" or "saveAsLayout_<name>}<columns>",
   Hr in the command for the form's newStyle, a leading "_" keeps 显示全部内容). The columns' positions and widths are
   changed only by dragging them, which this page does not offer (its jQuery UI serves the layouts' box), so none are sent:
   the layout keeps the fields' own order. */
function layoutCommand(cmd, name) {
    var hr = $('#form1').hasClass('newStyle') ? 'Hr' : '';
    return opera(($f('cbell').checked ? '_' : '') + cmd.replace('Layout', hr + 'Layout') + '_' + name + '}');
}

function toSave() { return layoutCommand('saveCurLayout', ''); }

function saveLayout() {
    var name = prompt('版式名称：', '');
    return name ? layoutCommand('saveAsLayout', name) : false;
}

/** 操作 of a record's menu: the batch box's operations act on the record clicked (checked with the others checked). */
function showOprs() {
    if (curRid) $('#gv tr[rid="' + curRid + '"] > :first-child input[type=checkbox]').prop('checked', true);
    return showBatchPop();
}

/** 选取 (mode=select): the checked records ("tid:rid,rid") go back to the page that opened this one. */
function selectRows() {
    showSelected();
    var ids = $f('curObjItemId').value;
    if (!ids) { alert('请先选择记录！'); return; }
    if (window.dialogArguments) window.dialogArguments.ChildValue = tid + ':' + ids;
    else window.close();
}

/** After a record's row was drawn for editing (InPlaceEdit): its first box takes the typing. */
function InPlaceEdited() {
    $('#gv tr.EditRow').find('input[type=text], select, textarea').first().focus();
}

/** After the list was chosen otherwise (a filter, the quick filter, a data navigation): the marks of the choice before
    (the filter buttons of the head zone, the node of the navigation) go. */
function removeActives(sel) {
    $(sel || '#headzone').find('.cur').removeClass('cur');
}

/** 批量发送: the users named in the field of the checked records (or, chosen there, all listed ones) get a message
    (ToQuery, "sending:<field>", answers toSend with them). */
function toBatchSend(field) {
    showSelected();
    __doPostBack('btnQuery', 'sending:' + field);
}

/** 移到指定目录: the folder chosen in selectDir.aspx takes the checked records (or, chosen there, all listed ones). */
function moveToDir() {
    showSelected();
    var btn = document.querySelector('input[id$=btnRemove]');
    openDialog('selectDir.aspx', function (id) {
        if (id != null) __doPostBack(btn.name, id);
    });
    return false;
}

/** A picture column's footer icon: the pictures are shown as thumbnails or as links. */
function switchThumb() { return opera('switchThumb'); }

/* ---- the quick search (搜索栏: a search layout's conditions, li by li, over the list) ---- */

/** Searches (ToQuery, "searching:" or, with 在结果中搜索, "searchinres:" + the layout's name in Base64 + ":" + each
    condition's [value, value2]); an option button (btn) is its condition's value. */
function doFind(btn) {
    if (btn && btn.id != 'btnFind') $(btn).addClass('cur').siblings('input.btn').removeClass('cur');
    var vals = $('#searcher ul > li').map(function () {
        var cur = $(this).find('input.btn.cur'), els = $(this).find('input[type=text], select');
        return [cur.length ? [cur.val(), ''] : [els.eq(0).val() || '', els.eq(1).val() || '']];
    }).get();
    var name = btoa(unescape(encodeURIComponent($('#sls').val() || '')));
    __doPostBack('btnQuery', ($('#inres').prop('checked') ? 'searchinres:' : 'searching:') + name + ':' + JSON.stringify(vals));
    return false;
}

/** The list is the search's result now: the marks of the filter buttons and of the navigation's node go (a search
    layout's navigation box keeps its chosen keys). */
function afterSearch() { removeActives('#headzone, #navbox > ul'); }

/** Whether every condition of the search has its value. */
function CondFull(el) {
    return !$(el).closest('ul').find('li').filter(function () {
        var box = $(this).find('input[type=text], select').first();
        return box.length && !box.val();
    }).length;
}

/* 在结果中搜索: the search reads the box when it posts (searchinres:); ticking it alone has nothing to do. */
function switchRange() { }

/* ---- a search layout's navigation box (#navbox: li[fid] a level each, its keys the buttons val of getKeys; the levels
   after the first are filled as the key before them is chosen, a tile layout shows all at once) ---- */

/** The box is drawn: Enter in a box of its own keys adds the key (as 添加 does). */
function navBoxUpdated() {
    $('#ulLevel > li.hide').hide();
    $('#ulLevel').on('keydown', 'input.tbmore', function (e) {
        if (e.keyCode != 13) return;
        $(this).closest('.addbox').find('button')[0].click();
        return false;
    });
}

/** The keys chosen, {fid: value}, level by level (up to the li given). */
function navChosen(upTo) {
    var keys = {};
    $('#ulLevel > li').each(function () {
        var cur = $(this).find('button.cur');
        if (cur.length) keys[$(this).attr('fid')] = cur.attr('val');
        return this != upTo;
    });
    return keys;
}

/** A key clicked: chosen (a chosen one clicked again: dropped), the levels after it drawn anew for the keys chosen
    (a level layout shows the next one), and the list searched. */
function doNav(btn, e) {
    if (e) e.preventDefault();
    var li = $(btn).closest('li'), on = !$(btn).hasClass('cur');
    li.find('button.cur').removeClass('cur');
    $(btn).toggleClass('cur', on);
    if (!$('#searcher').hasClass('Tile')) {
        var next = li.nextAll('li');
        next.addClass('hide').hide().find('.items').empty();
        if (on && next.length) navKeys(next.first(), navChosen(li[0]));
    }
    doNavSearch();
}

/** A level's keys (getKeys) among the records of the keys chosen before it. */
function navKeys(li, keys) {
    $.ajax({ type: 'POST', url: 'table.aspx/getKeys', contentType: 'application/json; charset=utf-8', dataType: 'json',
        data: JSON.stringify({ fid: +li.attr('fid'), json: JSON.stringify(keys) }),
        success: function (r) { li.removeClass('hide').show().find('.items').html(r.d); }
    });
}

/** 执行搜索: the records of the keys chosen (ToQuery, "_" + {fid: value}). */
function doNavSearch() {
    __doPostBack('btnQuery', '_' + JSON.stringify(navChosen()));
}

/** 添加 of a level's own key (a text, or a range of numbers or dates "from~to"): the key is added and chosen. */
function navAdd(btn, val) {
    window.event.preventDefault();
    if (val.replace('~', '')) {
        var key = $('<button type="button" class="btn sec" onclick="doNav(this,event)"></button>').attr('val', val).text(val);
        $(btn).closest('.addbox').before(key);
        doNav(key[0]);
    }
}

function addItem(btn) {
    navAdd(btn, $(btn).siblings('input.tbmore').val());
}

function addNumberItem(btn) {
    navAdd(btn, $(btn).siblings('.tb_1').val() + '~' + $(btn).siblings('.tb_2').val());
}

function addTimeItem(btn) {
    addNumberItem(btn);
}

/* ---- data navigation: a report's groups as a tree (getDataTree) over the list; a node lists its records ---- */

function showDnSet() { return ShowPop('dnSet_popup'); }

function dataNav(report) {
    var box = $('#navbox');
    if (!box.length) box = $('<div id="navbox"></div>').insertAfter('#headzone');
    if (!report) return box.empty();
    $.ajax({ type: 'POST', url: 'table.aspx/getDataTree', contentType: 'application/json; charset=utf-8', dataType: 'json',
        data: JSON.stringify({ tid: tid, reportName: report }),
        success: function (r) {
            var d = r && r.d;
            if (!/^\[/.test(d)) return box.text(d || '');
            /* drawn by zTree (js/jquery.ztree.js); a node lists its records (its url is the reader's argument, not a link) */
            $.fn.zTree.init($('<ul id="navTree" class="ztree"></ul>').appendTo(box.empty()), { data: { key: { url: 'href' } },
                callback: { onClick: function (e, id, n) { opera('dataNav_' + n.url); } } }, JSON.parse(d));
        }
    });
}

/** The navigation's settings were saved: its list of reports ({reports, def}) is drawn again, the default shown. */
function dataNavSeted(arg) {
    var s = JSON.parse(arg), dd = $('#ddlRs').empty();
    $.each(s.reports, function (i, r) { dd.append($('<option></option>').val(r).text(r)); });
    dd.val(s.def || s.reports[0]);
    $('#navzone').toggleClass('hide', !s.reports.length);
    dataNav(dd.val());
}

/* the default navigation is shown with the list */
$(function () { if ($('#ddlRs option').length && !$('#navzone').hasClass('hide')) dataNav($f('ddlRs').value); });
