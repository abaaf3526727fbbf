/* msgDetail.js: the script of the message page msgDetail.aspx (missing from the first commit), in its plainest working
   form: the receivers' box (the hidden button btnShow asks the server for them; the box filters them by name), and
   what the server calls after reading (msgRead) and deleting (delSuccessed). */

/** The receivers of the message (ShowSendee fills the box and shows it). */
function toShowSendee() {
    __doPostBack('btnShow', '');
    return false;
}

function showSendee() {
    if ($f('kw')) $f('kw').value = '';
}

/** Shows the receivers whose name holds the text. */
function findSendee(text) {
    var names = $f('sendee_allUsers') ? $f('sendee_allUsers').children : [];
    for (var i = 0; i < names.length; i++) names[i].style.display = names[i].textContent.indexOf(text) < 0 ? 'none' : '';
}

/** The message was read: the unread count of the page that opened it is no longer right. */
function msgRead() {
    try { if (window.opener && window.opener.location.pathname.indexOf('msgs.aspx') >= 0) window.opener.location.reload(); } catch (e) { }
}

/** The message was deleted (and was the last of its list): back to the list. */
function delSuccessed() {
    location.href = 'msgs.aspx' + (/from=Sendbox/i.test(location.search) ? '?type=Sendbox' : '');
}
