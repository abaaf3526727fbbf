/* dir.js: the script of the folder page dir.aspx (missing from the first commit), in its plainest working form. The
   server renders the folder's sub-folders into upDirs (<span id="D<id>">), its records into upObjs (<span attr="tid|rid|
   read|write|mainEdit|add|del|cart">) and its shared files into upFiles (<span id="F<id>" file="...">), and calls InitDirs,
   InitObjs and InitFiles after each of them. A click chooses an item (hidden fields curId, curObjItem, which the server's
   handlers read), a double click opens it, the right button shows its menu (dirMenu, the record menu, fileMenu; the page's
   own menu bodyMenu elsewhere). New folders, renaming and moving go through the page's methods (dir.aspx/AddDir ...). */

var curDirId = +(/[?&]id=(\d+)/i.exec(location.search) || [0, 0])[1];

/** Calls a page method of dir.aspx (a [WebMethod]) with its arguments; done gets its answer. */
function pageMethod(name, args, done) {
    $.ajax({ type: 'POST', url: 'dir.aspx/' + name, contentType: 'application/json; charset=utf-8', dataType: 'json',
        data: JSON.stringify(args),
        success: function (r) { done(r && r.d); },
        error: function (x) { alert('操作失败：' + x.status); }
    });
}

/* ---- choosing and menus ---- */

function menus() { return document.querySelectorAll('div.menu'); }

function hideMenus() {
    var ms = menus();
    for (var i = 0; i < ms.length; i++) if (ms[i].style.position == 'absolute') ms[i].style.display = 'none';
}

/** Shows the menu at the mouse. */
function showMenu(menu, e) {
    hideMenus();
    if (!menu) return true;
    menu.style.position = 'absolute';
    menu.style.background = '#fff';
    menu.style.border = '1px solid #999';
    menu.style.left = e.pageX + 'px';
    menu.style.top = e.pageY + 'px';
    menu.style.display = 'block';
    return CanelEvent(e);
}

function choose(span) {
    var all = document.querySelectorAll('#conArea span.sel');
    for (var i = 0; i < all.length; i++) { all[i].className = all[i].className.replace(/\s*\bsel\b/g, ''); all[i].style.background = ''; }
    span.className += ' sel';
    span.style.background = '#dde8ff';
}

function curSpan() { return document.querySelector('#conArea span.sel'); }

/** Binds a panel's items: click chooses, double click opens, the right button shows the menu. */
function bindItems(panelId, onChoose, onOpen, menuId) {
    var spans = document.querySelectorAll('#' + panelId + ' span[id], #' + panelId + ' span[attr]');
    for (var i = 0; i < spans.length; i++) (function (span) {
        var box = span.parentNode;
        box.style.cursor = 'pointer';
        box.onclick = function (e) { choose(span); onChoose(span); return CanelEvent(e); };
        box.ondblclick = function (e) { choose(span); onChoose(span); onOpen(span); return CanelEvent(e); };
        box.oncontextmenu = function (e) { choose(span); onChoose(span); return showMenu(menuId ? $f(menuId) : objMenu(), e); };
    })(spans[i]);
}

/** The record menu: the first menu of the page (it has no id). */
function objMenu() { return menus()[0]; }

function InitDirs() {
    bindItems('upDirs', function (s) { $f('curId').value = s.id.substring(1); }, function () { openDir(); }, 'dirMenu');
}

function InitObjs() {
    bindItems('upObjs', function (s) { var a = s.getAttribute('attr').split('|'); $f('curObjItem').value = a[0] + '|' + a[1]; },
        function () { openObj(); }, null);
}

function InitFiles() {
    bindItems('upFiles', function (s) { $f('curId').value = s.id.substring(1); }, function () { openFile(); }, 'fileMenu');
}

/* ---- folders ---- */

/** 新建目录: a name, then the page method AddDir in the current folder; the list is shown again. */
function add() {
    var name = prompt('新目录的名称：', '新建目录');
    if (!name) return false;
    pageMethod('AddDir', { name: name, dirid: curDirId }, function (r) {
        if (!r || r.charAt(0) != 'D' || isNaN(+r.substring(1))) { alert(r); return; }
        reloadTree();
        location.reload();
    });
    return false;
}

