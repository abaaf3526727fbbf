/* msg.js: the script of the message page msg.aspx (missing from the first commit), in its plainest working form.
   Sending posts "<several receivers>:<attachments>" as the event argument (msg.SendMsg reads it; the attachments,
   "name#file|...", come from the uploader, which has no script here, so none are sent). */

var mutiMode = false;

/** The send button (also after the panel is redrawn) posts the event argument. */
function setSendArg(e) {
    if (e.target && e.target.id == 'btnSend') $f('__EVENTARGUMENT').value = mutiMode + ':';
}

/** The message is sent. */
function sent() {
    $f('tbSubject').value = '';
    $f('ckContent').value = '';
    ShowMsgPop('消息已发送！');
}

document.addEventListener('click', setSendArg, true);
