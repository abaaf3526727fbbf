/* infoEdit.js: the script of the bulletin editing page infoEdit.aspx (missing from the first commit), in its plainest
   working form: checking the bulletin before it is published (the attachments go to the server in __EVENTARGUMENT as
   "original name#stored name|...", which SaveInfo reads), asking before unsaved text is left, the summary made from
   the content, and the tags of the information centre (infoList.aspx's tag list) to choose from. */

var submitting = false; // the page is being published: leaving it needs no question

/* The content (ckContent, the bulletin's HTML) is written in the rich-text editor. */
$(function () {
    if (window.CKEDITOR && $f('ckContent')) CKEDITOR.replace('ckContent');
});

function editorText() {
    UpdateEditorElement();
    var tb = $f('ckContent');
    return tb ? tb.value : '';
}

/** Checks the title and the summary, and hands the attachments to the server. */
function PreSubmit() {
    var title = $f('tbTitle');
    if (!title.value.replace(/\s/g, '')) { alert('必须输入标题！'); title.focus(); return false; }
    var ov = $f('tbOverview');
    if (ov && ov.value.length > 300) { alert('摘要内容不能超过300个字符！'); ov.focus(); return false; }
    editorText();
    var files = [], items = document.querySelectorAll('#uploader [file]');
    for (var i = 0; i < items.length; i++) files.push(items[i].getAttribute('name') + '#' + items[i].getAttribute('file'));
    $f('__EVENTARGUMENT').value = files.join('|');
    submitting = true;
    return true;
}

/** Asks before the page is left with a title or content written and not published (onbeforeunload). */
function confirmExit() {
    if (submitting || !($f('tbTitle').value || editorText())) return;
    var e = window.event;
    if (e) e.returnValue = '您编辑的内容尚未发布，确定要离开吗？';
}

/** The summary: the content's first 300 characters of text. */
function makeSummary() {
    var div = document.createElement('div');
    div.innerHTML = editorText();
    var text = (div.textContent || div.innerText || '').replace(/\s+/g, ' ').replace(/^ | $/g, '');
    if (!text) { alert('请先输入内容！'); return false; }
    $f('tbOverview').value = text.substring(0, 300);
    return false;
}

/** The tags used most (infoList.aspx lists them) to add to the tag box (at most 5). */
function showTagsPop() {
    getText('infoList.aspx', function (html) {
        var m = /<ul id='ulTags'>([\s\S]*?)<\/ul>/.exec(html), tags = [];
        if (m) tags = m[1].replace(/^<li>|<\/li>$/g, '').split('</li><li>');
        var opts = /<select onchange='tagsDdlChanged\(this\)'[^>]*>([\s\S]*?)<\/select>/.exec(html);
        if (opts) opts[1].replace(/<option value="([^"]+)">/g, function (s, v) { tags.push(v.replace(/&quot;/g, '"')); });
        var buf = '';
        for (var i = 0; i < tags.length; i++)
            buf += '<a href="#" style="margin-right:8px" onclick="return addTag(this);">' + tags[i] + '</a> ';
        ShowMsgPop(buf || '<span class="gray">无标签</span>', '选择标签');
    });
    return false;
}

function addTag(a) {
    var tb = $f('tbTags'), tag = a.textContent || a.innerText;
    var tags = tb.value.split(/[,，]/);
    for (var i = tags.length - 1; i >= 0; i--) if (!tags[i].replace(/\s/g, '') || tags[i] == tag) tags.splice(i, 1);
    if (tags.length >= 5) { alert('最多可添加5个标签！'); return false; }
    tags.push(tag);
    tb.value = tags.join(',');
    return false;
}
