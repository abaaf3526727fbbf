/* smsadmin.js: the script of the SMS platform settings page smsadmin.aspx (missing from the first commit), in its
   plainest working form. The account's status is asked for by the hidden button btnStatus (ShowStatus), after the page
   opens with a saved account and after 保存 (Save's startup script calls getStatus). The page's startup script calls
   jQuery UI's tabs on the tab container, which the site has not: here a plain tabs shows the container's active panel
   only (the container draws its headers, which switch panels through actSelectTab, and keeps the active index). */

/** jQuery UI's tabs in its plainest form: each tab container shows its active panel only. */
if (!jQuery.fn.tabs) jQuery.fn.tabs = function () {
    return this.each(function () {
        var active = $f(this.id + '_ActiveTabIndex');
        if (active && window.actSelectTab) actSelectTab(this.id, active.value);
    });
};

/** Shows the tab of the given index (1: 修改密码). */
function showTab(i) {
    if (window.actSelectTab) actSelectTab('tabs', i);
    return false;
}

/** Asks the server for the account's status (balance). */
function getStatus() {
    var btn = $f('btnStatus');
    if (btn) btn.click();
    return false;
}

/** The new password is given and typed the same twice. */
function checkPwd() {
    var pwd = $f('tbNewPwd').value;
    if (!pwd) { alert('请输入新密码！'); return false; }
    if (pwd != $f('tbVerify').value) { alert('两次输入的新密码不一致！'); return false; }
    return true;
}

// A saved account: its status is asked for when the page opens (the server writes "正在查询账户状态…").
window.addEventListener('load', function () {
    var status = $f('status');
    if (status && status.innerHTML.indexOf('正在查询账户状态') >= 0) getStatus();
});
