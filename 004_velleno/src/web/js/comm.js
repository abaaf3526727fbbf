/* comm.js: the site's shared script (missing from the first commit), in its plainest working form: the functions
   that the markup and the code-made scripts of two or more pages call. Plain DOM script; the pages' own code also
   uses jQuery ($), which this file loads (js/jquery.js, copied from the jQuery package at build). */

(function () {
    if (window.jQuery) return;
    var s = document.getElementsByTagName('script');
    var base = s[s.length - 1].src.replace(/comm\.js([?#].*)?$/, '');
    document.write('<script type="text/javascript" src="' + base + 'jquery.js"><\/script>');
})();

/** The element of the given id (an element is passed through). */
function $f(id) {
    return typeof id == 'string' ? document.getElementById(id) : id;
}

/** The site's top window (the frameset of default.aspx, or this window). */
function getTop() {
    try { if (window.top.document) return window.top; } catch (e) { }
    return window;
}

/** A GET request to the site; calls back with the answer's text. */
function getText(url, callback) {
    var xhr = new XMLHttpRequest();
    xhr.open('GET', url, true);
    xhr.onreadystatechange = function () {
        if (xhr.readyState == 4 && callback) callback(xhr.status == 200 ? xhr.responseText : '');
    };
    xhr.send(null);
}

function enc(s) { return encodeURIComponent(s == null ? '' : s); }

/* ---- the pop boxes (UserControls/pop.ascx renders <div id="<ID>_popup" class="pop">, hidden) ---- */

var shownPops = [];

/** Shows the pop box of the given id (the second argument is ignored); false stops the link that called it. */
function ShowPop(id) {
    var el = $f(id);
    if (!el) return false;
    el.style.display = 'block';
    if (window.getComputedStyle && getComputedStyle(el).position == 'static') {
        // no style sheet places it: a box over the page's middle
        el.style.position = 'fixed';
        el.style.zIndex = 1000;
        el.style.background = '#fff';
        el.style.border = '1px solid #888';
        el.style.padding = '8px';
        el.style.left = Math.max(0, (document.documentElement.clientWidth - el.offsetWidth) / 2) + 'px';
        el.style.top = Math.max(0, (document.documentElement.clientHeight - el.offsetHeight) / 3) + 'px';
    }
    for (var i = shownPops.length - 1; i >= 0; i--) if (shownPops[i] == el.id) shownPops.splice(i, 1);
    shownPops.push(el.id);
    return false;
}

/** Hides the pop box of the given id, or the one shown last. */
function HideDialog(id) {
    if (!id) id = shownPops[shownPops.length - 1];
    var el = $f(id);
    if (el) el.style.display = 'none';
    for (var i = shownPops.length - 1; i >= 0; i--) if (shownPops[i] == (el ? el.id : id)) shownPops.splice(i, 1);
    return false;
}

/** A message (HTML) in a box on top of the page, until it is closed or the next message comes; title optional. */
function ShowMsgPop(html, title) {
    var box = $f('msgPop');
    if (!box) {
        box = document.createElement('div');
        box.id = 'msgPop';
        box.className = 'msgPop';
        box.style.cssText = 'position:fixed;top:20%;left:50%;width:360px;margin-left:-180px;z-index:1001;'
            + 'background:#fff;border:1px solid #888;padding:10px;';
        document.body.appendChild(box);
    }
    box.innerHTML = '<div class="close" style="float:right;cursor:pointer" title="关闭" onclick="HideDialog(\'msgPop\');">×</div>'
        + (title ? '<div class="title"><b>' + title + '</b></div>' : '') + '<div class="body">' + html + '</div>';
    return ShowPop(box);
}

/* the server's error of a partial update (an exception of the page's event) is shown as its message */
if (!window.asyncErrorShown) {
    window.asyncErrorShown = true;
    window.addEventListener('load', function () {
        if (!window.Sys || !Sys.WebForms || !Sys.WebForms.PageRequestManager) return;
        Sys.WebForms.PageRequestManager.getInstance().add_endRequest(function (sender, args) {
            if (!args.get_error()) return;
            ShowMsgPop('<span style="color:red">' + args.get_error().message.replace(/^Sys\.WebForms\.\w+: /, '') + '</span>');
            args.set_errorHandled(true);
        });
    });
}

/** An alert in the top window. */
function winalert(msg) {
    getTop().alert(msg);
}

/* ---- help ---- */

/** The pop help of a subject (popHelp.aspx answers [subject, html]), shown after delay ms; "don't show again" tells the server. */
function ShowPopHelp(subject, delay) {
    setTimeout(function () {
        getText('popHelp.aspx?subject=' + enc(subject), function (text) {
            var ans = text ? JSON.parse(text) : null;
            if (ans && ans[1]) ShowMsgPop(ans[1] + '<p><a href="#" onclick="getText(\'popHelp.aspx?subject=' + enc(subject)
                + '&nolongerShow=true\');return HideDialog(\'msgPop\');">不再提示</a></p>');
        });
    }, delay || 0);
    return false;
}

/** Explains a subject ("What is ...?") with its pop help. */
function What(subject, title) {
    getText('popHelp.aspx?action=what&subject=' + enc(subject), function (text) {
        var ans = text ? JSON.parse(text) : null;
        if (ans && ans[1]) ShowMsgPop(ans[1], title);
    });
    return false;
}

/** The help page of a subject (this page's name when none), at an anchor. */
function showHelp(subject, fullWindow, anchor) {
    if (!subject) subject = location.pathname.replace(/^.*\//, '').replace(/\.aspx$/i, '');
    return toPopup('help.aspx?subject=' + enc(subject) + (anchor ? '#' + anchor : ''));
}

/* ---- windows and navigation ---- */

/** Opens the address in a new window; false stops the link that called it. */
function toPopup(url) {
    var w = window.open(url, '_blank', 'width=800,height=600,resizable=yes,scrollbars=yes');
    if (!w) location.href = url;
    return false;
}

/** Loads the address in the main frame (or this window). */
function toLoad(url) {
    var main = getTop().frames['mainFrame'];
    (main || window).location.href = url;
    return false;
}

/** Back to the previous page, or closes a window opened by the site. */
function back() {
    if (history.length > 1) history.back();
    else window.close();
    return false;
}

/** Closes the page: the AI chat shown in a frame of its opener, or this window (userbind.aspx after binding). */
function closeWin() {
    if (window.parent && window.parent != window && window.parent.closeAiChat) window.parent.closeAiChat();
    else window.close();
}

/** Signs out and goes to the sign-in page. */
function logout() {
    if (!confirm('确定要退出吗？')) return false;
    getText('ajax.aspx?action=logout', function () { getTop().location.href = 'login.aspx'; });
    return false;
}

/** Scrolls the page to its top. */
function scrollToTop() {
    window.scrollTo(0, 0);
}

/** Keeps the event from going on (to the page's own click handlers and the link). */
function CanelEvent(e) {
    e = e || window.event;
    if (e) {
        if (e.stopPropagation) e.stopPropagation();
        e.cancelBubble = true;
    }
    return false;
}

/** Shows a sub-menu (id or element) beside the menu item the pointer is over, and hides it when the pointer leaves
    for somewhere else than the sub-menu itself, so that its items can be reached and clicked. */
function showSubMenu(id) {
    var el = $f(id), a = window.event && window.event.currentTarget;
    if (!el) return;
    if (a && a.getBoundingClientRect) {
        var r = a.getBoundingClientRect();
        el.style.position = 'absolute';
        el.style.left = (r.right + window.pageXOffset) + 'px';
        el.style.top = (r.top + window.pageYOffset) + 'px';
        el.style.background = '#fff';
    }
    el.style.display = 'block';
}

function hideSubMenu(id) {
    var el = $f(id), to = window.event && window.event.relatedTarget;
    if (el && !(to && el.contains(to))) el.style.display = 'none';
}

/** The user's menu (ui.getNavMenu_Pc, div#sestons, which MyPage and home.aspx write into a page), shown in the main
    frame: a click on its icon #caller shows or hides the heads, on a head the menu named by its mid; any click closes
    the menu shown before. */
window.addEventListener('load', function () {
    var box = $f('sestons');
    if (!box || window.name != 'mainFrame') return;
    box.classList.add('main');
    document.addEventListener('click', function (e) {
        var a = e.target, shown = box.querySelector('.menu.shown'), menu = a.getAttribute && $f(a.getAttribute('mid'));
        if (a.id == 'caller') box.classList.toggle('open');
        if (shown) shown.classList.remove('shown');
        if (menu && menu != shown) menu.classList.add('shown');
    });
});

/** Fits the frame that holds this page to its content. */
function tryFitParent() {
    try { if (window.frameElement) window.frameElement.style.height = document.documentElement.scrollHeight + 'px'; } catch (e) { }
}

/* ---- users, messages, files ---- */

/** The user's page. */
function user(name) {
    return toPopup('users.aspx?user=' + enc(name));
}

/** Writes a message (msg), a mail or an SMS to the receivers, with a subject. */
function toSend(type, to, subject) {
    var page = type == 'mail' ? 'mail.aspx' : type == 'sms' ? 'sms.aspx' : 'send.aspx';
    return toPopup(page + '?to=' + enc(to) + (subject ? '&subject=' + enc(subject) : ''));
}

/** 扫码传送 (the user menu): a phone sends text or a file to this page. get.aspx's operaTunnel opens a tunnel under a new
    key (do=enter); the box shows the QR code of tunnel.aspx?key=..&mode=convey at the address phones reach
    (getbaseurl); every 2 s the tunnel is asked what came (a text, or get.aspx's answer to the uploaded file, kept in
    Temp), which the box lists; the box closed, the tunnel closes (do=quit). */
function convey() {
    var key = Math.random().toString(36).substring(2, 10), tunnel = 'get.aspx?action=operaTunnel&key=' + key;
    getText(tunnel + '&do=enter');
    getText('get.aspx?action=getbaseurl', function (base) {
        var url = (base || location.href.replace(/[^\/]*$/, '')) + 'tunnel.aspx?key=' + key + '&mode=convey';
        ShowMsgPop('<div id="convey_' + key + '"><img src="barcode.ashx?type=QrCode&size=large&ratio=3&text=' + enc(url)
            + '" alt="" width="200" /><p>用手机扫描二维码，发送文字或文件到这里：<br /><a href="' + url + '" target="_blank">' + url
            + '</a></p><ul class="conveyed"></ul></div>', '扫码传送');
        var timer = setInterval(function () {
            var box = $f('convey_' + key);
            if (!box || $f('msgPop').style.display == 'none') {
                clearInterval(timer);
                return getText(tunnel + '&do=quit');
            }
            getText(tunnel + '&mode=convey', function (text) {
                if (!text) return;
                var li = document.createElement('li'), r = /^\{'error'/.test(text) ? eval('(' + text + ')') : null;
                if (!r) li.textContent = text;
                else if (r.error) li.innerHTML = '<span style="color:red">' + r.error + '</span>';
                else for (var i = 0; i < r.files.length; i++) li.innerHTML += '<a href="#" onclick="return down(\'' + r.files[i]
                    + '\',\'' + r.names[i] + '\',\'Temp\');">' + r.names[i] + r.files[i].replace(/^[^.]*/, '') + '</a> ';
                box.querySelector('ul').appendChild(li);
            });
        }, 2000);
    });
    return false;
}

/** Downloads a file of a folder (download.aspx: TempData, InfoAttach, AutoBakup, ...; none: the uploaded files). */
function down(file, name, dir) {
    location.href = 'download.aspx?file=' + enc(file) + (name ? '&name=' + enc(name) : '') + (dir ? '&dir=' + enc(dir) : '');
    return false;
}

/** A file shown in a list (its name, folder, database type, size): downloads it under its name. */
function filebox(file, name, dir) {
    return down(file, name ? name.replace(/\.[^.]*$/, '') : null, dir);
}

/** Whether a checkbox inside the element is checked; says so when none is. */
function hasSelected(id) {
    var el = $f(id), cbs = el ? el.getElementsByTagName('input') : [];
    for (var i = 0; i < cbs.length; i++) if (cbs[i].type == 'checkbox' && cbs[i].checked) return true;
    alert('请先选择！');
    return false;
}

/** Checks or unchecks every checkbox inside the element as the given checkbox is. */
function SelectAll(cb, id) {
    var el = $f(id), cbs = el ? el.getElementsByTagName('input') : [];
    for (var i = 0; i < cbs.length; i++) if (cbs[i].type == 'checkbox') cbs[i].checked = cb.checked;
}

/* ---- records ---- */

/** Adds a record (form tid, record rid; tid 0: a bulletin) to the favourites. */
function addToFav(tid, rid) {
    getText('ajax.aspx?action=addFavorite&tid=' + tid + '&rid=' + rid, function (text) { ShowMsgPop(text); });
    return false;
}

/** Adds a record (a good) to the shopping cart. */
function addToCart(tid, rid) {
    getText('ajax.aspx?action=addToCart&tid=' + tid + '&rid=' + rid, function (text) { ShowMsgPop(text); });
    return false;
}

/* The record chosen in the folder and gallery pages (hidden field curObjItem: "tid|rid"). */
function curObj() {
    var f = $f('curObjItem');
    return f && f.value ? f.value.split('|') : null;
}

function toFav() {
    var o = curObj();
    return o ? addToFav(o[0], o[1]) : false;
}

function toCart() {
    var o = curObj();
    return o ? addToCart(o[0], o[1]) : false;
}

/** The records of the chosen record's form. */
function openTemplet() {
    var o = curObj();
    if (o) location.href = 'table.aspx?tid=' + o[0];
    return false;
}

/** Asks before deleting. */
function delConfirm() {
    return confirm('确定要删除吗？');
}

/** Asks before the batch operation. */
function doConfirm() {
    return confirm('确定要执行该操作吗？');
}

/** The condition (kept in the session under key) edited or shown in the search page; ShowFilter(key): a condition on
    the page's form (tid), as table.aspx's conditional formats. */
function ShowFilter(tid, key, readonly) {
    if (arguments.length == 1) { key = tid; tid = window.tid; }
    return toPopup('advSearch.aspx?mode=temp' + (tid ? '&tid=' + tid : '') + '&SessionName=' + enc(key) + (readonly ? '&readonly=true' : ''));
}

/** The drawn progress of a record's workflow; viewFlow(): the page's record (tid, rid), as detail.aspx's. */
function viewFlow(tid, rid) {
    if (!arguments.length) { tid = window.tid; rid = window.rid; }
    return toPopup('flow.aspx?tid=' + tid + '&rid=' + rid);
}

/* ---- long postbacks ---- */

/** Shows (or hides) the waiting note loadingId and hides (or shows) the area (id or element) while the server works. */
function setUpg(show, loadingId, area) {
    var l = $f(loadingId), a = $f(area);
    if (l) { l.className = l.className.replace(/\bhide\b/, ''); l.style.display = show ? 'block' : 'none'; }
    if (a) a.style.display = show ? 'none' : '';
}

/** After the system restarts (a restore, the database setup): go() once the restarted site answers. A request that
    reaches the site while it restarts ends on an error page or hangs: it is tried again. */
function whenRestarted(go) {
    setTimeout(function () {
        var xhr = new XMLHttpRequest();
        xhr.open('GET', 'login.aspx?t=' + new Date().getTime(), true);
        xhr.timeout = 5000;
        xhr.onloadend = function () { if (xhr.status == 200) go(); else whenRestarted(go); };
        xhr.send(null);
    }, 1000);
}

/** The cleaning's report. */
function doCleanComplete(msg) {
    ShowMsgPop(msg);
}

/** The server's message (summary.aspx, guide.aspx) in the message box. */
function showMsgPop(html) {
    ShowMsgPop(html);
}

/** 仅查看 (dir.aspx, thumb.aspx): a folder that holds several forms' records shows one form's only (the page's ShowOnly,
    through its link types, with the form's id). */
function showOnly(tid) {
    __doPostBack('types', tid);
    return false;
}

/** A double click on a user (unit: a unit) name box (ui.SetSpecialText): the user or unit is chosen in selectUser.aspx,
    which adds the name to the box. */
function showUserTree(id, unit) {
    window.open('selectUser.aspx?tb=' + enc(id) + (unit ? '&type=Unit' : ''), '_blank', 'width=420,height=520,resizable=yes,scrollbars=yes');
    return false;
}

/** A click on a photo shown small in a list: the photo in its own window. */
function showOriPhoto(img) {
    return toPopup(img.src);
}

/** Puts the text of the rich-text editors (CKEditor, when loaded) into their fields before a postback. */
function UpdateEditorElement(id) {
    if (!window.CKEDITOR) return;
    for (var name in CKEDITOR.instances)
        if (!id || name == id) CKEDITOR.instances[name].updateElement();
}

/** Opens a choosing page made as a modal dialog (it hands its choice to window.dialogArguments.ChildValue) in a
    window, and calls back with the choice when it is made. */
function openDialog(url, done) {
    var w = window.open(url, '_blank', 'width=420,height=520,resizable=yes,scrollbars=yes'), args = {};
    Object.defineProperty(args, 'ChildValue', { set: function (v) { w.close(); done(v); } });
    var t = setInterval(function () {
        if (w.closed) return clearInterval(t);
        try { if (w.document.readyState == 'complete' && !w.dialogArguments) w.dialogArguments = args; } catch (e) { }
    }, 200);
    return false;
}

// ajaxUpload (the file boxes of UserControls/FileUploader and dir.aspx) and AttachSorting (FileUploader's start-up)
/** Uploads the input's files to the upload handler (get.aspx?action=upload...), whose answer ({'error':..,'files':[..],
    'names':[..]}, in single quotes) names them. Called in two forms: (input, button id, url, extensions), as
    FileUploader does, then the control's hidden button posts (showFiles takes the files the handler noted under the
    UploadID); or (input, url, extensions, done), as dir.aspx does, then done(answer). */
function ajaxUpload(input, a, b, c) {
    var btnId, url, exts, done;
    if (typeof c == 'function' || /\.as[hp]x/i.test(a)) { url = a; exts = b; done = c; }
    else { btnId = a; url = b; exts = c; }
    if (!input.files || !input.files.length) return false;
    var re = exts ? new RegExp(exts, 'i') : null, data = new FormData(), bad = [];
    for (var i = 0; i < input.files.length; i++) {
        if (re && !re.test(input.files[i].name)) bad.push(input.files[i].name);
        else data.append('file' + i, input.files[i]);
    }
    if (bad.length) { alert('不允许的文件类型：' + bad.join('，')); if (bad.length == input.files.length) return false; }
    $.ajax({ url: url, type: 'POST', data: data, processData: false, contentType: false, dataType: 'text',
        success: function (text) {
            var ans;
            try { ans = (new Function('return ' + text))(); } catch (e) { ans = { error: text }; }
            if (ans.error) alert(ans.error);
            input.value = '';
            if (btnId && $f(btnId)) $f(btnId).click();
            else if (done) done(ans);
        },
        error: function (x) { alert('上传失败：' + x.status); }
    });
    return false;
}

/** A shortcut was saved (table.aspx after 保存为捷径, advSearch.aspx after its 保存为捷径), or is being saved (dir.aspx's and
    templets.aspx's 添加快捷方式 call it as they post): the side bar, whose start block lists the shortcuts, is loaded again
    once the save is done (the timer's script is the side bar's own: a page that posts back whole goes before it runs). */
function shortcutAdded() {
    ShowMsgPop('已保存为快捷方式！');
    try {
        var side = getTop().frames['leftFrame'];
        if (side) side.setTimeout('location.reload();', 1500);
    } catch (e) { }
}

/** A date picked in a search condition's box (the date boxes' WdatePicker onpicked of table.aspx's search bar, search.aspx
    and the side bar's search blocks; the picker, js/datepicker/WdatePicker.js, calls it with the box as this): the next
    box of the conditions' list. */
function focusNext() {
    var tbs = $(this).closest('ul').find('input[type=text]'), i = tbs.index(this);
    if (i >= 0 && i < tbs.length - 1) tbs[i + 1].focus();
}

/** A date picked in the 起 box of a search key's own range (getKeys' 更多 box, table.aspx's navigation box and
    search.aspx): the 止 box next. */
function datePicked() {
    $(this).nextAll('input.tbmore').first().focus();
}

/** The uploader's files (box and label pairs of its list cblFiles) are dragged into another order (jQuery UI's sortable:
    the pages with the uploader load js/jquery-ui.js): their first indexes, in the new order, go in the hidden field arg, which
    the control's Files reads back at the next postback. */
function AttachSorting(panelId) {
    var list = $('#' + panelId.replace(/fuPanel$/, 'cblFiles')), arg = $f(panelId.replace(/fuPanel$/, 'arg'));
    list.children('input').each(function () { $(this).next('label').addBack().wrapAll('<span class="file"></span>'); });
    list.sortable({ items: '> span', update: function () {
        arg.value = list.find('input').map(function () { return this.id.replace(/^.*_/, ''); }).get().join(',');
    } });
}

/** 导出 (search.aspx, report.aspx): the shown result (the element of the given id; none: search.aspx's result) as an
    Excel sheet (an HTML table that Excel opens; the byte-order mark and the http-equiv charset, which Excel reads where it
    ignores <meta charset>, keep its Chinese headers and cells from being read in the local code page). */
function toExport(id) {
    var r = $f(id || 'result');
    var html = '\ufeff<html><head><meta http-equiv="Content-Type" content="text/html; charset=utf-8" /></head><body>' + r.innerHTML +
        '</body></html>';
    var a = document.createElement('a');
    a.href = URL.createObjectURL(new Blob([html], { type: 'application/vnd.ms-excel' }));
    a.download = (document.title || '导出') + '.xls';
    document.body.appendChild(a);
    a.click();
    document.body.removeChild(a);
}

// The prompt page after registering and signing in (prompt.aspx?returnUrl=AfterReged) goes on to the
// site's start page, as its other return addresses do after 3.5 seconds.
function AfterReged() {
    setTimeout(function () { getTop().location.href = 'default.aspx'; }, 3500);
}

// MakeEditor's callers: templets.aspx's 数据管理 更新 of a field with the editor (templets.Helpers.aspx.cs, templets.aspx.cs),
// table.aspx's batch box (table.aspx.cs, table.Grid.aspx.cs) and the InitEditor of detailLayout.aspx, mail.aspx and
// summary.aspx, which their servers call, over their box.
/** Makes the rich-text editor (CKEditor, when loaded) over the text boxes of the selector, made anew where a partial
    update has drawn a new box (a box that has its editor keeps it); height in pixels (none: the editor's own), 'Min': a
    small toolbar; read-only over a box marked onlyread="1"; the text goes back to the box as it is typed. The two flags
    after the height (false from every caller) change nothing. */
function MakeEditor(selector, toolbar, height) {
    if (!window.CKEDITOR) return;
    $(selector).each(function () {
        var ed = CKEDITOR.instances[this.id], cfg = { readOnly: this.getAttribute('onlyread') == '1' };
        if (ed && ed.element.$ == this) return;
        if (ed) try { ed.destroy(true); } catch (e) { }
        if (height) cfg.height = height;
        if (toolbar == 'Min') cfg.toolbar = [['Bold', 'Italic', 'Strike', '-', 'NumberedList', 'BulletedList', '-', 'Link', 'Unlink',
            '-', 'Undo', 'Redo']];
        CKEDITOR.replace(this, cfg).on('change', function () { this.updateElement(); });
    });
}

/** A list as wide as its chosen text, as the server sizes the lists (a Chinese character 16px, others 8px, and 28px for
    the arrow): the search's lists of dataHome.aspx and topbar.aspx (this: the list). */
function fitDdl() {
    var o = this.options[this.selectedIndex], w = 52;
    if (o) { w = 28; for (var i = 0; i < o.text.length; i++) w += o.text.charCodeAt(i) > 0xFF ? 16 : 8; }
    this.style.width = w + 'px';
}

/** The content area (.conArea of dir.aspx and thumb.aspx) fills the window above the pager bar (and scrolls), also when
    the bar comes or goes. */
function setContentHeight() {
    var area = document.querySelector('.conArea'), bar = $f('PagerBar');
    if (!area) return;
    var h = document.documentElement.clientHeight - area.getBoundingClientRect().top - (bar ? bar.offsetHeight : 0);
    area.style.height = Math.max(h, 60) + 'px';
    area.style.overflow = 'auto';
}

/** 过滤器 lists (templet.aspx, detailLayout.aspx): "- 添加过滤器 -" opens the source form's filters (Filters.aspx, tid on the
    list) to add one. */
function filterChanged(ddl) {
    if (ddl.value != '-add-') return;
    ddl.selectedIndex = 0;
    toPopup('Filters.aspx?tid=' + ddl.getAttribute('tid'));
}

/* ---- 版式管理 (sidebar.aspx, detailLayout.aspx, editLayout.aspx, table.aspx, advSearch.aspx), 图表管理 (chart.aspx) and
   报表管理 (report.aspx): a row of the list (table.layouts) carries its layoutid (chartid, reportid), the layout's name in
   Base64 (a system layout's: '', Table or MutliRows); the page's opera(arg) posts the command ("default_<id>", "<new
   name in Base64>_<id>", "delete_<id>", "editRule_<rule>", "delRule_<rule>", "Sort_<ids>"). report.aspx's rows call
   without the element (the clicked one is taken), wxadmin.aspx's apps give their id ---- */

function b64(s) { return btoa(unescape(encodeURIComponent(s))); }
function unb64(s) { return decodeURIComponent(escape(atob(s))); }

function layoutId(el) {
    if (typeof el == 'string') return el;
    var tr = $(el || window.event.target).closest('[layoutid],[chartid],[reportid]');
    return tr.attr('layoutid') || tr.attr('chartid') || tr.attr('reportid') || '';
}

function setDefault(radio) { return opera('default_' + layoutId(radio)); }
function rename(a) {
    var old = $(a || window.event.target).closest('tr').children('td:first').text(), name = prompt('新名称：', old);
    return name && name != old ? opera(b64(name) + '_' + layoutId(a)) : false;
}
function delLayout(td) { return confirm('确定要删除该版式吗？') ? opera('delete_' + layoutId(td)) : false; }
function editRule(id) { return opera('editRule_' + id); }
function delRule(id) { return confirm('确定要删除该规则吗？') ? opera('delRule_' + id) : false; }

/** 编辑 of a layout (detailLayout.aspx, editLayout.aspx): the page's list ddlLayouts takes it, and its change posts. */
function edit(td) {
    var ddl = $f('ddlLayouts'), name = unb64(layoutId(td));
    HideDialog('manage_popup');
    for (var i = 0; i < ddl.options.length; i++)
        if (ddl.options[i].value == name) { ddl.selectedIndex = i; __doPostBack(ddl.name, ''); }
    return false;
}

/** The apps' lists of wxadmin.aspx and feishu.aspx (OperaApp, "operation_key", through the page's opera); their default
    radio is setDefault(key). */
function editApp(key) { return opera('edit_' + key); }
function delApp(key) { return confirm('确定要删除该应用吗？') ? opera('delete_' + key) : false; }

/** After the layouts' box is drawn: its rows are dragged into an order (jQuery UI's sortable: the pages load
    js/jquery-ui.js), posted as "Sort_<ids>" (sidebar.aspx's and chart.aspx's command is "sort", their layoutSort) with the
    ids of the made layouts, the rows that can be renamed (the system's layouts keep their places). */
function SortableLayouts() {
    $('table.layouts tbody').sortable({ items: 'tr', axis: 'y', update: function () {
        var ids = $(this).find('tr').has('a[onclick^="rename"]').map(function () { return layoutId(this); }).get();
        opera((window.layoutSort || 'Sort') + '_' + ids.join(','));
    } });
}

/** The lists of the selector take the width of their text (detailLayout.aspx's query box, templet.aspx's condition box). */
function AutoWidth(selector) {
    var els = document.querySelectorAll(selector);
    for (var i = 0; i < els.length; i++) els[i].style.width = 'auto';
}

/** + of a condition (templet.aspx's and detailLayout.aspx's query boxes): the next condition not ticked shows, ticked. */
function addQueryCond(a) {
    var d = $(a).nextAll('div').add($(a).parent().nextAll('div')).filter(function () {
        return $(this).find('input:checkbox').length && !$(this).find('input:checkbox').prop('checked');
    }).first();
    d.removeClass('hide').find('input:checkbox').prop('checked', true);
    $(a).addClass('hide');
    return false;
}

/** Shows or hides the choice of several receivers (users, roles, units, colleagues) of msg.aspx and send.aspx, whose
    sending reads the page's mutiMode. */
function showMuti() {
    mutiMode = !mutiMode;
    var box = $f('mutiUser');
    if (box) { box.className = box.className.replace(/\bhide\b/, ''); box.style.display = mutiMode ? 'block' : 'none'; }
    return false;
}

/** The comments of detail.aspx and info.aspx: a comment's table (rid: its id) and its author. */
function mentOf(el) {
    while (el && el.tagName != 'TABLE') el = el.parentNode;
    return el;
}

function mentAuthor(t) {
    var a = t.querySelector('tr.attr a, tr.attr b');
    return a ? (a.textContent || a.innerText) : '';
}

/** Enter in a condition's box of the search (search.aspx, table.aspx's 搜索栏) searches with the page's doFind (called by
    the server after each search box is made). */
function initFind(isPostBack) {
    var tbs = document.querySelectorAll('#searcher input[type=text]');
    for (var i = 0; i < tbs.length; i++) tbs[i].onkeydown = function (e) {
        if ((e || window.event).keyCode != 13) return true;
        doFind();
        return false;
    };
}

