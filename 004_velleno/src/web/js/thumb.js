/* thumb.js: the script of the thumbnail view thumb.aspx (named by its markup, missing from the first commit), in its
   plainest working form. The server draws the records as <div class="obj"> (a picture cell whose img attribute names
   the preview, and <span attr="tid|rid|browse|edit|mainEdit|add|objEdit|eShop">, the record's name), then calls
   InitObjs: pointing at a record shows its overview (getOverview.aspx: the form's hover fields) in div#ov; a click
   chooses it (hidden field curObjItem "tid|rid", which the menu's server links and js/comm.js's toFav/toCart/
   openTemplet read) and opens the record menu objMenu; a click elsewhere opens bodyMenu; a double click opens it. */

var overviews = {};

function objOf(el) {
    while (el && !(el.className == 'obj' && el.tagName == 'DIV')) el = el.parentNode;
    return el;
}

function objAttr(div) {
    var span = div.querySelector('span[attr]');
    return span ? span.getAttribute('attr').split('|') : null;
}

function showMenu(id, e) {
    hideMenus();
    var menu = $f(id);
    if (!menu) return;
    menu.style.position = 'absolute';
    menu.style.left = e.pageX + 'px';
    menu.style.top = e.pageY + 'px';
    menu.style.display = 'block';
}

function hideMenus() {
    var ids = ['objMenu', 'bodyMenu'];
    for (var i = 0; i < ids.length; i++) if ($f(ids[i])) $f(ids[i]).style.display = 'none';
}

/** Shows the overview of the record (tid, rid) under the pointer; the answers are kept. */
function showOverview(a, e) {
    var ov = $f('ov'), key = a[0] + '|' + a[1];
    var place = function (html) {
        ov.innerHTML = html;
        ov.style.display = html ? 'block' : 'none';
        ov.style.position = 'absolute';
        ov.style.background = '#ffe';
        ov.style.border = '1px solid #999';
        ov.style.padding = '4px';
        ov.style.left = (e.pageX + 12) + 'px';
        ov.style.top = (e.pageY + 12) + 'px';
    };
    if (key in overviews) return place(overviews[key]);
    getText('getOverview.aspx?tid=' + a[0] + '&rid=' + a[1], function (text) {
        overviews[key] = text;
        place(text);
    });
}

/** Sets up the records drawn by the server (dbType: the database's type, unused here). */
function InitObjs(dbType) {
    hideMenus();
    var divs = document.querySelectorAll('div.obj');
    for (var i = 0; i < divs.length; i++) {
        var div = divs[i], img = div.querySelector('td[img]');
        if (img && img.getAttribute('img') && !img.querySelector('img'))
            img.innerHTML = '<img src="thumb.ashx?src=' + enc(img.getAttribute('img')) + '" alt="" />' + img.innerHTML;
        div.onmouseover = function (e) { var a = objAttr(this); if (a) showOverview(a, e); };
        div.onmouseout = function () { $f('ov').style.display = 'none'; };
        div.ondblclick = function () {
            var a = objAttr(this);
            if (a && a[2] == '1') location.href = 'detail.aspx?tid=' + a[0] + '&rid=' + a[1];
        };
    }
    document.onclick = function (e) {
        var div = objOf(e.target);
        if (e.target.tagName == 'A' || e.target.tagName == 'INPUT') return;
        if (div) {
            var a = objAttr(div);
            $f('curObjItem').value = a[0] + '|' + a[1];
            showMenu('objMenu', e);
        }
        else if (e.target.closest && e.target.closest('.conArea')) showMenu('bodyMenu', e);
        else hideMenus();
    };
}

/* The records are all of one form (its id): thumb.aspx holds no finder (search box) for it to set up. */
function setFinder(tid) { }

window.addEventListener('load', function () {
    setContentHeight();
    window.addEventListener('resize', setContentHeight);
});

/** Renames the chosen record (its name, the form's identifying field). */
function renameObj() {
    var o = curObj();
    if (!o) return false;
    var div = document.querySelector('span[attr^="' + o[0] + '|' + o[1] + '|"]');
    var name = prompt('新名称：', div ? div.textContent : '');
    if (name) PageMethods.reIdenObjItem(o[0], o[1], name, function (msg) {
        if (msg) alert(msg); else location.reload();
    });
    return false;
}

/** After a paste: copies the source record's sub-records too, if asked. */
function askCopySubRecords(fromTid, fromRid, newRid, title) {
    if (confirm('是否同时复制“' + title + '”的子记录？'))
        PageMethods.CopySubRecords(fromTid, fromRid, newRid, function (msg) { alert(msg); });
}
