/* templet.js: the script of the form design page templet.aspx (missing from the first commit), in its plainest working
   form: the functions that adding, editing and deleting a field call (the field box is the pop control "pop"). */

/** A protected design asks for its password (the page method CheckPassword), then loads again. */
function chkPassword() {
    var pwd = prompt('该模板的设计受密码保护，请输入密码：', '');
    if (pwd == null) { history.back(); return; }
    var xhr = new XMLHttpRequest();
    xhr.open('POST', location.pathname + '/CheckPassword', false);
    xhr.setRequestHeader('Content-Type', 'application/json; charset=utf-8');
    xhr.send(JSON.stringify({ pwd: pwd }));
    if (xhr.status == 200 && JSON.parse(xhr.responseText).d) location.reload();
    else { alert('密码错误！'); chkPassword(); }
}

/** Asks before a field is deleted (a field with a column takes its data with it). */
function toConfirm(isDynamic) {
    return confirm(isDynamic ? '确定要删除该字段吗？' : '确定要删除该字段吗？该字段中的数据也将被删除！');
}

/** The form holds records: asks before the field's data type changes, else keeps the type. */
function confirmChg(ddl) {
    if (confirm('模板中已有数据，更改数据类型可能使该字段的数据丢失。确定更改吗？')) return true;
    for (var i = 0; i < ddl.options.length; i++) if (ddl.options[i].defaultSelected) ddl.selectedIndex = i;
    return false;
}

/** The custom number format is typed only when it is chosen. */
function cbCustomChanged() {
    var cb = $f('pop_cbCustom'), tb = $f('pop_tbCustom');
    if (cb && tb) tb.disabled = !cb.checked;
}

/** The auto number's box is shown: its parts need no script (typing into a part checks it, ui.SetAutoCheck). */
function switchNo() {
}

/** A field or an operator chosen from the lists goes into the computed field's expression. */
function helperListChanged(ddl) {
    var tb = $f('pop_formula');
    if (tb && ddl.value) tb.value += /computableItems$/.test(ddl.id) ? '[' + ddl.value + ']' : ddl.value;
    ddl.selectedIndex = 0;
}

/** The lists of a condition box take the width of their text. */
function AutoWidth(selector) {
    var els = document.querySelectorAll(selector);
    for (var i = 0; i < els.length; i++) els[i].style.width = 'auto';
}

/** The field rows (tr fid, drawn anew by each update of the list): a click or double-click on a row opens that field's
    box (the server's showAttributes, through btnAddItem, edits the field of curFieldId); 添加字段 sets it to 0. */
function InitTable() {
    var rows = document.querySelectorAll('#tblFields tr[fid]');
    for (var i = 0; i < rows.length; i++) rows[i].onclick = rows[i].ondblclick = function (e) {
        if (e.target.tagName == 'A') return;
        $f('curFieldId').value = this.getAttribute('fid');
        __doPostBack('btnAddItem', '');
    };
}

/* The page's layout aids that its panels call when they load (dragging the options into order, the marks between
   conditions, the auto-complete's and the operators' dependent boxes): the site has no jQuery UI and no style sheet
   for them, so they have nothing to do; they are defined so that the scripts after them still run. */
function attrShown() { }
function setCondlogic(selector) { }
function setAcOptions() { }
function checkCondMode(ddl) { }
