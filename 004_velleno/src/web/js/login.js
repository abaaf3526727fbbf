/* login.js: the script of the sign-in page login.aspx (missing from the first commit), in its plainest working form:
   the sign-in box (the pop control "box", rendered hidden) is shown when the page opens; the server's answers to
   signing in call returnTo (signed in: on to the return address, without the bars when the session asked so) and
   showError (refused: the message, the verification code image renewed). The other ways, which the server adds under
   the box (Login.AddOtherLogin: the SMS, WeChat and Feishu boxes, class floatdiv, with their icons and a close mark):
   showFloatLogin and closeFloatLogin open and close them; the SMS box's sendSmsCode, loginBySms and enterTo; the WeChat
   box's scan frame (initWxLogin). The layout mode (login.aspx?mode=edit, an administrator's): initEditor. */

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
    initWxLogin();
});

/** Opens the box of another way (its icon's click): the others close, the close mark shows. */
function showFloatLogin(id) {
    closeFloatLogin();
    var div = $f(id), x = document.querySelector('#box_more .floatx');
    if (!div) return false;
    // Feishu's box holds the address of Feishu's sign-in page (its QR code)
    if (div.getAttribute('url') && !div.firstChild) div.innerHTML = '<iframe src="' + div.getAttribute('url') + '" frameborder="0" width="300" height="400"></iframe>';
    div.style.display = 'block';
    if (x) x.style.display = 'block';
    return false;
}

/** Closes the other ways' boxes (the close mark's click): the user name and password box stays. */
function closeFloatLogin() {
    $('#box_more .floatdiv, #box_more .floatx').css('display', 'none');
    return false;
}

/** Enter in a box of the SMS way clicks the button of the given id (its 登录). */
function enterTo(e, id) {
    if ((e || window.event).keyCode != 13) return true;
    $f(id).click();
    return false;
}

/** 获取验证码: ajax.aspx sends a code to the phone number typed (sendSmsVcode keeps it in the session for 10 minutes)
    and answers what it did, which shows over the box. */
function sendSmsCode() {
    getText('ajax.aspx?action=sendSmsVcode&tel=' + enc($f('box_tbPhone').value), function (text) {
        ShowMsgPop(text || '验证码发送失败！', '短信验证登录');
    });
    $f('box_tbSmsCode').focus();
    return false;
}

/** The SMS way's 登录: the button's postback (LoginBySms signs in the user of the phone, the code right), its argument
    true where a new user has ticked the user agreement. */
function loginBySms() {
    var agree = $f('cbAgree');
    __doPostBack('box$btnSmsLogin', agree && agree.checked ? 'true' : '');
    return false;
}

/** The WeChat box (div.floatdiv whose args the server writes: appid, redirect_uri (encoded), state, scope) gets
    the scan frame of WeChat's sign-in host (wxOpenHost, the markup's setting WeixinOpenHost) as WeChat's wxLogin.js makes
    it; after the scan WeChat's host goes on to redirect_uri with a code, which signs in the user bound to that WeChat. */
function initWxLogin() {
    $('#box_more .floatdiv[args]').each(function () {
        var a = JSON.parse(this.getAttribute('args')), src = window.wxOpenHost + '/connect/qrconnect?appid=' + enc(a.appid)
            + '&scope=' + (a.scope || 'snsapi_login')
            + '&redirect_uri=' + a.redirect_uri + '&state=' + enc(a.state) + '&login_type=jssdk';
        this.innerHTML = '<iframe src="' + src + '" frameborder="0" scrolling="no" width="300" height="400"></iframe>';
    });
}

/** The layout mode: the side and bottom boxes (contenteditable) are CKEditor's inline editors once it is loaded; a way's
    tick shows its icon; 保 存 (btnDo) posts the options (LoginOption) as its argument (DoSave). */
function initEditor() {
    var ways = { wxLogin: 'iconWx', fsLogin: 'iconFs', smsLogin: 'iconSms' };
    $.each(ways, function (cb, icon) {
        $('#' + cb).off('click.way').on('click.way', function () { $('#' + icon).toggleClass('hide', !this.checked); });
    });
    var btn = $f('btnDo');
    if (btn) btn.onclick = function () {
        function html(id) { var ed = window.CKEDITOR && CKEDITOR.instances[id]; return ed ? ed.getData() : $f(id).innerHTML; }
        __doPostBack(btn.name, JSON.stringify({
            Theme: $('#rblTheme input:checked').val(), SideHtml: html('lbox'), BottomHtml: html('bbox'),
            LoginMode: $('#rblInput input:checked').val(), UseVerifyCode: $f('cbVcode').checked,
            WeixinLogin: $f('wxLogin').checked, FeishuLogin: $f('fsLogin').checked, SmsLogin: $f('smsLogin').checked
        }));
        return false;
    };
}
