/* detail.js: the script of the record page detail.aspx (missing from the first commit), in its plainest working form.
   The page's hidden buttons take their argument in __EVENTARGUMENT: btnOpera (DoOpera: an operation's id,
   "showDocTemplates", "export_<template>", "delete_<tid>,<rid>", "generate_<tid>,<rid>_<dest tid>"), btnShow (a task's
   id), btnDelMent (a comment's id, 0: all), btnMentPage (curPageIndex); the flow's buttons (ProcessTask) take the
   button's id, the progress box (ReportPercent) the percent. Page methods: getHistory, getCommList, CheckPassword. */

var tid = +(/[?&]tid=(\d+)/i.exec(location.search) || [0, 0])[1],
    rid = +(/[?&]rid=(\d+)/i.exec(location.search) || [0, 0])[1];

function arg(target, value) {
    __doPostBack(target, value == null ? '' : '' + value);
    return false;
}

/* ---- the record ---- */

/** Back to where the record was opened from. */
function MarkAndBack() {
    return back();
}

/** The record's layouts menu, or the layout designer when there is none. */
function showLayouts() {
    var m = $f('layouts');
    if (!m) return toLayout();
    m.style.display = m.style.display == 'block' ? 'none' : 'block';
    return false;
}

function toLayout() {
    location.href = 'detailLayout.aspx?tid=' + tid + '&rid=' + rid;
    return false;
}

/** Export: the form's document templates (each exports the record through it); to whom may change them (the box holds
    the uploader) the server opens it with the saved templates in the uploader (showDocTemplates). */
function toExportDoc() {
    return $f('tszone_f') ? showDocTemplates() : ShowPop('tsm_popup');
}

function exportDocs(id) {
    HideDialog('tsm_popup');
    return arg('btnOpera', 'export_' + id.replace(/^.*tsm_/, ''));
}

function showDocTemplates() {
    return arg('btnOpera', 'showDocTemplates');
}

/** A custom operation's button (its attribute confirm: the question asked first). */
function doOpera(btn, id) {
    var q = btn.getAttribute('confirm');
    if (q && !confirm(q)) return false;
    return arg('btnOpera', id);
}

function OperaComplete() {
    location.reload();
}

/** Records of another form generated from this one. */
function generate(dest) {
    return arg('btnOpera', 'generate_' + tid + ',' + rid + '_' + dest);
}

function generated(html, deleted, selfDest) {
    ShowMsgPop(html);
    if (deleted && !selfDest) setTimeout(back, 3000);
}

/** A carry-over's button (the form's carry-overs): the record is carried over (DoOpera, "carryover_<tid>,<rid>_<id>"). */
function carryover(id) {
    return arg('btnOpera', 'carryover_' + tid + ',' + rid + '_' + id);
}

/** The carry-over's message; the record deleted by it (selfDest: this one) is left. */
function carryovered(msg, deleted, selfDest) {
    ShowMsgPop(msg);
    if (deleted && selfDest) setTimeout(back, 3000);
}

/** Deletes the record with its flow. */
function delFlow() {
    if (confirm('确定要删除该记录及其流程吗？')) arg('btnOpera', 'delete_' + tid + ',' + rid);
}

/** A record was deleted: this one (back), or a sub-form's row. */
function rowDeleted(t, r) {
    if (t == tid && r == rid) { winalert('删除成功！'); return back(); }
    var row = document.querySelector('tr[rid="' + r + '"]');
    if (row) row.parentNode.removeChild(row);
}

function RowDeleted(r) {
    rowDeleted(0, r);
}

/* The field box p: its text goes in the field before Save; after Save the field shows its new value. */
function updateEditor() {
    UpdateEditorElement();
}

function update(fid, r, b64) {
    HideDialog('p_popup');
    var el = document.querySelector((r ? '[rid="' + r + '"] ' : '') + '[fid="' + fid + '"]');
    if (!el) return location.reload();
    var bin = atob(b64), bytes = [];
    for (var i = 0; i < bin.length; i++) bytes.push('%' + ('0' + bin.charCodeAt(i).toString(16)).slice(-2));
    el.innerHTML = decodeURIComponent(bytes.join(''));
}

