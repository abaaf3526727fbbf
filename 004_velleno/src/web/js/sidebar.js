/* sidebar.js: the script of the side bar sidebar.aspx (missing from the first commit), in its plainest working form:
   the start block's lists shown and hidden, the "more" lists, the search blocks (through the hidden button btnExe,
   argument "blockid|[[value1,value2],...]"), deleting and editing blocks (btnOperaBlock), and in the layout mode
   (sidebar.aspx?layout=) moving blocks between the preview area inMain and the candidate area inOther by a click on
   them, saved through the buttons btnSave/btnSaveas (argument "[new name}]blocks|unused blocks"). */

/** Shows or hides one of the start block's lists. */
function toggleSub(id) {
    var el = $f(id);
    if (el) el.style.display = el.style.display == 'none' ? '' : 'none';
    return false;
}

function showAdd() { return toggleSub('add'); }
function showFav() { return toggleSub('fav'); }
function showShortcut() { return toggleSub('shortcut'); }
function showViews() { return toggleSub('muViews'); }

/** A "more" list's choice: a favourite ("tid|rid"; tid 0: a bulletin) or baseUrl followed by the value. */
function ddlChanged(ddl, baseUrl) {
    var v = ddl.value;
    if (!v) return;
    if (baseUrl) toLoad(baseUrl + v);
    else {
        var p = v.split('|');
        toLoad(p[0] > 0 ? 'detail.aspx?tid=' + p[0] + '&rid=' + p[1] : 'info.aspx?id=' + p[1]);
    }
    ddl.selectedIndex = 0;
}

/** The values of a search block's conditions that take input: [[value1, value2], ...]. */
function blockInputs(blockid, btn) {
    var blk = $f(blockid), ps = [];
    if (!blk) return ps;
    var lis = blk.getElementsByTagName('li');
    for (var i = 0; i < lis.length; i++) {
        var els = lis[i].querySelectorAll('input[type=text],select,input[type=button]');
        if (!els.length) continue;
        if (els[0].type == 'button') ps.push([btn && lis[i].contains(btn) ? btn.value : '', '']);
        else ps.push([els[0].value, els.length > 1 ? els[1].value : '']);
    }
    return ps;
}

/** Searches with a search block's conditions (the server loads the result in the main frame). */
function doSearch(blockid, btn) {
    __doPostBack($f('btnExe').name, blockid + '|' + JSON.stringify(blockInputs(blockid, btn)));
    return false;
}

/** Enter in a search block's box searches, as its 搜索 link does. */
$(document).on('keydown', 'ul.conds input[type=text]', function (e) {
    if (e.keyCode != 13) return true;
    doSearch($(this).closest('ul.conds').attr('rel'));
    return false;
});

/** Whether every condition of the block (a jQuery set) that takes input has its value. */
function CondFull(conds) {
    var els = $(conds).find('li').find('input[type=text]:first,select:first');
    for (var i = 0; i < els.length; i++) if (!els[i].value) return false;
    return true;
}

function delBlock(id) {
    if (confirm('确定要删除该版块吗？')) __doPostBack($f('btnOperaBlock').name, id);
    return false;
}

function editBlock(id) {
    __doPostBack($f('btnOperaBlock').name, 'edit_' + id);
    return false;
}

/* ---- the layout mode ---- */

/** The ids of the blocks in an area. */
function areaBlocks(id) {
    var a = $f(id), ids = [];
    if (a) for (var el = a.firstChild; el; el = el.nextSibling) if (el.nodeType == 1 && el.id) ids.push(el.id);
    return ids;
}

/** Sets up the layout mode: the blocks placed as the layout has them (layout: [the bar's block ids in order, the unused
    ones]; the server sends the user's own blocks in the candidate area); a click on a block's title moves it to the other
    area; the save buttons post the areas. */
