/* roles.js: the script of the roles page roles.aspx (missing from the first commit), in its plainest working form.
   The list objsDiv holds the roles (div.obj.rolebg > span, the role's name); a click chooses one into the hidden field
   curRoleName, which the menu's server links read (角色权限: ShowAttributes, 模板权限: ShowTempltPowers), and opens the
   menu objMenu, to which renaming and deleting are added (page methods RenameRole, delRole); a right click on the free
   area adds a role (addRole, optionally with the powers of the chosen role); a double click shows the role's powers. */

/** The list's roles answer clicks (called each time the list is drawn). */
function attMouseEvent(id) {
    var div = $f(id), menu = $f('objMenu');
    if (!div || !menu) return;
    if (!$f('renameRole')) {
        menu.insertAdjacentHTML('beforeend', ' <a href="#" id="renameRole" onclick="return renameRole();">重命名</a>'
            + ' <a href="#" id="delRole" onclick="return delRole();">删除</a>');
        document.addEventListener('click', function (e) { if (!div.contains(e.target)) menu.style.display = 'none'; });
    }
    menu.style.display = 'none';
    div.onclick = function (e) {
        if (!chooseRole(e.target)) return;
        menu.style.cssText = 'display:block;position:absolute;z-index:100;background:#fff;border:1px solid #888;padding:4px;'
            + 'left:' + (e.pageX + 4) + 'px;top:' + (e.pageY + 4) + 'px'; // beside the pointer: a double click's second click stays on the role
    };
    div.ondblclick = function (e) {
        if (chooseRole(e.target)) $f('showAttributes').click();
    };
    div.oncontextmenu = function (e) {
        var src = chooseRole(e.target) ? $f('curRoleName').value : '';
        var name = prompt(src ? '新角色的名称（权限同“' + src + '”）：' : '新角色的名称：', '');
        if (name && name.replace(/\s/g, ''))
            PageMethods.addRole(name, src, function (err) { if (err) alert(err); else location.reload(); });
        return false;
    };
}

/** The role of the element, chosen into curRoleName; false when none. */
function chooseRole(el) {
    while (el && !(el.className && /\bobj\b/.test(el.className))) el = el.parentNode;
    if (!el) return false;
    $f('curRoleName').value = el.querySelector('span').textContent;
    return true;
}

function renameRole() {
    var old = $f('curRoleName').value, name = prompt('角色的新名称：', old);
    if (name && name != old)
        PageMethods.RenameRole(old, name, function (err) { if (err) alert(err); else location.reload(); });
    return false;
}

function delRole() {
    var role = $f('curRoleName').value;
    if (confirm('确定要删除角色“' + role + '”吗？'))
        PageMethods.delRole(role, function (err) { if (err) alert(err); else location.reload(); });
    return false;
}

/** The power to send in batches shows only with the power to send (the checkbox's span follows it). */
function setBatchSend(cb) {
    var spans = { attr_cbSend: 'attr_spanBatch', attr_cbMailSend: 'attr_spanMailBatch', attr_cbMsgSend: 'attr_spanMsgBatch',
        attr_cbWxSend: 'attr_spanWxBatch', attr_cbFsSend: 'attr_spanFsBatch' };
    var span = $f(spans[cb.id]);
    if (!span) return;
    span.style.display = cb.checked ? '' : 'none';
    if (!cb.checked) span.querySelector('input').checked = false;
}

/** The reading level shows only with the power to read. */
function setReadLevel() {
    var span = $f('attr_infoReadLevel');
    if (span) span.style.display = $f('attr_cbRead').checked ? '' : 'none';
}