/** The tree of folders in the left frame, where there is one. */
function reloadTree() {
    try { if (parent.leftFrame && parent.leftFrame.reloadTree) parent.leftFrame.reloadTree(curDirId); } catch (e) { }
}

function openDir() {
    var id = $f('curId').value;
    if (id) location.href = 'dir.aspx?id=' + id + (window.selectmode ? '&mode=select' : '');
    return false;
}

function renameDir() {
    var s = curSpan(), id = $f('curId').value;
    if (!s || !id) return false;
    var name = prompt('新名称：', s.textContent);
    if (!name) return false;
    pageMethod('RenameDir', { dirid: +id, newName: name }, function (r) {
        if (r) alert(r);
        reloadTree();
        location.reload();
    });
    return false;
}

/** 剪切: the chosen folder (or record) is kept in the session as the paste source ("cut|dir|id"), which 粘贴 reads. */
function setSource(mode, type) {
    var id = type == 'dir' ? $f('curId').value : (curObj() || [])[1];
    if (!id) return false;
    var v = mode + '|' + type + '|' + (type == 'dir' ? id : curObj().join('|'));
    getText('ajaxSession.aspx?PasteSource=' + enc(v), function () { $f('pasteSource').value = v; });
    return false;
}

/** 搜索: files by a key word, in this folder (all: from the page's menu) or in the chosen folder. */
function Search(all) {
    var key = prompt('搜索文件名：', '');
    if (key) location.href = 'dir.aspx?id=' + (all ? curDirId : ($f('curId').value || curDirId)) + '&filekey=' + enc(key);
    return false;
}

function sortFiles() { return true; }

/** After the folders are sorted by name or time ("Name|Ascending" ...): the order is kept for this folder (ajax.aspx's
    updateDirOrder, in the user's profile, or the system's for an administrator). */
function SaveDirOrder(order) {
    getText('ajax.aspx?action=updateDirOrder&dir=' + curDirId + '&orders=' + enc(order), function (text) { ShowMsgPop(text); });
}

function askCopySubRecords(tid, rid, newRid, ask) {
    if (confirm(ask)) pageMethod('CopySubRecords', { tid: tid, rid: rid, newRid: newRid }, function (r) { if (r) alert(r); });
}

/** In the choosing mode (mode=select): the chosen folder (or this one) goes back to the page that opened this one. */
function selectOk() {
    var v = $f('curId').value || curDirId;
    if (window.dialogArguments) window.dialogArguments.ChildValue = v;
    else window.close();
}

/* ---- records ---- */

function openObj() {
    var o = curObj();
    if (o) location.href = 'detail.aspx?tid=' + o[0] + '&rid=' + o[1];
    return false;
}

function editObj() {
    var o = curObj();
    if (o) location.href = 'edit.aspx?tid=' + o[0] + '&rid=' + o[1];
    return false;
}

/* A record is named by its identifying fields: renamed by editing it. */
function renameObj() { return editObj(); }

/* ---- files ---- */

function openFile() {
    var s = curSpan();
    if (s && s.getAttribute('file')) down(s.getAttribute('file'), s.textContent, 'Files');
    return false;
}

function renameFile() {
    var s = curSpan(), id = $f('curId').value;
    if (!s || !id) return false;
    var name = prompt('新名称：', s.textContent);
    if (!name) return false;
    pageMethod('RenameFile', { fileId: +id, newName: name }, function (r) {
        if (r) alert(r);
        location.reload();
    });
    return false;
}

/** 上传文件 (the file box that dir.aspx hands to ajaxUpload): the folder is shown again with the files uploaded. */
function uploaded(ans) {
    location.reload();
}

(function () {
    function start() {
        setContentHeight();
        window.onresize = setContentHeight;
        document.onclick = hideMenus;
        var area = $f('conArea');
        if (area) area.oncontextmenu = function (e) { return showMenu($f('bodyMenu'), e); };
    }
    if (document.readyState == 'loading') document.addEventListener('DOMContentLoaded', start);
    else start();
})();
