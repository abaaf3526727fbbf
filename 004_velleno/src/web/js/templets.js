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

/* Called when the new-form panel and the power box load: the panel's markup holds nothing to set up, and the power box's
   choices (full power, none, all, some) need no showing or hiding without the style sheet. */
function initBuild() { }
function setVisible() { }

// issue 19: the form's reminders (addRemind, editRemind, delRemind, toggleEnabled and the reminder box's receivers),
// sub-forms and unique combinations (toAddRel, editRel, delRelation, sync, addUq) and custom operations (addOpr,
// editOpr, delOpr) of the attributes box. The box's hidden buttons take "Action|argument" in __EVENTARGUMENT: btnRem
// (OperaRemind), btnSub (toAddRel), btnRel and btnUq (RelationOpera); the reminder box's OK posts its receivers (an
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

/** 添加组合 and 添加自定义操作: their boxes, which work through their own lists. */
function addUq() {
    ShowPop('adduq_popup');
    return false;
}

function addOpr() {
    ShowPop('opr_popup');
    return false;
}

// The reminder box is redrawn by its panel: its receivers' link and OK button are answered from the document.
document.addEventListener('click', function (e) {
    var el = e.target;
    if (el.id == 'rem_aExer') { e.preventDefault(); setRemindReceivers(el); }
    else if (el.id == 'rem_btnOK') theForm.__EVENTARGUMENT.value = $f('rem_aExer').getAttribute('exer') || '{}';
}, true);
