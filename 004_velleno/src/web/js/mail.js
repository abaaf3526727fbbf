/* mail.js: the script of the mail page mail.aspx (missing from the first commit), in its plainest working form. */

/** Called at start-up and after the panel posts back: the rich-text editor (ckeditor/) on the body's box ckContent, which
    the send posts. */
function InitEditor() { MakeEditor('#ckContent'); }

/** The user picker (ddlUsers): a user's address (or [AllUsers]) goes into the address box; 下一页>/<上一页 (a page
    number) loads that page of users (btnTrigger -> UpdateUsers). */
function updateUserList() {
    var ddl = $f('ddlUsers'), v = ddl.value, box = $f('addrs');
    if (!v) return;
    if (/^\d+$/.test(v)) { $f('btnTrigger').click(); return; }
    if (v == '[AllUsers]') box.value = v;
    else {
        var list = box.value.replace(/\[AllUsers\]/i, '').split(/[,;，；\s]+/);
        for (var i = list.length - 1; i >= 0; i--) if (!list[i] || list[i] == v) list.splice(i, 1);
        list.push(v);
        box.value = list.join(',');
    }
    ddl.value = '';
    setBox(box);
}

/** The address box grows with its lines (at most 5). */
function setBox(box) {
    if (!box) return;
    box.rows = Math.min(5, Math.max(1, box.value.split('\n').length, Math.ceil(box.value.length / 80)));
}