function reloadPage(fid) {
    location.reload();
}

/** A protected record: its password (or the named field's value) through CheckPassword. */
function chkPassword(msg, parm) {
    var pwd = prompt(msg, '');
    if (pwd == null) return back();
    PageMethods.CheckPassword(pwd, parm, function (ans) {
        if (ans) { alert(ans); chkPassword(msg, parm); }
        else location.reload();
    });
}

/* ---- the flow ---- */

/** A task of the history box (getHistory): its box (step, ShowTaskInfo) takes the history's place (it opened beneath
    it, and the 催办 box's 确定 under it). */
function showTask(id) {
    HideDialog('msgPop');
    return arg('btnShow', id);
}

/** 确定 of a step's box (ShowTaskInfo, to its handler or the flow's starter): the reminder's box (催办, DoRemind) for
    the step's handlers, or, where the step has no way of notice, the message why not and the box closed. */
function showRemind() {
    HideDialog('step_popup');
    return ShowPop('rmd_popup');
}

function showAndExit(msg) {
    alert(msg);
    return HideDialog('step_popup');
}

function getHistory(code) {
    PageMethods.getHistory(code, function (html) { ShowMsgPop(html, '历史'); });
    return false;
}

/** 退回: the server lists the steps that can be returned to (their snapshots) and shows the box. */
function showBack() {
    return arg('btnAttrs', 'Back');
}

function showTransfer() {
    return ShowPop('tfer_popup');
}

/** The progress box: the percent reported (0-100). */
function showPercent() {
    var box = document.querySelector('#prog_popup .progress'), now = $f('btnPercent').getAttribute('percent') || 0;
    if (box && !$f('tbPercent')) box.innerHTML = '进度：<input id="tbPercent" type="number" min="0" max="100" style="width:60px" value="' + now + '" />%';
    return ShowPop('prog_popup');
}

/* Called after the server redraws the button area: the server's Visible settings already leave only the buttons the
   record and its task allow, so nothing in the area is left for it to switch. */
function toggleFlowBtns() { }

function backSuccessed() {
    TaskProcessed('to.htm?trans.aspx', '已退回！三秒后转到待办事项。');
}

/** The task is done: the message, then the next page after three seconds. */
function TaskProcessed(url, msg) {
    ShowMsgPop(msg);
    setTimeout(function () { location.href = url; }, 3000);
}

function updateComms() {
    PageMethods.getCommList(taskId, function (html) { $f('talk_commlist').innerHTML = html; $f('talk_tbTalk').value = ''; });
}

function commEnded() {
    location.reload();
}

/* ---- comments (tables rid=<id> in divMent: comm.js's mentOf, mentAuthor; the comment edited in editId) ---- */

function mentText(t) {
    var b = t.querySelector('.inbubble') || t.querySelector('td.con');
    return b ? b.innerHTML : '';
}

function writeMent(text) {
    var tb = $f('ckMent');
    tb.value = text;
    tb.focus();
    return false;
}

function reply(el) {
    return writeMent('回复 ' + mentAuthor(mentOf(el)) + '：\n');
}

function quote(el) {
    var t = mentOf(el);
    return writeMent('<blockquote>' + mentAuthor(t) + '：' + mentText(t) + '</blockquote>\n');
}

function edit(el) {
    var t = mentOf(el);
    $f('editId').value = t.getAttribute('rid');
    return writeMent(mentText(t));
}

function del(el) {
    return delComment(mentOf(el).getAttribute('rid'));
}

function delComment(id) {
    if (confirm(id == 0 ? '确定要删除全部评论吗？' : '确定要删除这条评论吗？')) arg('btnDelMent', id);
    return false;
}

function toPage(i) {
    $f('curPageIndex').value = i;
    return arg('btnMentPage');
}

