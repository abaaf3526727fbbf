/* editLayout.js: the script of the entry form's layout page editLayout.aspx (missing from the first commit), in its
   plainest working form. The layout is the HTML of the area "content" (editable), in which the form's fields stand as
   <span class="field" id="<field name>"> (a ticked box: the field takes a whole line); the fields not yet placed wait in
   the tool area (divFields, the sub-forms in tabTemplets): a click on one places it at the end of the layout, a click on
   a placed field's name takes it back. beforeSave hands the layout to the server's Save in __EVENTARGUMENT, each field
   written as [name,block,width,height], which InitLayout reads. The layouts' list (版式管理) renames, deletes, sorts and
   sets the default through btnOpera ("operation_argument", names in Base64). */

var isDirty = false;

/** The editable area of the layout (the content panel's element). */
function layoutArea() {
    return $f('content');
}

/** Called by the server whenever the layout is drawn. */
function Init() {
    var area = layoutArea();
    if (!area) return;
    area.setAttribute('contenteditable', 'true');
    area.style.minHeight = '200px';
    area.style.border = '1px dashed #999';
    area.oninput = function () { isDirty = true; };
    var tools = [$f('divFields'), $f('tabTemplets')];
    for (var i = 0; i < tools.length; i++) {
        if (!tools[i]) continue;
        tools[i].onclick = function (e) {
            var f = fieldOf(e.target);
            if (!f || e.target.tagName == 'INPUT' || e.target.tagName == 'SELECT') return;
            layoutArea().appendChild(f);
            layoutArea().appendChild(document.createTextNode(' '));
            isDirty = true;
            return false;
        };
    }
    area.onclick = function (e) {
        var f = fieldOf(e.target);
        if (!f || e.target.tagName == 'INPUT' || e.target.tagName == 'SELECT') return;
        if (!confirm('将“' + (f.title || f.innerText) + '”移出版式吗？')) return false;
        (f.className.indexOf('templet') >= 0 ? $f('tabTemplets') : $f('divFields')).appendChild(f);
        isDirty = true;
        return false;
    };
}

function fieldOf(el) {
    while (el && el.nodeType == 1) {
        if (/\bfield\b/.test(el.className)) return el;
        el = el.parentNode;
    }
    return null;
}

/** The layout's HTML with each field as [name,block,width,height]. */
function layoutHtml() {
    var copy = layoutArea().cloneNode(true);
    var fields = copy.querySelectorAll('span.field');
    for (var i = 0; i < fields.length; i++) {
        var f = fields[i], cb = f.querySelector('input[type=checkbox]'), sel = f.querySelector('select');
        var block = cb && cb.checked || /\bblk\b/.test(f.className) && !cb ? 1 : 0;
        var width = parseInt(f.style.width, 10) || 0, height = sel ? parseInt(sel.value, 10) || 0 : parseInt(f.style.height, 10) || 0;
        f.parentNode.replaceChild(document.createTextNode('[' + f.id + ',' + block + ',' + width + ',' + height + ']'), f);
    }
    return copy.innerHTML;
}

/** Before 保存: a name for the first layout, and the layout in the event argument. */
function beforeSave() {
    var ddl = $f('ddlLayouts');
    if (!ddl || !ddl.value) {
        var name = prompt('版式名称：', $f('hfName').value || '');
        if (!name) return false;
        $f('hfName').value = name;
    }
    $f('__EVENTARGUMENT').value = layoutHtml();
    return true;
}

/** 另存为: a new layout under the name asked for (AddNew reads it from the event argument). */
function saveAs() {
    var name = prompt('版式名称：', '');
    if (!name) return false;
    $f('__EVENTARGUMENT').value = name;
    return true;
}

/** The server saved the layout. */
function saved() {
    isDirty = false;
    ShowMsgPop('版式已保存！');
}

/* ---- the layouts' list (版式管理: its rows' commands and their order, comm.js) ---- */

function opera(arg) {
    __doPostBack($f('btnOpera').name, arg);
    return false;
}

