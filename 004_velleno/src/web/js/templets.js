/* templets.js: the script of the forms page templets.aspx (missing from the first commit), in its plainest working form.
   A click on a form (<span tid>) chooses it (hidden field curTempletId) and opens its menu objMenu, whose server links
   act on it; a click on a folder (<span id="D<id>">) opens the folder. Renaming and deleting a form go through the page
   methods renameTemplet and delTemplet. */

function curTid() {
    return $f('curTempletId').value;
}

function hideMenus() {
    var menus = ['objMenu', 'folderMenu', 'bodyMenu'];
    for (var i = 0; i < menus.length; i++) if ($f(menus[i])) $f(menus[i]).style.display = 'none';
}

/** The forms and folders of the container answer clicks. */
function attMouseEvent(id) {
    var box = $f(id);
    if (!box) return;
    box.onclick = function (e) {
        var t = e.target;
        hideMenus();
        if (t.tagName == 'SPAN' && t.getAttribute('tid')) {
            $f('curTempletId').value = t.getAttribute('tid');
            var menu = $f('objMenu');
            menu.style.position = 'absolute';
            menu.style.left = e.pageX + 'px';
            menu.style.top = e.pageY + 'px';
            menu.style.display = 'block';
            return CanelEvent(e);
        }
        if (t.tagName == 'SPAN' && /^D\d+$/.test(t.id)) {
            location.href = 'templets.aspx?folder=' + t.id.substring(1) + location.search.replace(/^\?/, '&').replace(/&folder=\d*/, '');
            return false;
        }
    };
    document.onclick = hideMenus;
}

/** The answer of a page method: empty when done, else the reason. */
function done(msg) {
    if (msg == 'PasswordRequired') return toPassword();
    if (msg) alert(msg);
    else location.reload();
}

function renameTemplet() {
    var name = prompt('新名称：', '');
    if (name) PageMethods.renameTemplet(parseInt(curTid(), 10), name, done);
    return false;
}

function delTemplet() {
    if (confirm('确定要删除该模板吗？模板中的数据也将全部删除！')) PageMethods.delTemplet(curTid(), done);
    return false;
}

/** The design is protected: asks for its password (page method CheckPassword). */
function toPassword() {
    var pwd = prompt('设计中心受密码保护，请输入密码：', '');
    if (pwd) PageMethods.CheckPassword(pwd, function (ok) { if (ok) location.reload(); else alert('密码错误！'); });
    return false;
}

function design() {
    location.href = 'templet.aspx?tid=' + curTid();
    return false;
}

function toAddData() {
    location.href = 'edit.aspx?tid=' + curTid();
    return false;
}

function Search() {
    location.href = 'advSearch.aspx?tid=' + curTid();
    return false;
}

function filtersAdmin() {
    location.href = 'Filters.aspx?tid=' + curTid();
    return false;
}

function addFlow() {
    location.href = 'flow.aspx?tid=' + curTid();
    return false;
}

/** Called when the new-form panel (build) loads: the panel holds nothing (an empty span) to set up. */
function initBuild() { }

/** The power box (权限) as the server reads it: 完全控制 leaves the rest unused; the edit options go with 全部字段 or
    部分字段, the fields' list with 部分字段. */
function setVisible() {
    var full = $f('power_cbFullPower').checked, edit = !full && ($f('power_rbAll').checked || $f('power_rbSome').checked);
    $('#power_rbNo,#power_rbAll,#power_rbSome').prop('disabled', full);
    $('#power_cbProtOthers,#power_cbEnAdd,#power_cbEditCond').prop('disabled', !edit);
    $('#power_cblFields').toggle(!full && $f('power_rbSome').checked);
    setReadCond();
}

/** 浏览保密级别: with 无 (-1) the role reads nothing, so no 浏览条件. */
function setReadCond() {
    $('#power_cbReadCond').prop('disabled', $f('power_ddlReadPower').value == '-1');
}

