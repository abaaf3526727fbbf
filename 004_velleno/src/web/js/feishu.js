/* feishu.js: the script of the Feishu settings page feishu.aspx (missing from the first commit), in its plainest
   working form: the apps' list (edit, default, delete) posts back through btnOpera with "operation_key" (OperaApp). */

function opera(arg) {
    __doPostBack('btnOpera', arg);
    return false;
}

function editApp(key) { return opera('edit_' + key); }

/* default: comm.js's setDefault(key), posting "default_<key>" through opera */

function delApp(key) {
    if (confirm('确定要删除该应用吗？')) opera('delete_' + key);
    return false;
}