function InitForLayout(layout) {
    var main = $f('inMain'), other = $f('inOther');
    if (layout && main && other) $.each([main, other], function (i, area) {
        $.each(layout[i] || [], function (j, id) { var el = $f(id); if (el) area.appendChild(el); });
    });
    function move(e) {
        var el = e.target;
        while (el && el.parentNode != main && el.parentNode != other) el = el.parentNode;
        if (!el || !el.id || e.target.tagName == 'A' || e.target.tagName == 'INPUT' || e.target.tagName == 'SELECT') return;
        (el.parentNode == main ? other : main).appendChild(el);
    }
    if (main) main.onclick = move;
    if (other) other.onclick = move;
    function arrangement() { return areaBlocks('inMain').join(',') + '|' + areaBlocks('inOther').join(','); }
    function bindSaves() {//again after each partial update, which draws the buttons anew
        var save = $f('btnSave'), saveas = $f('btnSaveas');
        if (save) save.onclick = function () { __doPostBack(save.name, arrangement()); return false; };
        if (saveas) saveas.onclick = function () {
            var name = prompt('新版式的名称：', '');
            if (name) __doPostBack(saveas.name, name + '}' + arrangement());
            return false;
        };
    }
    bindSaves();
    if (window.Sys && Sys.WebForms) Sys.WebForms.PageRequestManager.getInstance().add_endRequest(bindSaves);
}

/** A layout was saved under a new name (base64). */
function savedAs(name64) {
    ShowMsgPop('已另存为版式“' + unb64(name64) + '”。');
}

/** A block was added (or edited): the page is asked for anew (a GET: reloading the answer to the box's OK would post it again). */
function BlockAdded(id, isNew) {
    location.replace(location.href);
}
function SearchBlockAdded(html) { location.replace(location.href); }
function TreeBlockAdded(html) { location.replace(location.href); }
/** Blocks were imported from another layout (导入版块, saved with the layout): the page is sent anew to show them. */
function BlockImported() { location.replace(location.href); }

/* Called after the folder tree and the start block are drawn (again): their trees (ASP.NET's TreeView) open and close a
   node through a javascript: link, which the page's <base target="mainFrame"> would run in the main frame, where the
   TreeView's script is not: these links run in the side bar (so do the postback links that the boxes' partial updates
   bring, 管理版式's 添加规则). */
function InitDirs() { $('a[href^="javascript:"]').attr('target', '_self'); }
function InitStarts() { InitDirs(); }
if (document.readyState == 'loading') document.addEventListener('DOMContentLoaded', InitDirs);
else InitDirs();
window.addEventListener('load', function () {
    if (window.Sys && Sys.WebForms) Sys.WebForms.PageRequestManager.getInstance().add_endRequest(InitDirs);
});

/** A folder was added or renamed in the main frame (dir.aspx): the folder tree is drawn again (btnExe, "reloadDirs"). */
function reloadTree(dirid) {
    __doPostBack($f('btnExe').name, 'reloadDirs|' + dirid);
}
/** Forms, favourites or shortcuts changed in the main frame (guide.aspx's import, dataHome.aspx): the start block's lists
    are drawn again (btnExe, "reloadStarts"). */
function reloadTabs(name) {
    __doPostBack($f('btnExe').name, 'reloadStarts|' + name);
}
/* Called when search blocks are shown: its work is the date picker's (js/datepicker/WdatePicker.js, which the page
   loads), opened by their date boxes' focus. */
function LoadDatePicker() { }

/* ---- the layouts' box (管理版式): its rows' commands and their order (comm.js) post to the box's btnOpera; the order as
   "sort_<names>" ---- */

var layoutSort = 'sort';

function opera(arg) {
    __doPostBack($f('manage_btnOpera').name, arg);
    return false;
}

/** Opens the layout in the layout mode (sidebar.aspx?layout=<name>). */
function edit(td) {
    location = 'sidebar.aspx?layout=' + encodeURIComponent(unb64(layoutId(td)));
    return false;
}

/** The layout being edited was renamed: the areas' titles name it anew. */
function changeTitle(name) {
    $('#b1').text(name + ' 预览区：');
    $('#b2').text(name + ' 候选区：');
}