/** 浏览条件 and 编辑条件, when checked: the role's condition is set in the search page (kept in the session as ReadCond or
    EditCond, which savePowers reads). */
$(document).on('click', '#power_cbReadCond, #power_cbEditCond', function () {
    if (this.checked) ShowFilter(curTid(), this.id == 'power_cbReadCond' ? 'ReadCond' : 'EditCond');
});

// importXls (数据管理 → 从Excel导入)
/** The built page has no import method of its own: the chosen form's records entry page (edit.aspx) imports a sheet
    (its file box xlsToUpload reads the rows into the grid, where they are checked and saved). */
function importXls() {
    var tid = curTid();
    if (tid) location.href = 'edit.aspx?tid=' + tid;
    return false;
}

// The new-form entry (page method addTemplet), copy/cut/paste of a form (Session SourceTemplet, read by the
// server's Paste), the form import (uploaded through ajaxUpload.aspx into Temp/, then the page methods CheckFile and,
// for a pack with a password, ProcessPack), and the right-click menu of the page's free area (bodyMenu).

/** A new form in the current folder (asks its name), then its design page, where its fields are added. */
function addTemplet() {
    var name = prompt('新模板的名称：', '');
    if (!name) return false;
    PageMethods.addTemplet(name, folderid, function (ret) {
        if (ret && ret.charAt(0) == '_') location.href = 'templet.aspx?tid=' + ret.substring(1);
        else alert(ret);
    });
    return false;
}

/** 新建文件夹: a folder in the current folder (asks its name, page method AddFolder, which answers "D<id>" or the reason);
    the page is drawn again with it. */
function addFolder() {
    var name = prompt('新文件夹的名称：', '');
    if (!name) return false;
    PageMethods.AddFolder(name, folderid, function (ret) {
        if (ret && ret.charAt(0) == 'D') location.reload();
        else alert(ret);
    });
    return false;
}

/** 权限列表: every role's rights on the chosen form (btnOpera, ExeOpera's "ListPower_<tid>"). */
function listPower() {
    __doPostBack($f('btnOpera').name, 'ListPower_' + curTid());
    return false;
}

/** A role's 条件 in the rights list (权限列表): its read or edit condition, kept in the session under key, shown read-only. */
function viewFilter(tid, key) {
    return ShowFilter(tid, key, true);
}

/** Keeps the chosen form as the paste source ("copy|tid" or "cut|tid") in the session. */
function setPasteSource(kind) {
    var v = kind + '|' + curTid();
    getText('ajaxSession.aspx?SourceTemplet=' + enc(v), function () {
        $f('pasteSource').value = v;
        hideMenus();
    });
    return false;
}

function copyTemplet() {
    return setPasteSource('copy');
}

function cutTemplet() {
    return setPasteSource('cut');
}

/** Pastes (the server's Paste) when a form was copied or cut. */
function pasteTemplet() {
    if ($f('pasteSource').value) return true;
    alert('请先复制或剪切一个模板！');
    return false;
}

/** Chooses a .templet file to import into the current folder. */
function importTemplet() {
    $f('templetFile').value = '';
    $f('templetFile').click();
    return false;
}

/** The answer of CheckFile/ProcessPack ({complete:n,msg:'...'}): 1 imported, 3 a password is asked. */
function templetImported(ret) {
    var r = eval('(' + ret + ')');
    if (r.complete == 3) {
        var pwd = prompt('该模板文件设有密码，请输入密码：', '');
        if (pwd != null) PageMethods.ProcessPack(folderid, pwd, templetImported);
        return;
    }
    alert(r.msg);
    if (r.complete == 1) location.reload();
}

