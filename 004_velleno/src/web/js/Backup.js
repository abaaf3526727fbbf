/* Backup.js: the script of the backup page backup.aspx (named by its markup, missing from the first commit), in its
   plainest working form: the cleaning's question and the tab the server asks for (defTab). The backup is the server's
   btnBackup (setUpg of js/comm.js shows the waiting note; the server's answer downloads the file). */

/** 开始清理: asks first. */
function doClean() {
    return confirm('确定要开始清理吗？');
}

(function () {
    // the tab the server asks for (defTab: 0 cleaning, 1 backup and restore, 2 other)
    if (window.defTab != null) {
        var tabs = document.querySelectorAll('.act-tab');
        if (tabs[defTab]) tabs[defTab].click();
    }
})();
