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

/** The form holds records: asks before the field's data type changes (then posts the change itself: the list's
    onchange returns what this returns, before its own postback), else keeps the type. */
function confirmChg(ddl) {
    if (confirm('模板中已有数据，更改数据类型可能使该字段的数据丢失。确定更改吗？')) {
        __doPostBack(ddl.name, '');
        return true;
    }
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

/** The options' list (upOptions) after it is drawn: the options are dragged into an order (jQuery UI's sortable), which
    the event argument carries to the next postback as their hash codes joined by "|" (readOptions at 确定,
    correctOrder at 添加 and 删除选中). */
function attrShown() {
    $('#pop_options').sortable({ items: '> span', update: function () {
        theForm.__EVENTARGUMENT.value = $(this).children('span').map(function () {
            return this.getAttribute('hash') || $(this).children('input').val();
        }).get().join('|');
    } });
}

/** A condition zone (the query's, the link's, the auto-complete's): the rows and "+" links the server marks hide are
    hidden; a "+" after a condition shows the next one (its box ticked), which the server reads back as a condition. */
function setCondlogic(selector) {
    $(selector).find('.hide').hide();
    $(selector).find('a[id*="add"]').each(function () {
        var a = this;
        a.onclick = function () {
            var next = $(selector).find('div.hide').filter(function () {
                return (a.compareDocumentPosition(this) & 4) && $(this).find('input[type=checkbox]').length;
            }).first();
            next.removeClass('hide').show().find('input[type=checkbox]').first().prop('checked', true);
            $(a).addClass('hide').hide();
            return false;
        };
    });
}

/** The auto-complete's options (up_Ac) as the server reads them: 返回记录 of more than one record (ddlTopn) offers 多项
    and its separator, else 自动填充, with which 禁止修改 and 同步更新 go. */
function setAcOptions() {
    var r1 = $f('pop_rbResult1_Ac'), topn = $f('pop_ddlTopn'), fill = $f('pop_cbAutoFill');
    if (!r1 || !topn || !fill) return;
    var update = function () {
        var many = r1.checked && parseInt(topn.value, 10) > 1;
        $('#pop_cbEnMutiItems,#pop_ddlChars').prop('disabled', !many);
        fill.disabled = many;
        $('#pop_cbDisEdit,#pop_cbSynUpdate').prop('disabled', many || !fill.checked);
    };
    $('#pop_up_Ac').find('input[type=radio],#pop_ddlTopn,#pop_cbAutoFill').off('.ac').on('click.ac change.ac', update);
    update();
}

/** A condition's operator (only while the pop help "containmode" is still to be shown, tr_query pop="1"): choosing a
    contain-kind operator shows that help once. */
function checkCondMode(ddl) {
    var tr = $f('pop_tr_query');
    if (!tr || tr.getAttribute('pop') != '1' || !/^(包含|始于|止于)$/.test(ddl.value)) return;
    tr.removeAttribute('pop');
    ShowPopHelp('containmode');
}
