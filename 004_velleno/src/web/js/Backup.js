/* Backup.js: the script of the backup page backup.aspx (named by its markup, missing from the first commit), in its
   plainest working form: the cleaning's question, the tab the server asks for (defTab), and the restore of a system
   backup: the chosen .zip is uploaded to Temp (ajaxUpload.aspx) and restored by the page method SysRestore, which
   answers {complete, msg}; the system restarts after it. The backup itself is the server's btnBackup (setUpg of
   js/comm.js shows the waiting note; the server's answer downloads the file). */

/** 开始清理: asks first. */
function doClean() {
    return confirm('确定要开始清理吗？');
}

/** The restore's controls, under the backup button. */
function initRestore() {
    var area = $f('loading2');
    if (!area || $f('restoreFile')) return;
    var div = document.createElement('div');
    div.id = 'restoreArea';
    div.innerHTML = '从备份中还原：<input type="file" id="restoreFile" accept=".zip" /> '
        + '<input type="button" id="btnRestore" class="btn" value="还原" onclick="return toRestore();" />';
    area.parentNode.appendChild(div);
}

/** Uploads the chosen backup and restores the system from it; given a backup file's name (the auto backups' list of
    maint.aspx), restores from that file on the server. */
function toRestore(fileName) {
    if (typeof fileName == 'string') {
        if (!confirm('还原后系统当前的数据和设置将被备份中的替换，确定要还原吗？')) return false;
        setUpg(true, 'loading2', 'restoreArea');
        PageMethods.SysRestore(fileName, restored, restoreFailed);
        return false;
    }
    var input = $f('restoreFile');
    if (!input.files.length) { alert('请选择备份文件！'); return false; }
    if (!confirm('还原后系统当前的数据和设置将被备份中的替换，确定要还原吗？')) return false;
    setUpg(true, 'loading2', 'restoreArea');
    var form = new FormData(), xhr = new XMLHttpRequest();
    form.append('file', input.files[0]);
    xhr.open('POST', 'ajaxUpload.aspx');
    xhr.onload = function () {
        var r = eval('(' + xhr.responseText + ')');
        if (r.error) { setUpg(false, 'loading2', 'restoreArea'); return alert(r.error); }
        PageMethods.SysRestore(r.files[0], restored, restoreFailed);
    };
    xhr.send(form);
    return false;
}

/** SysRestore's answer, once the restarted system answers: sign in again. */
function restored(text) {
    var r = eval('(' + text + ')');
    whenRestarted(function () {
        setUpg(false, 'loading2', 'restoreArea');
        alert(r.msg);
        if (r.complete) getTop().location = 'login.aspx';
    });
}

function restoreFailed(err) {
    setUpg(false, 'loading2', 'restoreArea');
    alert(err && err.get_message ? err.get_message() : err);
}

(function () {
    initRestore();
    // the tab the server asks for (defTab: 0 cleaning, 1 backup and restore, 2 other)
    if (window.defTab != null) {
        var tabs = document.querySelectorAll('.act-tab');
        if (tabs[defTab]) tabs[defTab].click();
    }
})();
