/* users.js: the script of the users and units page users.aspx (missing from the first commit), in its plainest working
   form. The list objsDiv holds the current unit's units (div.obj.unitbg > span#D<id>) and users (div.obj.userbg >
   span.c, a checkbox with the name in base64); a right click on one opens its menu (menu_unit, menu_obj; menu_body
   on the free area), a double click opens it. The chosen user goes into the hidden field curUserName and the chosen
   unit into curUnit, which the menus' server links read; adding, deleting and moving go through the page methods and
   ajaxSession.aspx (the cut object, Session["ToCut"], that the paste link reads). */

var curUnitId = 0, searchMode = false, curRole, noInitUserData;
var srcObj = null; // the element of the user or unit chosen last (the server's scripts update it)

/** The list's objects answer right clicks and double clicks (called each time the list is drawn). */
function AttObjEvent() {
    var div = $f('tdObjs') || $f('objsDiv');
    if (!div) return;
    div.oncontextmenu = function (e) {
        showMenu(e, chooseObj(e.target));
        return false;
    };
    div.ondblclick = function (e) {
        var kind = chooseObj(e.target);
        if (kind == 'unit') ShowUnit();
        else if (kind == 'user') $f('showAttributes').click();
    };
}

/** Chooses the user or unit of the element: 'user', 'unit' or null. */
function chooseObj(el) {
    while (el && !(el.className && /\bobj\b/.test(el.className))) el = el.parentNode;
    if (!el || el.id == 'objsDiv') return null;
    srcObj = el;
    var unit = el.querySelector('span[id^=D]');
    if (unit) {
        $f('curUnit').value = unit.id.substring(1);
        return 'unit';
    }
    $f('curUserName').value = el.querySelector('span.c').textContent;
    return 'user';
}

/** Shows the menu of the object kind at the mouse. */
function showMenu(e, kind) {
    hideMenus();
    var m = $f(kind == 'unit' ? 'menu_unit' : kind == 'user' ? 'menu_obj' : 'menu_body');
    $f('paste').style.display = $f('objsDiv').getAttribute('paste') == '1' ? '' : 'none';
    m.style.cssText = 'display:block;position:absolute;z-index:100;background:#fff;border:1px solid #888;padding:4px;'
        + 'left:' + (e.pageX) + 'px;top:' + (e.pageY) + 'px';
    return false;
}

function hideMenus() {
    var ms = ['menu_obj', 'menu_unit', 'menu_body'];
    for (var i = 0; i < ms.length; i++) if ($f(ms[i])) $f(ms[i]).style.display = 'none';
}

/** The names (base64) of the checked users. */
function checkedUsers() {
    var ids = [], cbs = document.querySelectorAll('#objsDiv input.r');
    for (var i = 0; i < cbs.length; i++) if (cbs[i].checked) ids.push(cbs[i].getAttribute('uid'));
    return ids;
}

/** Opens a unit (the chosen one, or the one given): its tree node posts back; the unit shown now, whose node is
    selected already and would not post, is opened anew. */
function ShowUnit(id) {
    if (id == null) id = $f('curUnit').value;
    id = String(id);
    var as = id == String(curUnitId) ? [] : $f('tv').getElementsByTagName('a');
    for (var i = 0; i < as.length; i++)
        if (as[i].title === id || (id == '0' && /'s0'\)$/.test(as[i].href))) { location.href = as[i].href; return false; }
    location.href = 'users.aspx?unitid=' + id;
    return false;
}

/** Deletes the checked users, or the chosen one. */
function del() {
    var ids = checkedUsers();
    if (ids.length) {
        if (!confirm('确定要删除选中的 ' + ids.length + ' 个用户吗？')) return false;
        PageMethods.delUsers(ids.join(','), function (json) {
            var r = JSON.parse(json);
            if (r.msg) ShowMsgPop(r.msg);
            ShowUnit(curUnitId);
        });
        return false;
    }
    var name = $f('curUserName').value;
    if (!name || !confirm('确定要删除用户“' + name + '”吗？')) return false;
    PageMethods.delUser(name, function (msg) {
        if (msg) alert(msg);
        else if (srcObj) srcObj.parentNode.removeChild(srcObj);
    });
    return false;
}

/** Cuts the chosen unit, or the checked users or the chosen user, to be pasted into another unit. */
function cut(type) {
    var v;
    if (type == 'Unit') v = 'Unit_' + $f('curUnit').value;
    else {
        var ids = checkedUsers();
        v = ids.length ? 'Users_' + ids.join(',') : 'User_' + $f('curUserName').value;
    }
    getText('ajaxSession.aspx?ToCut=' + enc(v), function () { $f('objsDiv').setAttribute('paste', '1'); });
    hideMenus();
    return false;
}

/** Deleting the chosen unit: its link posts back when confirmed. */
function delUnit() {
    return confirm('确定要删除该机构吗？');
}

/** Adds a user (with the default user information) to the current unit. */
function createUser() {
    hideMenus();
    if (window.noInitUserData && confirm('尚未设置默认用户信息（初始密码等），现在设置吗？')) {
        location.href = 'reg.aspx?mode=init';
        return false;
    }
    var name = prompt('新用户的用户名：', '');
    if (!name) return false;
    PageMethods.addUser(name, curUnitId, '', function (msg) {
        if (msg) alert(msg);
        else ShowUnit(curUnitId);
    });
    return false;
}

/** Adds a unit under the current unit. */
function createUnit() {
    hideMenus();
    var name = prompt('新机构的名称：', '');
    if (!name) return false;
    PageMethods.addUnit(name, curUnitId, function (ans) {
        if (ans.charAt(0) != 'D') alert(ans);
        else location.href = 'users.aspx?unitid=' + curUnitId;
    });
    return false;
}

/** Searching users by name. */
function ShowSearch() {
    return ShowPop('popSearch_popup', true);
}

function searchUser() {
    var kw = $f('keyword').value;
    if (!kw) { alert('请输入要搜索的用户名！'); return false; }
    location.href = 'users.aspx?key=' + enc(kw) + (curRole ? '&role=' + enc(curRole) : '');
    return false;
}

function chkEnterForSearch(e) {
    e = e || window.event;
    if (e && e.keyCode == 13) { searchUser(); return false; }
    return true;
}

/** An operation of the hidden button operaTrigger (DownloadLogs). */
function toOpera(arg) {
    __doPostBack($f('operaTrigger').name, arg);
}

/** The unit levels. */
function ShowLevels() {
    return ShowPop('lev_popup', true);
}

/** The managed units are chosen only for a unit's head. */
function setManagedUnitsArea() {
    var m = $f('managed'), cb = $f('cbRector');
    if (m && cb) m.style.display = cb.checked ? '' : 'none';
}

/** The chosen user's attributes are saved: its element is drawn anew. */
function updateUser(html) {
    if (!srcObj) return;
    var d = document.createElement('div');
    d.innerHTML = html;
    srcObj.parentNode.replaceChild(d.firstChild, srcObj);
    srcObj = null;
}

document.addEventListener('click', hideMenus);
window.addEventListener('load', hideMenus);

/** 解除绑定 of the user's WeChat or Feishu account (page methods UnbindWx, UnbindFs). */
function unbindWx(name) { return unbind(PageMethods.UnbindWx, name); }
function unbindFs(name) { return unbind(PageMethods.UnbindFs, name); }
function unbind(method, name) {
    if (confirm('确定要解除绑定吗？')) method(name, function (err) { if (err) alert(err); else location.reload(); });
    return false;
}
