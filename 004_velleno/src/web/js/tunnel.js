/* tunnel.js: the script of the sending page tunnel.aspx (missing from the first commit), in its plainest working form.
   The page is opened (from a scanned QR code) with the key of a receiving end; 发送 posts the typed text (or the
   chosen file's address after it is uploaded through get.aspx) in the postback's event argument, which ProcessData
   hands to the receiving end; the server answers with saveResult (an error message, or none when sent). */

$(function () {
    var btn = $f('btnDo');
    if (!btn) return;
    btn.onclick = function () {
        var fileBox = $f('file'), textBox = $f('text');
        var fileMode = window.mode == 'Upload' || (fileBox && fileBox.files && fileBox.files.length && !(textBox && textBox.value));
        if (!fileMode) {
            if (!textBox || !textBox.value) { alert('请输入要发送的文字！'); return false; }
            $f('__EVENTARGUMENT').value = textBox.value;
            return true;
        }
        if (!fileBox.files.length) { alert('请选择要上传的文件！'); return false; }
        var name = fileBox.files[0].name;
        if (window.extReg && !new RegExp(window.extReg, 'i').test(name)) { alert('不允许上传该类型的文件！'); return false; }
        var data = new FormData();
        data.append('file', fileBox.files[0]);
        var key = (location.search.match(/[?&]key=([^&]*)/) || [])[1] || '';
        $.ajax({ url: 'get.aspx?action=upload&mode=edit&tunnel=' + key, type: 'POST', data: data, processData: false, contentType: false })
            .done(function (ans) {
                var r;
                try { r = eval('(' + ans + ')'); } catch (e) { r = { error: ans }; }
                if (r.error) return saveResult(r.error);
                $f('__EVENTARGUMENT').value = ans;
                __doPostBack(btn.name, ans);
            })
            .fail(function () { saveResult('上传失败！'); });
        return false;
    };
});

/** The server's answer to a sending: an error message, or nothing when the receiving end has it. */
function saveResult(err) {
    var note = $f('tunnelResult');
    if (!note) {
        note = document.createElement('div');
        note.id = 'tunnelResult';
        note.className = 'note';
        $f('form1').appendChild(note);
    }
    note.style.color = err ? 'red' : 'green';
    note.textContent = err || '已发送！';
    if (!err && $f('text')) $f('text').value = '';
}
