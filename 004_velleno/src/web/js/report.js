/* report.js: the script of the report page report.aspx (missing from the first commit), in its plainest working form.
   The settings box (p): a group level (ddlG1..5) of a number or a date offers its grouping mode (ddlP, a span after
   the list), 手动分组 its separators (tbSep), 增加下级分组 shows the next level (group2..5). The report's buttons post
   through btnSave (ManageReports) with __EVENTARGUMENT: save, saveas_<name>, manage, editRule_<id>, delRule_<id>,
   default_<base64 name>, delete_<base64 name>, <base64 new name>_<base64 old name> (renaming); the report's columns and
   widths go in the hidden field layout ("field,width|..."), which a saved report keeps. */

function opera(arg) {
    __doPostBack('btnSave', arg);
    return false;
}

function show(el, on) {
    if (!el) return;
    el.className = (el.className || '').replace(/\bhide\b/g, '').replace(/^\s+|\s+$/g, '') + (on ? '' : ' hide');
    el.style.display = on ? '' : 'none';
}

/** After the box is drawn: each level's mode and separators as its choices say; the detail sort chosen (the saved
    report's sortField until one is chosen here). */
function InitSettingCtl(sortField) {
    for (var i = 1; i <= 5; i++) if ($f('p_ddlG' + i)) SetGroup($f('p_ddlG' + i));
    if (sortField && $f('p_detail_sort') && !$f('p_detail_sort').value) $f('p_detail_sort').value = sortField;
    setSortItems();
    SetTitleDiv();
    setDetailSort();
}

/** A level's field: a number or a date can be grouped by its values, automatically or by separators. */
function SetGroup(ddl) {
    var opt = ddl.options[ddl.selectedIndex], type = opt ? opt.getAttribute('type') : null;
    var span = ddl.nextElementSibling;
    show(span, !!type);
    var span2 = span ? span.querySelector('span') : null, mode = span ? span.querySelector('select') : null;
    if (mode) toggleSpes(mode);
    else show(span2, false);
}

/** 手动分组: the separators' box. */
function toggleSpes(ddl) {
    var span = ddl.parentNode.querySelector('span');
    show(span, ddl.value == 'Specified');
    var unit = ddl.nextElementSibling; // the date unit (按月/按日/按年) for a date
    var opt = ddl.parentNode.previousElementSibling, type = opt && opt.options ? opt.options[opt.selectedIndex].getAttribute('type') : null;
    if (unit && unit.tagName == 'SELECT') show(unit, type == 'DateTime' && ddl.value == 'Auto');
}

/** 增加下级分组: the next hidden level. */
function addGroup() {
    for (var i = 2; i <= 5; i++) {
        var g = $f('p_group' + i);
        if (g && (/\bhide\b/.test(g.className) || g.style.display == 'none')) { show(g, true); break; }
    }
    return false;
}

/** 明细记录如何排序: the fields ticked in 字段 (cblFields) are ddlDetailSort's choices; the one chosen goes into the
    hidden detail_sort, which the server saves as the detail rows' sort field. */
function setSortItems() {
    var ddl = $f('p_ddlDetailSort'), hf = $f('p_detail_sort');
    if (!ddl || !hf) return;
    var cur = ddl.value || hf.value, cbs = document.querySelectorAll('#p_cblFields input[type=checkbox]');
    ddl.options.length = 0;
    for (var i = 0; i < cbs.length; i++) {
        if (!cbs[i].checked) continue;
        var label = document.querySelector('label[for="' + cbs[i].id + '"]');
        ddl.options.add(new Option(label ? label.textContent : cbs[i].value, cbs[i].parentNode.getAttribute('v') || cbs[i].value));
    }
    ddl.value = cur;
    if (ddl.selectedIndex < 0 && ddl.options.length) ddl.selectedIndex = 0;
    hf.value = ddl.value;
    ddl.onchange = function () { hf.value = this.value; };
}

function SetTitleDiv() {
    show($f('divTitle'), $f('p_cbTitle') && $f('p_cbTitle').checked);
}

function setDetailSort() {
    show($f('divDetailSort'), $f('p_cbDetail') && $f('p_cbDetail').checked);
}

function PreMakeReport() {
    show($f('EmptyPrompt'), false); // 生成报表 redraws only the report's panels: the page's prompt (no report yet) goes
    show($f('loading'), true);
}

/** After the report is drawn: its columns (th[f]) and widths into layout. */
function InitTable() {
    show($f('loading'), false);
    var ths = document.querySelectorAll('#dataArea th[f], table.normal th[f]'), list = [];
    for (var i = 0; i < ths.length; i++) list.push(ths[i].getAttribute('f') + ',' + (ths[i].offsetWidth || parseInt(ths[i].getAttribute('width')) || 80));
    if ($f('layout')) $f('layout').value = list.join('|');
}

/** 保存设置: saved under a name asked for. */
function PreSave() {
    var name = prompt('报表名称：', document.title || '');
    $f('__EVENTARGUMENT').value = name ? 'saveas_' + name : 'saveas_';
}

function toSave() { return opera('save'); }

function toSaveAs() {
    var name = prompt('报表名称：', '');
    return name ? opera('saveas_' + name) : false;
}

function toManage() { return opera('manage'); }
function showManage() { return opera('manage'); }

/** 报表管理's rows (更名, default, 删除) and rules are comm.js's, posting through opera. */
function delReport() {
    return confirm('确定要删除该报表吗？') ? opera('delete_' + layoutId()) : false;
}
