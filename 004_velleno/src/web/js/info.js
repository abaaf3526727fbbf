/* info.js: the script of the bulletin page info.aspx (missing from the first commit), in its plainest working form:
   editing the bulletin, writing, replying to, quoting, editing and deleting comments (the comment being edited goes in
   the hidden field editId; the hidden button btnDel deletes the comment whose id is in __EVENTARGUMENT, 0: all), the
   comments' pages (curPageIndex) and passing a comment through the page method AuditCmnt. */

function toEdit(id) {
    location.href = 'infoEdit.aspx?id=' + id;
}

function mentBox() {
    return $f('ckMent');
}

/** Checks the comment before it is posted. */
function PreSubmit() {
    UpdateEditorElement();
    if (!mentBox().value.replace(/\s/g, '')) { alert('必须输入评论内容！'); mentBox().focus(); return false; }
    return true;
}

/** The comment box's editor (CKEditor makes it on the box, class ckeditor), if it is made. */
function mentEditor() {
    return window.CKEDITOR && CKEDITOR.instances.ckMent;
}

/** Writes the comment box: through its editor where it is made. */
function setMent(html) {
    if (mentEditor()) mentEditor().setData(html);
    else mentBox().value = html;
}

function toWrite() {
    if (mentEditor()) mentEditor().focus();
    else mentBox().focus();
    return false;
}

/** The comment's text (its table, rid: its id, is comm.js's mentOf). */
function mentText(t) {
    var b = t.querySelector('.inbubble');
    return b ? b.innerHTML : '';
}

function reply(el) {
    var t = mentOf(el);
    setMent('回复 ' + t.querySelector('tr.attr td').firstChild.nodeValue + ' ' + mentAuthor(t) + '：\n');
    return toWrite();
}

function quote(el) {
    var t = mentOf(el);
    setMent('<blockquote>' + mentAuthor(t) + '：' + mentText(t) + '</blockquote>\n');
    return toWrite();
}

/** Edits one's own comment: its text in the box, its id in editId. */
function edit(el) {
    var t = mentOf(el);
    $f('editId').value = t.getAttribute('rid');
    setMent(mentText(t));
    $f('btnCanel').className = 'btn';
    return toWrite();
}

function canelEdit() {
    $f('editId').value = '';
    setMent('');
    $f('btnCanel').className = 'hide btn';
}

/** Deletes a comment (null: all of them). */
function del(el) {
    if (!confirm(el ? '确定要删除这条评论吗？' : '确定要删除全部评论吗？')) return false;
    __doPostBack('btnDel', el ? mentOf(el).getAttribute('rid') : '0');
    return false;
}

function toPage(i) {
    $f('curPageIndex').value = i;
    __doPostBack('curPageIndex', '');
    return false;
}

function auditCmnt(id) {
    PageMethods.AuditCmnt('' + id, function (ans) {
        if (ans != id) return alert(ans);
        var t = document.querySelector('table[rid="' + id + '"]');
        if (t) t.className = t.className.replace(/\bunaudit\b/, '');
    });
}

/* Called after the comments are drawn: nothing in info.aspx shows a loading note for it to hide. */
function hideLoading() { }

function SaveOkPrompt(type, audited) {
    canelEdit();
    ShowMsgPop((type == 'edit' ? '评论已修改' : '评论已发表') + (audited ? '！' : '，审核通过后将显示。'));
}
