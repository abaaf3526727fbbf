/* sms.js: the script of the SMS page sms.aspx (missing from the first commit), in its plainest working form: the numbers
   box grows with its lines, the count of characters left (at most 250), and a check before 发送. */

var smsMax = 250;

/** The numbers box (multi-line for batch senders) grows with its lines (at most 5); the count is brought up to date. */
function setBox() {
    var box = $f('nums'), body = $f('smsBody');
    if (box && box.tagName == 'TEXTAREA') box.rows = Math.min(5, Math.max(1, box.value.split('\n').length));
    if (body && $f('count')) $f('count').innerHTML = String(Math.max(0, smsMax - body.value.length));
}

/** 发送: asks for the numbers and the text first. */
function sending() {
    var box = $f('nums'), body = $f('smsBody');
    if (!box.value.replace(/\s/g, '')) { alert('请输入手机号码！'); box.focus(); return false; }
    if (!body.value.replace(/\s/g, '')) { alert('请输入短信内容！'); body.focus(); return false; }
    if (body.value.length > smsMax) { alert('短信内容不能超过' + smsMax + '个字！'); body.focus(); return false; }
    return true;
}

window.addEventListener('load', function () {
    var body = $f('smsBody');
    if (body) body.onkeyup = setBox;
    setBox();
});