/* ---- trees: the lists ul.ztree[treedata] (信息分类, the 树形版块) drawn from their nodes by zTree (js/jquery.ztree.js);
   a 数据树 block (div.taskArea[tree]: its TreeBlock) asks the page method getTree for its report's groups, a node opening
   its records (view.aspx?tid=<node's url>, in the block's view and layout). A node runs its click script; its url opens
   in the main frame (zTree would open a link in a new window: the nodes' urls are not made links, key url "href") ---- */

/** An information category's node: the information centre lists it (a new list: a new v, see infoList's PageState). */
function showInfos(c) { return toLoad('infoList.aspx?v=' + Math.random().toString(36).substring(2, 5) + '&category=' + enc(c)); }

function InitTrees() {
    $('ul.ztree[treedata]').each(function () {
        $.fn.zTree.init($(this), { data: { key: { url: 'href' } }, callback: { onClick: function (e, id, n) { if (n.url) toLoad(n.url); } } },
            JSON.parse($(this).attr('treedata')));
    });
    $('div.taskArea[tree]').each(function () {
        var box = $(this), b = box.attr('tree'), view = box.attr('view'), layout = box.attr('layout');
        box.removeAttr('tree');
        $.ajax({ type: 'POST', url: 'sidebar.aspx/getTree', contentType: 'application/json; charset=utf-8', dataType: 'json',
            data: '{"b":' + b + '}',
            success: function (r) {
                var d = r && r.d;
                if (!/^\{/.test(d)) return box.text(d || '');
                $.fn.zTree.init($('<ul class="ztree"></ul>').attr('id', 'tree_' + box.parent().attr('id')).appendTo(box.empty()), { data: { key: { url: 'href' } },
                    callback: { onClick: function (e, id, n) {
                        toLoad('view.aspx?tid=' + n.url + (view ? '&view=' + view : '') + (layout ? '&layout=' + enc(layout) : ''));
                    } } }, [JSON.parse(d)]);
            }
        });
    });
}
$(InitTrees);
window.addEventListener('load', function () {
    if (window.Sys && Sys.WebForms) Sys.WebForms.PageRequestManager.getInstance().add_endRequest(InitTrees);
});

/* ---- the data calendar (UserControls/calendar.ascx): its commands and a cell's date go to its hidden button btnTurn
   (DoOpera); one request at a time (a second partial postback would cancel the first) ---- */

var cldWaiting = [];

function cldPost(name, arg) {
    var prm = window.Sys && Sys.WebForms && Sys.WebForms.PageRequestManager.getInstance();
    if (prm && prm.get_isInAsyncPostBack()) cldWaiting.push([name, arg]);
    else __doPostBack(name, arg);
}
window.addEventListener('load', function () {
    if (window.Sys && Sys.WebForms) Sys.WebForms.PageRequestManager.getInstance().add_endRequest(function () {
        var w = cldWaiting.shift();
        if (w) setTimeout(function () { cldPost(w[0], w[1]); }, 0);
    });
});

/** Prev, Next, Today, Day, Month, Year or a date, for the calendar that holds el. */
function cldTurn(el, arg) {
    cldPost($(el).closest('div.cld').find('input[type=submit]').attr('name'), arg);
    return false;
}

/** Called by the calendar after it is sent: drawn empty ('init'), it asks for its days. */
function initCalendar(id, state) {
    if (state != 'init') return;
    function go() { cldTurn($('#' + id + ' div.cld')[0], 'reload'); }
    if (document.readyState == 'complete') go(); else window.addEventListener('load', go);
}

/** A cell: in the year and month views it opens its year or month; a day with records lists them (body's base + the day),
    in a new window where the body's target is pop. Its add link goes on. */
$(document).on('click', 'table.cldBody td[text]', function (e) {
    if ($(e.target).closest('a').length) return true;
    var td = $(this), body = td.closest('table'), view = body.attr('view'), text = td.attr('text');
    if (view == 'Year') return cldTurn(this, text + '-01-01');
    if (view == 'Month') return cldTurn(this, parseInt(body.closest('div.cld').find('.cldTitle').text(), 10) + '-' + text + '-01');
    if (!td.attr('count')) return false;
    var url = body.attr('base') + enc(text);
    return body.attr('target') == 'pop' ? toPopup(url) : toLoad(url);
});