/** Uploads the chosen file (ajaxUpload.aspx keeps it in Temp/) and imports it. */
function uploadTemplet(input) {
    if (!input.files || !input.files.length) return false;
    var data = new FormData();
    data.append('file', input.files[0]);
    var xhr = new XMLHttpRequest();
    xhr.open('POST', 'ajaxUpload.aspx', true);
    xhr.onreadystatechange = function () {
        if (xhr.readyState != 4) return;
        var r = xhr.status == 200 ? eval('(' + xhr.responseText + ')') : { error: '上传失败！', files: [] };
        if (r.error || !r.files.length) return alert(r.error || '上传失败！');
        PageMethods.CheckFile(folderid, r.files[0], 'templet', templetImported);
    };
    xhr.send(data);
    return false;
}

/* The free area's right click opens the page's menu (bodyMenu) where it was clicked. */
document.oncontextmenu = function (e) {
    if (e.target.tagName == 'SPAN' && e.target.getAttribute('tid')) return true;
    var menu = $f('bodyMenu');
    if (!menu) return true;
    hideMenus();
    menu.style.position = 'absolute';
    menu.style.left = e.pageX + 'px';
    menu.style.top = e.pageY + 'px';
    menu.style.background = '#fff';
    menu.style.display = 'block';
    return false;
};

// The backup of the chosen forms' data (selectedTids) and the restore of a form backup (toRestore)

/* A click on a form chooses it: with Ctrl (or Shift) held it is added to (or taken from) the chosen forms, which the
   hidden field selectedTids holds ("tid,tid"), for 备份选中的数据; a plain click chooses that form alone. */
document.addEventListener('click', function (e) {
    var t = e.target, field = $f('selectedTids');
    if (!field || t.tagName != 'SPAN' || !t.getAttribute('tid')) return;
    var tid = t.getAttribute('tid'), tids = field.value ? field.value.split(',') : [], i = tids.indexOf(tid);
    if (e.ctrlKey || e.shiftKey) {
        if (i >= 0) tids.splice(i, 1); else tids.push(tid);
    }
    else tids = [tid];
    field.value = tids.join(',');
    var spans = document.querySelectorAll('span[tid]');
    for (var j = 0; j < spans.length; j++)
        spans[j].style.backgroundColor = tids.indexOf(spans[j].getAttribute('tid')) >= 0 ? '#cde' : '';
}, true);

/** The answer of CheckFile, ProcessPack and RestoreBackup: {complete, msg} (1: done, 2: the form exists, overwrite it?,
    3: a password is needed, 4: a wrong password, 0/false: failed). */
function restoreAnswer(text) {
    var r = eval('(' + text + ')'), folder = $f('curFolderId').value || 0;
    switch (r.complete) {
        case 1:
            alert(r.msg);
            location.reload();
            break;
        case 2:
            PageMethods.RestoreBackup(folder, confirm(r.msg), restoreAnswer, restoreFailed);
            break;
        case 3:
        case 4:
            var pwd = prompt(r.msg + '\n请输入备份的密码：', '');
            if (pwd != null) PageMethods.ProcessPack(folder, pwd, restoreAnswer, restoreFailed);
            break;
        default:
            alert(r.msg);
    }
}

function restoreFailed(err) {
    alert(err && err.get_message ? err.get_message() : err);
}

/** 从备份中恢复: a backup (.zip made by 备份选中的数据 or 全部导出/备份) is chosen, uploaded to Temp (ajaxUpload.aspx), and
    restored into the current folder through the page methods. */
function toRestore() {
    var input = document.createElement('input');
    input.type = 'file';
    input.id = 'restoreFile';
    input.accept = '.zip';
    input.style.display = 'none';
    input.onchange = function () {
        if (!input.files.length) return;
        var form = new FormData(), xhr = new XMLHttpRequest();
        form.append('file', input.files[0]);
        xhr.open('POST', 'ajaxUpload.aspx');
        xhr.onload = function () {
            var r = eval('(' + xhr.responseText + ')');
            if (r.error) return alert(r.error);
            PageMethods.CheckFile($f('curFolderId').value || 0, r.files[0], 'data', restoreAnswer, restoreFailed);
        };
        xhr.send(form);
        document.body.removeChild(input);
    };
    document.body.appendChild(input);
    input.click();
    return false;
}

