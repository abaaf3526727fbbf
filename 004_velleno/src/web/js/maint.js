/* maint.js: the script of the maintenance page maint.aspx (named by its markup, missing from the first commit), in its
   plainest working form. The backup and restore are those of backup.aspx: js/Backup.js (loaded here) restores an
   uploaded backup or, with a file's name, a backup of the auto backups' list (toRestore). The rest: the auto backup's
   settings box, the answers of the database restore and compaction, and the boxes of the plug-in script, style and
   API demo (plain text boxes). js/comm.js gives setUpg, winalert, down, toPopup, ShowMsgPop and doCleanComplete. */

document.write('<script type="text/javascript" src="js/Backup.js"><\/script>');

/** 还原数据库's answer: empty when the databases were restored (the system restarts: sign in again). */
function dbRestored(msg) {
    if (msg) return alert(msg);
    alert('成功还原系统数据库！');
    whenRestarted(function () { getTop().location = 'login.aspx'; });
}

/** 压缩数据库's answer. */
function dbZipped() {
    ShowMsgPop('数据库已压缩！');
}

/** The text box of a pop box (外挂脚本, 外挂样式, API示例) made ready for code. */
function makeEditor(popId) {
    var box = $f(popId), t = box ? box.getElementsByTagName('textarea')[0] : null;
    if (!t) return;
    t.style.fontFamily = 'monospace';
    t.spellcheck = false;
    setTimeout(function () { t.focus(); }, 0);
}

function makeJsEditor() { makeEditor('js_popup'); }
function makeCssEditor() { makeEditor('css_popup'); }
function makeApiEditor() { makeEditor('apidemo_popup'); }

document.addEventListener('DOMContentLoaded', function () {
    initRestore();
    // 自动备份: its settings box, saved by its OK (SaveAutoBackup reads the box)
    var cb = $f('cbAutoBackup');
    if (cb) cb.onclick = function () { ShowPop('ab_popup'); };
});
