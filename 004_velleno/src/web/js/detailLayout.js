/* detailLayout.js: the script of the record page's layout page detailLayout.aspx (missing from the first commit), in its
   plainest working form. The table layout: the fields of the record stand in the columns zone0, zone1, zone2 and the
   recycle column (not shown); a click on a field moves it to the next column, and 保存表格版式 first hands the positions
   to saveLayout.aspx (layoutType DisplayTable: "fid,column,row|...", the recycle column as -1), then the server saves
   the rest. The free layouts are edited in the rich-text editor (ckeditor/) made on the box ckHtml. The layouts' list
   (版式管理), rules and queries post to btnManage, btnDel and lbAddQuery ("operation_argument", layout names in
   Base64). */

var defTab = 0, tableDirty = false;

var zones = ['zone0', 'zone1', 'zone2', 'recycle'];

function zoneOf(el) {
    while (el && el.nodeType == 1) {
        for (var i = 0; i < zones.length; i++) if (el.id == zones[i]) return i;
        el = el.parentNode;
    }
    return -1;
}

/** A click on a field of the table layout moves it to the next column. */
document.onclick = function (e) {
    var t = e.target;
    while (t && t.nodeType == 1 && !(t.tagName == 'TABLE' && t.getAttribute('fid'))) t = t.parentNode;
    if (!t || t.nodeType != 1 || e.target.tagName == 'A') return;
    var z = zoneOf(t);
    if (z < 0) return;
    $f(zones[(z + 1) % zones.length]).appendChild(t);
    tableDirty = true;
};

/** Before 保存表格版式: the fields' columns and rows to saveLayout.aspx. */
function beforeSave() {
    var parts = [];
    for (var i = 0; i < zones.length; i++) {
        var items = $f(zones[i]) ? $f(zones[i]).querySelectorAll('table[fid]') : [];
        for (var j = 0; j < items.length; j++) parts.push(items[j].getAttribute('fid') + ',' + (i == 3 ? -1 : i) + ',' + j);
    }
    var xhr = new XMLHttpRequest();
    xhr.open('GET', 'saveLayout.aspx?layoutType=4&layout=' + enc(parts.join('|')), false);
    xhr.send(null);
    if (xhr.responseText.indexOf('成功') < 0) { alert(xhr.responseText); return false; }
    return true;
}

/* The server's callbacks. */

/** The rich-text editor on the box ckHtml (read-only where the box says onlyread), which the postbacks send. */
function InitEditor() { MakeEditor('#ckHtml'); }

function layoutAdded() { HideDialog('add_popup'); }
function deleted(name) { ShowMsgPop('已删除版式“' + name + '”！'); }

/** After the query's fields box is drawn (whether the form has condition formats, operations): the box (divFields)
    holds no choice for either, so there is nothing to show or hide. */
function fieldsUpdated(hasCondFormats, hasOperations) { }

/* ---- the layouts' list (版式管理: its rows' commands and their order, comm.js), rules and queries ---- */

function post(id, arg) {
    __doPostBack($f(id).name || $f(id).id, arg);
    return false;
}

function opera(arg) { return post('btnManage', arg); }

function toTableLayout() {
    HideDialog('manage_popup');
    $f('zone0').scrollIntoView();
    return false;
}

/** The query box's 确定: the list's display settings (the JSON the server left in 列表's render) in __EVENTARGUMENT for SaveQuery
    (none before a form is picked, when 列表 is not drawn: SaveQuery refuses that itself). */
function setRender() { var a = $f('pop_aRender'); $f('__EVENTARGUMENT').value = a && a.getAttribute('render') || ''; }

function editQuery(id) { return post('lbAddQuery', id); }
function delQuery(id) { return confirm('确定要删除该查询吗？') ? post('btnDel', id) : false; }

/** The tag of the field chosen in ddlfs, to be written into the free layout: [field] or the $variable$ itself. */
function fsChanged() {
    var ddl = $f('ddlfs'), tag = $f('fieldTag');
    if (!ddl) return;
    if (!tag) {
        ddl.insertAdjacentHTML('afterend', ' <input type="text" id="fieldTag" readonly="readonly" title="复制到版式中" />');
        tag = $f('fieldTag');
    }
    var v = ddl.value;
    tag.value = v.charAt(0) == '$' ? v : '[' + v + ']';
}

/** A click on the tag selects it for copying. */
function bindCopy(id) {
    var el = $f(id);
    if (el) el.onclick = function () { this.select(); };
}
