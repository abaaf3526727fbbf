/* adminHome.js: the script of the admin console adminHome.aspx (missing from the first commit), in its plainest working
   form: the system's statistics (the page method getStatis answers [users, forms and records, the site's size]) shown
   when the page opens and after registering (the server's answer calls PageMethods.getStatis(gotStats)); the tab
   that the server asks for (defTab, adminHome.aspx?tab=about); copying the machine code; checking for updates again
   (the hidden button btnTrigger). */

/** The answer of getStatis: [statistics (HTML), size]; empty when the user is no administrator. */
function gotStats(result) {
    if (!result) return;
    var a = JSON.parse(result);
    $('#statis').html(a[0]);
    $('#appSize').text(a[1]);
}

/** Copies the machine code to the clipboard. */
function copy_clip() {
    var tb = $('[id$=tbMachineCode]')[0];
    if (!tb) return false;
    tb.select();
    document.execCommand('copy');
    return false;
}

/** Checks for updates (again). */
function reTry() {
    var btn = $('[id$=btnTrigger]')[0];
    if (btn) btn.click();
    return false;
}

/** After 升级 (toGetPackage, which starts downloading the update package): its status, shown on the button, asked for each
    second (ajax.aspx?action=getDownloadStatus: -2 none, -1 failed, 0 not begun, 1 done, else the percentage); once
    downloaded, the page method doUpgrade installs it and leaves its end in Temp/upgrading.txt (0 refused, 1 done and the
    system restarts, 9 done, else the reason it failed). */
function getUpgradeStatus() {
    var btn = $('[id$=btnUpgrade]')[0];
    function show(text) { if (btn) { btn.disabled = true; btn.value = text; } }
    function upgraded(st) {
        if (st == '1') { show('升级完成，系统正在重启 …'); whenRestarted(function () { location.reload(); }); }
        else if (st == '9') show('升级完成');
        else if (st == '0') show('没有权限升级');
        else show(st);
    }
    function readUpgrade() { getText('Temp/upgrading.txt?t=' + new Date().getTime(), upgraded); }
    getText('ajax.aspx?action=getDownloadStatus&t=' + new Date().getTime(), function (st) {
        if (st == '-1' || st == '-2') show('下载更新包失败');
        else if (st == '1') {
            show('正在升级 …');
            PageMethods.doUpgrade('', readUpgrade, readUpgrade);
        }
        else {
            show('正在下载更新包 ' + (st == '0' ? '' : st) + ' …');
            setTimeout(getUpgradeStatus, 1000);
        }
    });
}

$(function () {
    if (window.defTab && window.actSelectTab) actSelectTab('tabs', defTab);
    PageMethods.getStatis(gotStats);
});
