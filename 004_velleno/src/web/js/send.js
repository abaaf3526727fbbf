/* send.js: the script of the sending page send.aspx (missing from the first commit), in its plainest working form:
   message, mail, SMS, WeChat or Feishu to one or several receivers; sending posts "true" as the event argument when
   the receivers are chosen in the "more" box (send.Send reads it). */

var mutiMode = false;

/** The send button (also after the panel is redrawn) posts the event argument. */
function setSendArg(e) {
    if (e.target && e.target.id == 'btnSend') $f('__EVENTARGUMENT').value = mutiMode ? 'true' : '';
}

/** Sent; err holds the report of each way (Reminds.Send). */
function sent(err) {
    ShowMsgPop(err || '发送成功！');
}

/** The communication of a workflow task is started: back to the task. */
function commStarted() {
    alert('已发起沟通！');
    back();
}

document.addEventListener('click', setSendArg, true);