/* Called after a page of comments is drawn: nothing in detail.aspx shows a loading note for it to hide. */
function hideLoading() { }

function SaveOkPrompt(type) {
    $f('editId').value = '';
    $f('ckMent').value = '';
    ShowMsgPop(type == 'edit' ? '评论已修改！' : '评论已发表！');
}

/* The buttons that hand an argument to the server, once the page is loaded. */
(function () {
    function init() {
        var ids = ['btnPass', 'btnReject', 'btnComplete'];
        for (var i = 0; i < ids.length; i++) if ($f(ids[i])) $f(ids[i]).onclick = function () {
            window.taskAction = this.id;
            $f('__EVENTARGUMENT').value = this.id;
        };
        // the next step's box answers for the action chosen
        if ($f('au_btnOK')) $f('au_btnOK').onclick = function () { $f('__EVENTARGUMENT').value = window.taskAction || ''; };
        if ($f('prog_btnOK')) $f('prog_btnOK').onclick = function () {
            var v = +($f('tbPercent') || {}).value;
            if (!(v >= 0 && v <= 100)) { alert('请输入0到100之间的数字！'); return false; }
            $f('__EVENTARGUMENT').value = v;
        };
        if ($f('btnMent')) $f('btnMent').onclick = function () {
            UpdateEditorElement();
            if (!$f('ckMent').value.replace(/\s/g, '')) { alert('必须输入评论内容！'); return false; }
        };
    }
    if (window.addEventListener) window.addEventListener('load', init);
})();

/* ---- uploaders (ui.MakeUploader / InitUploader: div.filer[.photo] holding div.files of span[name][file], and a file
   box that calls toUpload): the chosen files go to Temp through get.aspx?action=upload&mode=edit, which names them ---- */

function uploaderOf(input) {
    return $(input).closest('.filer')[0] || $(input).parent().parent().find('.filer')[0];
}

function toUpload(input) {
    var up = uploaderOf(input);
    if (!up || !input.files.length) return false;
    var photo = /\bphoto\b/.test(up.className), data = new FormData();
    for (var i = 0; i < input.files.length; i++) data.append('file' + i, input.files[i]);
    $.ajax({ url: 'get.aspx?action=upload&mode=edit&photo=' + photo, type: 'POST', data: data, processData: false, contentType: false, dataType: 'text',
        success: function (text) {
            var ans;
            try { ans = (new Function('return ' + text))(); } catch (e) { ans = { error: text }; }
            if (ans.error) alert(ans.error);
            var box = up.querySelector('.files') || up;
            for (var j = 0; ans.files && j < ans.files.length; j++) {
                var file = ans.files[j], name = ans.names[j] || file, ext = file.replace(/^[^.]*/, '');
                box.insertAdjacentHTML('beforeend', '<span class="' + (photo ? 'imgBlock' : 'fileItem') + '" name="' + $('<i/>').text(name).html()
                    + '" file="' + file + '">' + (photo ? '<img src="thumb.ashx?src=' + enc(file) + '&temp=1" />' : '<b>' + $('<i/>').text(name + ext).html() + '</b>')
                    + '<span title="删除" class="delFile" onclick="delFile(this, event);">×</span></span> ');
            }
            input.value = '';
        },
        error: function (x) { alert('上传失败：' + x.status); }
    });
    return false;
}

/** Takes a file out of its uploader. */
function delFile(el, e) {
    if (e) CanelEvent(e);
    el.parentNode.parentNode.removeChild(el.parentNode);
    return false;
}

/** The document templates box (tsm): its files ("name#file|...") go in __EVENTARGUMENT for SaveDocTemplates. */
function setDocTemplates() {
    var spans = document.querySelectorAll('[id$=tszone] span[file]'), v = [];
    for (var i = 0; i < spans.length; i++) v.push(spans[i].getAttribute('name') + '#' + spans[i].getAttribute('file'));
    document.getElementsByName('__EVENTARGUMENT')[0].value = v.join('|');
}