// The form's reminders (addRemind, editRemind, delRemind, toggleEnabled and the reminder box's receivers),
// sub-forms and unique combinations (toAddRel, editRel, delRelation, sync, addUq) of the attributes box. The box's
// hidden buttons take "Action|argument" in __EVENTARGUMENT: btnRem (OperaRemind), btnSub (toAddRel), btnRel and btnUq (RelationOpera); the reminder box's OK posts its receivers (an
// Executor as JSON, kept in aExer's attribute exer) in __EVENTARGUMENT, which AddRemind reads.

function remOpera(cmd, id) {
    __doPostBack('attr$btnRem', cmd + '|' + (id || 0));
    return false;
}

function addRemind() {
    return remOpera('Add');
}

function editRemind(id) {
    return remOpera('Edit', id);
}

function delRemind(id) {
    if (confirm('确定要删除该提醒吗？')) remOpera('Del', id);
    return false;
}

function toggleEnabled(id) {
    return remOpera('Toggle', id);
}

/** The reminder's receivers: users and roles, separated by commas. */
function setRemindReceivers(a) {
    var ex = JSON.parse(a.getAttribute('exer') || '{}');
    var users = prompt('提醒的接收用户（逗号分隔）：', (ex.Users || []).join(','));
    if (users == null) return false;
    var roles = prompt('提醒的接收角色（逗号分隔）：', (ex.Roles || []).join(','));
    if (roles == null) return false;
    ex.ExecutorMode = 1;
    ex.Users = users.split(/[,，;；\s]+/).filter(function (s) { return s; });
    ex.Roles = roles.split(/[,，;；\s]+/).filter(function (s) { return s; });
    a.setAttribute('exer', JSON.stringify(ex));
    showRemindReceivers(a);
    return false;
}

function showRemindReceivers(a) {
    var ex = JSON.parse(a.getAttribute('exer') || '{}'), names = [].concat(ex.Users || [], ex.Roles || []);
    a.textContent = names.length ? names.join('，') : '（点击设置）';
}

/** 添加子模板: the sub-form box (toAddRel on the server). */
function toAddRel() {
    __doPostBack('attr$btnSub', '');
    return false;
}

function relOpera(cmd, table) {
    __doPostBack('attr$btnRel', cmd + '|' + table);
    return false;
}

function editRel(table) {
    return relOpera('Show', table);
}

function delRelation(table) {
    if (confirm('确定要删除该子模板关系吗？')) relOpera('Del', table);
    return false;
}

function sync(el, table) {
    return relOpera('Sync', table == null ? el : table);
}

/** 添加组合: its box, which works through its own lists. */
function addUq() {
    ShowPop('adduq_popup');
    return false;
}

/* The custom operations (自定义操作): each <li oprid> holds an operation's Base64 name; btnOpr (OperaOpr) takes
   "Edit|name" (the box opened with it) and "Del|name"; 添加自定义操作 opens the box empty (ShowOpr), its OK saves (SaveOpr). */

function oprOpera(cmd, el) {
    __doPostBack('attr$btnOpr', cmd + '|' + $(el).closest('li').attr('oprid'));
    return false;
}

function editOpr(a) { return oprOpera('Edit', a); }

function delOpr(i) {
    if (confirm('确定要删除该自定义操作吗？')) oprOpera('Del', i);
    return false;
}

/* After the operations' list is drawn: the server keeps no order of operations (no command takes one), so there is
   nothing to sort. */
function oprSortable() { }

/** The operation box drawn: the action rows and the 添加动作 link the server marks hide are hidden. */
function InitOpr() {
    $('#opr_popup').find('.hide').hide();
    $('#opr_popup').find('li,a').not('.hide').show();
}

