/* feishu.js: the script of the Feishu settings page feishu.aspx (missing from the first commit), in its plainest
   working form: the apps' list (edit, default, delete) posts back through btnOpera with "operation_key" (OperaApp). */

function opera(arg) {
    __doPostBack('btnOpera', arg);
    return false;
}

/* the apps' rows: comm.js's editApp, setDefault and delApp, posting through opera */
