/* aichat.js: the script of the AI chat page aichat.aspx (missing from the first commit), in its plainest working form.
   The conversation is the update panel msgzone (div.ai_user, div.ai_assistant, div.ai_system, as the server draws
   the history); 发送 shows the question and posts it (btnSend, an asynchronous postback); the server answers with
   appendMessage({Role, Content, Extra}). A "temp" message is a step on the way: Extra names the forms whose fields
   the AI asked for, and the question goes again with them (btnSend's event argument) until the answer comes. The
   action buttons of an answer run the AI's function call through the page method FunctionCall. */

$(function () {
    var btn = $f('btnSend'), input = $f('tbInput');
    if (!btn) return;
    var post = btn.onclick;
    btn.onclick = function (e) {
        if (!input.value.replace(/\s+/g, '')) { alert('请输入消息内容！'); return false; }
        appendMessage({ Role: 'user', Content: input.value });
        var r = post ? post.call(this, e) : true;
        input.value = '';
        return r;
    };
    input.onkeydown = function (e) {
        if (e.keyCode == 13 && (e.ctrlKey || e.metaKey)) { btn.click(); return false; }
    };
    if ($f('kbAnonId') && !$f('kbAnonId').value) {
        var id = localStorage.getItem('kbAnonId');
        if (!id) {
            id = '';
            for (var i = 0; i < 32; i++) id += Math.floor(Math.random() * 16).toString(16);
            localStorage.setItem('kbAnonId', id);
        }
        $f('kbAnonId').value = id;
    }
    if (window.parent && window.parent != window) {
        try {
            $f('curUrl').value = window.parent.location.href;
            $f('curSelection').value = String(window.parent.getSelection());
        } catch (e) { }
    }
    var zone = $f('msgzone');
    renderAiWidgets(zone);
    zone.scrollTop = zone.scrollHeight;
});

/** Adds a message to the conversation: the user's text as text, the others' HTML as the server made it. */
function appendMessage(m) {
    var zone = $f('msgzone');
    $(zone).children('.ai_temp').remove();
    var div = document.createElement('div');
    div.className = 'ai_' + m.Role;
    if (m.Role == 'user') div.textContent = m.Content;
    else div.innerHTML = m.Content;
    zone.appendChild(div);
    renderAiWidgets(div);
    zone.scrollTop = zone.scrollHeight;
    // the AI asked for the fields of these forms: the question goes again with them
    if (m.Role == 'temp' && m.Extra) __doPostBack('btnSend', m.Extra);
}

function clearMessages() {
    $f('msgzone').innerHTML = '';
}

/** Links of an answer open in the main frame (or a new window); pictures of references open full size. */
function renderAiWidgets(el) {
    $(el).find('a[href]').each(function () {
        if (!this.target && !/^(#|javascript:)/.test(this.getAttribute('href'))) this.target = window.parent != window ? 'mainFrame' : '_blank';
    });
}

/** Runs the AI's function call of message msgid; its result (a message, a link to the data) follows. */
function function_call(msgid, btn) {
    if (btn) btn.disabled = true;
    PageMethods.FunctionCall(msgid, function (res) {
        if (btn) btn.disabled = false;
        var html = res.msg || (res.success ? '已完成。' : '未能完成。');
        if (res.url) html += ' <a href="' + res.url + '">' + (res.title || '查看') + '</a>';
        appendMessage({ Role: res.success ? 'assistant' : 'system', Content: html });
    }, function (err) {
        if (btn) btn.disabled = false;
        appendMessage({ Role: 'system', Content: $('<div>').text(err.get_message()).html() });
    });
    return false;
}

/** A batch update changes many records: asked first. */
function batch_update_confirm(msgid, btn) {
    if (confirm('确定要批量更新这些记录吗？')) function_call(msgid, btn);
    return false;
}