/** 添加动作: shows the next hidden action row; the link goes when the fifth is shown. */
function addOprAct(a) {
    $('#oprActs li:hidden').first().removeClass('hide').show();
    if (!$('#oprActs li:hidden').length) $(a).addClass('hide').hide();
    return false;
}

/* The form's carry-overs (结转) in the attributes box: 添加结转, editCo, delCo and toggleCoEnabled post "Action|id" to
   btnCo (OperaCo), which opens the carry-over box (ShowCarryover) or deletes / switches one. The box's script
   initCarryover(maps, fields) draws its mapping rows: for 结转统计结果 a source field, the target field of the form in
   tsStat and the statistic; for 结转源数据 a source field and the target field of the form in tsList. Its OK posts the
   rows in __EVENTARGUMENT as SaveCarryover reads them: [["source,target,function", ...], ["source,target", ...]]. */

function coOpera(cmd, id) {
    __doPostBack('attr$btnCo', cmd + '|' + (id || 0));
    return false;
}

function addCo() {
    return coOpera('Add');
}

function editCo(id) {
    return coOpera('Edit', id);
}

function delCo(id) {
    if (confirm('确定要删除该结转吗？')) coOpera('Del', id);
    return false;
}

function toggleCoEnabled(id) {
    return coOpera('CoSwitch', id);
}

var coFields = {}, coFunctions = [['sum', '求和'], ['avg', '平均值'], ['max', '最大值'], ['min', '最小值'], ['count', '计数'],
    ['DistinctCount', '不同值个数'], ['CountData', '非空个数']];

function coOptions(list, value) {
    var html = '<option value=""></option>';
    for (var i = 0; i < (list || []).length; i++)
        html += '<option value="' + list[i][0] + '"' + (list[i][0] == value ? ' selected="selected"' : '') + '>' + list[i][1] + '</option>';
    return html;
}

/** One mapping row: source field, target field (of the form chosen in the list ts) and, for statistics, the function. */
function addCoMap(box, ts, src, tar, fun) {
    var row = document.createElement('div');
    row.className = 'coMap';
    row.innerHTML = '<select class="src">' + coOptions(coFields[curTid()], src) + '</select> → <select class="tar">'
        + coOptions(coFields[$f(ts).value], tar) + '</select>'
        + (box == 'coStatMaps' ? ' <select class="fun">' + coOptions(coFunctions, fun).replace('<option value=""></option>', '') + '</select>' : '')
        + ' <a href="#" onclick="this.parentNode.parentNode.removeChild(this.parentNode);return false;">删除</a>';
    $f(box).appendChild(row);
    return false;
}

/** The mapping rows of a carry-over part, after the line of its target form's list. */
function coMapBox(box, ts, maps, stat) {
    var line = $f(ts).parentNode, div = document.createElement('div');
    div.innerHTML = '映射： <span id="' + box + '"></span><a href="#" onclick="return addCoMap(\'' + box + '\', \'' + ts + '\');">添加映射</a>';
    line.parentNode.insertBefore(div, line.nextSibling);
    var n = 0;
    for (var tar in maps || {}) {
        var m = maps[tar];
        addCoMap(box, ts, stat ? m.Source : m, tar, stat ? (typeof m.Compute == 'number' ? coFunctions[m.Compute][0] : m.Compute) : null);
        n++;
    }
    if (!n) addCoMap(box, ts);
    // another target form: its fields in the rows' target lists
    $f(ts).onchange = function () {
        var rows = $f(box).getElementsByTagName('select');
        for (var i = 0; i < rows.length; i++) if (rows[i].className == 'tar') rows[i].innerHTML = coOptions(coFields[this.value]);
    };
}

function initCarryover(maps, fields) {
    coFields = fields || {};
    coMapBox('coStatMaps', 'co_tsStat', maps && maps[0], true);
    coMapBox('coListMaps', 'co_tsList', maps && maps[1], false);
}

