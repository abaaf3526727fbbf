/* summary.js: the script of the overview page summary.aspx (named by its markup, missing from the first commit), in its
   plainest working form. The server draws the records as <div idx="tid,rid"> in the panel up, then calls setBtnExport
   (whether the form of any of them forbids editing, deleting: Power.Protected) and InitList; a record's 编辑 opens
   edit.aspx, its 删除 posts
   "delete_tid,rid" through the hidden button btnOpera (DoOpera). All records of one form (setFinder) let 版式 (the box
   fmt) edit the form's overview format: 图文 (a detail layout, ddlLayouts), 链接, HTML (the rich-text editor on ckHtml,
   with the codes of the fields, variables and queries), 自定义. */

var canEdit = true, canDel = true;

/** All the records shown are of the form tid: 版式 edits its format (curTempletId). */
function setFinder(tid) {
    $f('curTempletId').value = tid;
}

/** After the records are drawn: whether the form of any of them forbids editing, deleting (禁止编辑, 禁止删除). */
function setBtnExport(editProtected, delProtected) {
    canEdit = !editProtected;
    canDel = !delProtected;
}

/** Each record drawn gets its 编辑 and 删除 unless setBtnExport said they are forbidden. */
function InitList() {
    $('#up div[idx]').each(function () {
        var idx = this.getAttribute('idx').split(','), html = '';
        if (canEdit) html += ' <a href="edit.aspx?tid=' + idx[0] + '&rid=' + idx[1] + '">编辑</a>';
        if (canDel) html += ' <a href="#" onclick="return delItem(\'' + idx.join(',') + '\');">删除</a>';
        if (html) $(this).append('<div class="opera">' + html + '</div>');
    });
}

function delItem(idx) {
    if (confirm('确定要删除该记录吗？')) __doPostBack('btnOpera', 'delete_' + idx);
    return false;
}

/** After a carry-over that leaves the list changed: the list again. */
function reloadPage() {
    __doPostBack('btnOpera', '');
}

/** 版式: the layouts' list goes with 图文 (0), the editor with HTML (2). */
function setHtmlArea() {
    var mode = $('#fmt_rblMode input:checked').val();
    $('#fmt_ddlLayouts').toggle(mode == '0');
    $('#fmt_divHtml').toggle(mode == '2');
}

/** The rich-text editor on ckHtml. */
function InitEditor() {
    setHtmlArea();
    MakeEditor('#fmt_ckHtml');
}

/** A field ([FieldName]), variable ($name$) or query chosen from its list goes into the editor. */
function insertCode(ddl) {
    var ed = CKEDITOR.instances.fmt_ckHtml;
    if (!ddl.value || !ed) return;
    ed.insertText(ddl == $f('fmt_ddlfs') ? '[' + ddl.value + ']' : ddl.value);
    ed.updateElement();
    ddl.selectedIndex = -1;
}

function fsChanged() {
    insertCode($f('fmt_ddlfs'));
}

/** The variables' and queries' lists (also called when the panel of the lists is drawn: then none is left chosen, so that
    the first item picked is inserted too). */
function showTag() {
    var e = window.event;
    if (e && e.type == 'change') insertCode(e.target);
    else $('#fmt_ddlfs, #fmt_ddlVars, #fmt_ddlQuerys').prop('selectedIndex', -1);
}
