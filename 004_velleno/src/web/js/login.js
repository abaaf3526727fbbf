/* login.js: the script of the sign-in page login.aspx (missing from the first commit), in its plainest working form:
   the sign-in box (the pop control "box", rendered hidden) is shown when the page opens; the server's answers to
   signing in call returnTo (signed in: on to the return address, without the bars when the session asked so) and
   showError (refused: the message, the verification code image renewed). */

/** Signed in: the top window goes to the address (default.aspx or the page asked for); noBar keeps the bars hidden. */
function returnTo(url, noBar) {
    if (noBar && url.indexOf('nobar=1') == -1) url += (url.indexOf('?') > -1 ? '&' : '?') + 'nobar=1';
    getTop().location.href = url;
}

/** The server refused the sign-in: its message (HTML) over the sign-in box. */
function showError(msg) {
    ShowMsgPop('<span style="color:red">' + msg + '</span>', '登录');
    var img = document.querySelector('#box_divVcode img');
    if (img) img.src = 'vcode.aspx?time=' + new Date().getTime();
    var pwd = $f('box_tbPassword');
    if (pwd) { pwd.value = ''; pwd.focus(); }
}

// the sign-in box shows when the page opens (after a postback too: the page is drawn anew)
$(function () {
    ShowPop('box_popup');
    $('#box_tbUser, #box_tbPassword').eq(0).focus();
});