function coMapRows(box) {
    var rows = [], divs = $f(box) ? $f(box).childNodes : [];
    for (var i = 0; i < divs.length; i++) {
        var sel = divs[i].getElementsByTagName('select'), cols = [];
        for (var k = 0; k < sel.length; k++) cols.push(sel[k].value);
        rows.push(cols.join(','));
    }
    return rows;
}

// The reminder box and the carry-over box are redrawn by their panels: the reminder's receivers' link and both boxes'
// OK buttons are answered from the document.
document.addEventListener('click', function (e) {
    var el = e.target;
    if (el.id == 'rem_aExer') { e.preventDefault(); setRemindReceivers(el); }
    else if (el.id == 'rem_btnOK') theForm.__EVENTARGUMENT.value = $f('rem_aExer').getAttribute('exer') || '{}';
    else if (el.id == 'co_btnOK') theForm.__EVENTARGUMENT.value = JSON.stringify([coMapRows('coStatMaps'), coMapRows('coListMaps')]);
}, true);

/* The form's generators (生成, which edit.aspx's 选取 and the 生成 menus use) in the attributes box: 添加生成, editGener
   and delGener post "Action|source table" to btnGen (OperaBuilder), which opens the box gen or deletes one. In the box a
   source field (mapSrc) and a target field (mapTarget) make a mapping row <li mapsrc maptar> in its list maps by 添加映射
   (a click on a row takes it away); its OK posts the rows in __EVENTARGUMENT as AddGenerator reads them: ["source,target", ...]. */

function generOpera(cmd, src) {
    __doPostBack('attr$btnGen', cmd + '|' + (src || 0));
    return false;
}

function addGener() {
    return generOpera('Add');
}

function editGener(src) {
    return generOpera('Edit', src);
}

function delGener(src) {
    if (confirm('确定要删除该生成设置吗？')) generOpera('Del', src);
    return false;
}

function setMapMsg() { } // the new generator's box: the server writes its note (mapMsg) itself, nothing is left to set
function InitMaps(box) { } // the edited generator's rows (a click takes one away, from the document) need no order: Maps is keyed by target field

function addGenMap() {
    var src = $f('gen_mapSrc'), tar = $f('gen_mapTarget');
    if (!src.value || !tar.value) return false;
    var li = document.createElement('li');
    li.setAttribute('mapsrc', src.value);
    li.setAttribute('maptar', tar.value);
    li.textContent = src.options[src.selectedIndex].text + ' ➜ ' + tar.options[tar.selectedIndex].text;
    $f('gen_maps').appendChild(li);
    return false;
}

document.addEventListener('click', function (e) {
    var li = e.target.closest ? e.target.closest('#gen_maps li[mapsrc]') : null;
    if (li) li.parentNode.removeChild(li);
    else if (e.target.id == 'gen_btnOK') {
        var rows = [], lis = document.querySelectorAll('#gen_maps li[mapsrc]');
        for (var i = 0; i < lis.length; i++) rows.push(lis[i].getAttribute('mapsrc') + ',' + lis[i].getAttribute('maptar'));
        theForm.__EVENTARGUMENT.value = JSON.stringify(rows);
    }
}, true);

/** 数据管理: a carry-over's button (its ButtonText) carries the form's records over now (btnDoCo, DoCarryover, with its id). */
function carryover(btn, id) {
    __doPostBack('dm$btnDoCo', id);
    return false;
}

/** After a data operation (清空, a carry-over): the forms' list is drawn again (刷新, BindAll), its record counts anew. */
function refreshTemplets() {
    __doPostBack($f('Updater').name, '');
}

/** 属性's 选择目录 (DirChanged) and 数据管理's 移到指定目录 (RemoveTo): the folder chosen in selectDir.aspx is posted back as
    the event argument of the control clicked. */
function showDirTree() {
    var el = window.event.currentTarget, target = el.name || el.href.match(/__doPostBack\('([^']*)'/)[1];
    openDialog('selectDir.aspx', function (id) {
        if (id != null) __doPostBack(target, id);
    });
    return false;
}
