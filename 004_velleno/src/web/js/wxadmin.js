/* wxadmin.js: the script of the WeChat settings page wxadmin.aspx (missing from the first commit), in its plainest
   working form: the apps' list (edit, default, delete) posts back through btnOpera with "operation_key" (OperaApp),
   the keyword replies' rows (edit, delete) through btnReplies with "command|key" (OperaReplies). */

function opera(arg) {
    __doPostBack('btnOpera', arg);
    return false;
}

/* the apps' rows: comm.js's editApp, setDefault and delApp, posting through opera */

/** 添加 beside 全匹配 or 半匹配 opens the reply box empty, its title naming the match that the save (OperaReplies) takes. */
function addReply(mode) {
    $f('ar_title').innerHTML = '添加关键词回复|' + (mode == 'Fuzzy' ? '半匹配' : '全匹配');
    $f('ar_tbKey').value = $f('ar_tbReply').value = '';
    return ShowPop('ar_popup');
}

function editReply(a) {
    var tr = $(a).closest('tr');
    __doPostBack('btnReplies', 'edit' + tr.attr('mode') + '|' + tr.attr('key'));
    return false;
}

function delReply(td) {
    var tr = $(td).closest('tr');
    if (confirm('确定要删除该关键词回复吗？')) __doPostBack('btnReplies', 'del' + tr.attr('mode') + '|' + tr.attr('key'));
    return false;
}
