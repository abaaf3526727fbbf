/* rows.js: the script of the records entry page (edit.aspx / rows.aspx, markup rows.inc; missing from the first commit),
   in its plainest working form. The server renders the grid into <tbody id="tbody">: a head row (th[fid]) and data rows
   <tr class="dr" [rid]> whose cells <td fid dt [val] [disabled]> hold a field's value as text in "val". A click on a cell
   edits that text in an input. The save buttons post, in __EVENTARGUMENT, the rows as a JSON array of objects
   { "ID": rid (loaded records only), "<fid>": value or null, ... }, which rows.Save parses as Dictionary<string,object>[];
   its answer comes back as Saved(ok, buttonId, msg, cache) or showErr(msg). */

var dirty = false, saving = false, blankRow = null, editing = null;
var tempFiles = {}; // the files picked on this page, still in Temp until the save (thumb.ashx reads them with temp=1)

function tbodyEl() { return $f('tbody'); }

/** The data rows (tr.dr) of the grid. */
function dataRows() {
    var tb = tbodyEl();
    return tb ? tb.querySelectorAll('tr.dr') : [];
}

function pageArg(name) {
    var m = new RegExp('[?&]' + name + '=([^&#]*)', 'i').exec(location.search);
    return m ? decodeURIComponent(m[1].replace(/\+/g, ' ')) : '';
}

/** Renumbers the rows' first cells. */
function renumber() {
    var rows = dataRows();
    for (var i = 0; i < rows.length; i++) rows[i].cells[0].innerHTML = String(i + 1);
}

/* ---- editing a cell ---- */

/** Puts the input's text back into its cell. */
function endEdit() {
    if (!editing) return;
    var td = editing.parentNode, v = editing.value;
    editing = null;
    if (td) setCell(td, v);
}

/** A typed text as the cell's value (attribute val and the shown text). */
function setCell(td, v) {
    if ((td.getAttribute('val') || '') != v) dirty = true;
    if (v === '') td.removeAttribute('val'); else td.setAttribute('val', v);
    td.textContent = v;
}

function beginEdit(td) {
    if (!td || td.getAttribute('disabled') || editing && editing.parentNode == td) return;
    endEdit();
    var input = document.createElement('input');
    input.type = 'text';
    input.value = td.getAttribute('val') || '';
    input.style.width = '95%';
    input.onblur = endEdit;
    input.onkeydown = function (e) { if (e.keyCode == 13) { endEdit(); return false; } };
    td.innerHTML = '';
    td.appendChild(input);
    editing = input;
    input.focus();
}

function gridClick(e) {
    var td = e.target;
    while (td && td.tagName != 'TD' && td.tagName != 'TH') td = td.parentNode;
    if (!td || td.tagName != 'TD') return;
    if (td.className == 'deltd') {
        var tr = td.parentNode;
        tr.parentNode.removeChild(tr);
        dirty = true;
        if (dataRows().length == 0) addRows(1);
        renumber();
    }
    else if (td.getAttribute('dt') == '8' || td.getAttribute('dt') == '9') { if (!td.getAttribute('disabled')) chooseFiles(td); }
    else if (td.getAttribute('fid') && td.getAttribute('dt') != '13') beginEdit(td);
}

/* ---- photo (dt 8) and file (dt 9) cells: the chosen files go to Temp through get.aspx?action=upload&mode=edit, whose
   answer names them; the cell's value is "name#file|name#file", which the save moves to UploadPicts/UploadFiles ---- */

/** The upload handler's answer ({'error':..,'files':[..],'names':[..]}, written in single quotes) as an object. */
function uploadAnswer(text) {
    try { return (new Function('return ' + text))(); }
    catch (e) { return { error: text }; }
}

/** Posts the input's files to get.aspx?action=upload (query: the handler's arguments); done(files, names). */
function postFiles(input, query, done) {
    var data = new FormData();
    for (var i = 0; i < input.files.length; i++) data.append('file' + i, input.files[i]);
    $.ajax({ url: 'get.aspx?action=upload' + query, type: 'POST', data: data, processData: false, contentType: false, dataType: 'text',
        success: function (text) {
            var ans = uploadAnswer(text);
            if (ans.error) alert(ans.error);
            if (ans.files && ans.files.length) done(ans.files, ans.names || []);
        },
        error: function (x) { alert('上传失败：' + x.status); }
    });
}

function chooseFiles(td) {
    endEdit();
    var photo = td.getAttribute('dt') == '8', input = document.createElement('input');
    input.type = 'file';
    input.multiple = true;
    if (photo) input.accept = 'image/*';
    input.style.display = 'none';
    input.onchange = function () {
        if (!input.files.length) return;
        postFiles(input, '&mode=edit&photo=' + photo, function (files, names) {
            var v = td.getAttribute('val') ? td.getAttribute('val').split('|') : [];
            for (var i = 0; i < files.length; i++) {
                v.push((names[i] || files[i]).replace(/[#|]/g, '') + '#' + files[i]);
                tempFiles[files[i]] = true;
            }
            td.setAttribute('val', v.join('|'));
            showFiles(td);
            dirty = true;
        });
        input.parentNode.removeChild(input);
    };
    document.body.appendChild(input);
    input.click();
}

/** The cell's files by name (photos as thumbnails of the uploaded file); a click on × takes one away. */
function showFiles(td) {
    var v = (td.getAttribute('val') || '').split('|'), photo = td.getAttribute('dt') == '8', html = '';
    for (var i = 0; i < v.length; i++) {
        var kv = v[i].split('#');
        if (kv.length != 2) continue;
        html += '<span class="' + (photo ? 'imgBlock' : 'fileItem') + '" file="' + kv[1] + '">'
            + (photo ? '<img src="thumb.ashx?src=' + enc(kv[1]) + (tempFiles[kv[1]] ? '&temp=1' : '') + '" alt="" /> ' : '') + $('<b/>').text(kv[0]).html()
            + ' <a href="#" title="删除" onclick="return delFile(this, event);">×</a></span> ';
    }
    td.innerHTML = html;
}

/** Takes a file out of its cell's value. */
function delFile(a, e) {
    if (e) e.stopPropagation();
    var span = a.parentNode, td = span.parentNode, file = span.getAttribute('file');
    var v = (td.getAttribute('val') || '').split('|').filter(function (x) { return x && x.split('#')[1] != file; });
    if (v.length) td.setAttribute('val', v.join('|')); else td.removeAttribute('val');
    showFiles(td);
    dirty = true;
    return false;
}

/* ---- the rows ---- */

function newRow() {
    return blankRow ? blankRow.cloneNode(true) : null;
}

/** Adds n (or the page's default number of) empty rows at the end. */
function addRows(n) {
    var tb = tbodyEl();
    if (!tb || !blankRow) return false;
    n = n || window.defaultRows || 1;
    for (var i = 0; i < n; i++) tb.appendChild(newRow());
    renumber();
    return false;
}

function selectedRows() {
    var rows = dataRows(), r = [];
    for (var i = 0; i < rows.length; i++) if (/\bsel\b/.test(rows[i].className)) r.push(rows[i]);
    return r;
}

/** A click on a row's number selects it (with Ctrl, adds to the selection). */
function selectRow(cell, e) {
    var tr = cell.parentNode, on = !/\bsel\b/.test(tr.className);
    if (!(e && (e.ctrlKey || e.shiftKey))) {
        var rows = selectedRows();
        for (var i = 0; i < rows.length; i++) rows[i].className = rows[i].className.replace(/\s*\bsel\b/g, '');
    }
    tr.className = tr.className.replace(/\s*\bsel\b/g, '') + (on ? ' sel' : '');
    tr.style.background = on ? '#dde8ff' : '';
    if (!on) tr.style.background = '';
}

function selectAllRows() {
    var rows = dataRows(), all = selectedRows().length < rows.length;
    for (var i = 0; i < rows.length; i++) {
        rows[i].className = rows[i].className.replace(/\s*\bsel\b/g, '') + (all ? ' sel' : '');
        rows[i].style.background = all ? '#dde8ff' : '';
    }
}

/** Inserts an empty row before the first selected row (or at the end). */
function insertRow() {
    var sel = selectedRows(), tb = tbodyEl();
    if (!tb || !blankRow) return false;
    if (sel.length) tb.insertBefore(newRow(), sel[0]); else tb.appendChild(newRow());
    renumber();
    return false;
}

function delRows() {
    var sel = selectedRows();
    if (!sel.length) { alert('请先点击行号选择要删除的行！'); return false; }
    for (var i = 0; i < sel.length; i++) sel[i].parentNode.removeChild(sel[i]);
    dirty = true;
    if (dataRows().length == 0) addRows(1);
    renumber();
    return false;
}

/* Cutting: in this plain form the selected rows are taken away, as by delRows (no clipboard to paste them). */
function cutRows() { return delRows(); }

/** Copies the values of the first selected row (or the first row) into the empty cells of the rows below it. */
function fillDown() {
    endEdit();
    var rows = dataRows(), sel = selectedRows(), src = sel.length ? sel[0] : rows[0], below = false;
    if (!src) return false;
    for (var i = 0; i < rows.length; i++) {
        if (rows[i] == src) { below = true; continue; }
        if (!below) continue;
        var cells = src.querySelectorAll('td[fid]');
        for (var j = 0; j < cells.length; j++) {
            var v = cells[j].getAttribute('val'), td = rows[i].querySelector('td[fid="' + cells[j].getAttribute('fid') + '"]');
            if (v && td && !td.getAttribute('disabled') && !td.getAttribute('val')) {
                td.setAttribute('val', v); td.innerHTML = cells[j].innerHTML; dirty = true;
            }
        }
    }
    return false;
}

/* ---- saving ---- */

/** The rows as rows.Save reads them: loaded records carry "ID"; rows left wholly empty are left out. */
function collectRows() {
    var rows = dataRows(), list = [];
    for (var i = 0; i < rows.length; i++) {
        var tr = rows[i], o = {}, any = false, rid = tr.getAttribute('rid');
        var cells = tr.querySelectorAll('td[fid]');
        for (var j = 0; j < cells.length; j++) {
            var td = cells[j];
            if (td.getAttribute('disabled') || td.getAttribute('dt') == '13') continue; // a variable (dt 13): the save fills it
            var v = td.getAttribute('val');
            if (v === null || v === '') o[td.getAttribute('fid')] = null;
            else { o[td.getAttribute('fid')] = v; if (!blankRow || !isDefault(td, v)) any = true; }
        }
        // fields carried by generated rows but not shown (var hidefids, attributes f<fid>)
        if (window.hidefids) for (var k = 0; k < hidefids.length; k++) {
            var hv = tr.getAttribute('f' + hidefids[k]);
            if (hv !== null) o[String(hidefids[k])] = hv;
        }
        if (rid) { o.ID = rid; any = true; }
        if (any) list.push(o);
    }
    return list;
}

/** Whether the cell's value is only the default value of the empty row. */
function isDefault(td, v) {
    var b = blankRow.querySelector('td[fid="' + td.getAttribute('fid') + '"]');
    return b != null && b.getAttribute('val') === v;
}

/** Checks the required columns (th[required]) of the rows to be saved. */
function checkRequired(list) {
    var ths = tbodyEl().querySelectorAll('th[required][fid]');
    for (var i = 0; i < list.length; i++)
        for (var j = 0; j < ths.length; j++) {
            var fid = ths[j].getAttribute('fid');
            if (!ths[j].getAttribute('disabled') && fid in list[i] && (list[i][fid] === null || list[i][fid] === '')) {
                alert('第' + (i + 1) + '行的“' + ths[j].textContent.replace(/\*$/, '') + '”不能为空！');
                return false;
            }
        }
    return true;
}

function argField() {
    var a = document.getElementsByName('__EVENTARGUMENT')[0];
    if (!a) {
        a = document.createElement('input');
        a.type = 'hidden'; a.name = a.id = '__EVENTARGUMENT';
        $f('form1').appendChild(a);
    }
    return a;
}

/** The save buttons: the rows into __EVENTARGUMENT, then the button posts (rows.Save). */
function toSave(btn) {
    if (saving) return false;
    endEdit();
    var list = collectRows();
    if (list.length == 0 && !window.editMode) { alert('请先填写要保存的数据！'); return false; }
    if (!checkRequired(list)) return false;
    argField().value = JSON.stringify(list);
    saving = true;
    return true;
}

/** The server's answer to saving: ok, the button's ID, a message, whether the saved records were cached for the table. */
function Saved(ok, id, msg, cache) {
    saving = false;
    if (!ok) { ShowMsgPop(msg || '未保存任何数据！'); return; }
    dirty = false;
    var tid = pageArg('tid');
    // a flow's record (edit.aspx?mode=flow) filled in: its flow is submitted in detail.aspx
    if (pageArg('mode') == 'flow') { location.href = 'detail.aspx?tid=' + enc(tid) + '&rid=' + enc(pageArg('rid')) + '&mode=flow'; return; }
    if (id == 'btnSave_Back') {
        if (history.length > 1 && document.referrer) history.go(-1);
        else location.href = 'table.aspx?tid=' + tid;
    }
    else if (id == 'btnSave_New') location.href = location.href.replace(/[?&]rid=\d+/, '');
    else {
        // the new rows are saved: emptied, so that saving again does not add them twice
        if (!window.editMode) clearNewRows();
        ShowMsgPop((msg ? msg + '<br />' : '') + '已保存！<a href="table.aspx?tid=' + enc(tid) + '">查看记录</a>');
    }
}

/** Empties the rows that are not loaded records (and the row that new rows are copied from). */
function clearNewRows() {
    var rows = [].slice.call(dataRows());
    if (blankRow) rows.push(blankRow);
    for (var i = 0; i < rows.length; i++) {
        if (rows[i].getAttribute('rid')) continue;
        var cs = rows[i].querySelectorAll('td[fid]');
        for (var j = 0; j < cs.length; j++) if (!cs[j].getAttribute('disabled')) { cs[j].removeAttribute('val'); cs[j].innerHTML = ''; }
    }
}

function showErr(msg) {
    saving = false;
    ShowMsgPop(msg, '错误');
}

function beforeLeave() {
    if (dirty && !saving) return '填写的数据尚未保存，确定要离开吗？';
}

/* ---- choosing records of another form (pop "ff"), import, scanning ---- */

function getRecords() { acCell = null; return ShowPop('ff_popup') || ShowPop('ff'); }

/** 更多记录… (more records asked for than the grid loads): the form's records, in this window. */
function toOpen(href) {
    location.href = href;
    return false;
}

/* A double-click on a cell with an input hint (rows.SetAutoComplete: "fid_source field_dbtype"): btnAdvac posts it to
   ShowAdvAc, which shows the pop "ff" with the source form's records (filtered by the values of the row's needfids, sent
   in condvals); the pop's OK puts the picked record's first column into the cell. */
var acCell = null;
function advac(tb, ti) {
    endEdit();
    acCell = tb.tagName == 'TD' ? tb : tb.parentNode;
    var tr = acCell.parentNode, vals = {}, need = (acCell.getAttribute('needfids') || '').split(',');
    for (var i = 0; i < need.length; i++) {
        var td = need[i] ? tr.querySelector('td[fid="' + need[i] + '"]') : null;
        if (td && td.getAttribute('val')) vals[need[i]] = td.getAttribute('val');
    }
    $f('condvals').value = JSON.stringify(vals);
    __doPostBack($f('btnAdvac').name, ti);
}

/** A click on a source record in the pop (the server's rows tr[rid] of #ff_values) picks it or lets it go. */
document.addEventListener('click', function (e) {
    var tr = e.target.closest ? e.target.closest('table.values tr[rid]') : null;
    if (!tr || e.target.tagName == 'A') return;
    var on = tr.getAttribute('picked') != '1';
    tr.setAttribute('picked', on ? '1' : '0');
    tr.style.background = on ? '#cde' : '';
});

/** The pop's OK: the picked source records become new rows (btnLoad -> LoadOrImport, "ttid:rids:colfids"). */
function selectValues() {
    var trs = document.querySelectorAll('table.values tr[picked="1"]'), rids = [];
    if (acCell && trs.length) {
        var td = trs[0].cells[0];
        setCell(acCell, td.getAttribute('value') || td.textContent);
        acCell = null;
        return HideDialog('ff_popup');
    }
    for (var i = 0; i < trs.length; i++) rids.push(trs[i].getAttribute('rid'));
    if (!rids.length) { alert('请先选择数据！'); return false; }
    var ths = tbodyEl().querySelectorAll('th[fid]'), fids = [];
    for (var j = 0; j < ths.length; j++) fids.push(ths[j].getAttribute('fid'));
    var dd = document.querySelector('select[id$=ddlTemplets]');
    argField().value = (dd ? dd.value : '') + ':' + rids.join(',') + ':' + fids.join(',');
    var b = document.querySelector('input[id$=btnLoad]');
    if (b) b.click();
    return false;
}

/** 选取 <form> (a generator's source, phGen): the records checked in its list (table.aspx?mode=select, whose selectRows
    hands back "ttid:rids") become new rows, as the pop's OK makes them (btnLoad -> LoadOrImport, "ttid:rids:colfids"). */
function tryOpen(url) {
    return openDialog(url, function (v) {
        var ths = tbodyEl().querySelectorAll('th[fid]'), fids = [];
        for (var j = 0; j < ths.length; j++) fids.push(ths[j].getAttribute('fid'));
        argField().value = v + ':' + fids.join(',');
        document.querySelector('input[id$=btnLoad]').click();
    });
}

/** The rows made by LoadOrImport came in with the panel: numbered again (the sheet's numbers are shown by the server). */
function appendSelected(maxOrderBy, sourceCount, errOrderBy) {
    HideDialog('ff_popup');
    initGrid();
    // the rows come in the hidden tbody1: they take the place of the grid's empty new rows
    var tb = tbodyEl(), rows = dataRows(), made = $f('tbody1') ? $f('tbody1').querySelectorAll('tr.dr') : [];
    if (made.length) {
        for (var i = 0; i < rows.length; i++)
            if (!rows[i].getAttribute('rid') && !rows[i].querySelector('td[val]')) rows[i].parentNode.removeChild(rows[i]);
        for (var j = 0; j < made.length; j++) tb.appendChild(made[j]);
    }
    renumber();
    dirty = true;
    if (errOrderBy > 0) ShowMsgPop('第' + errOrderBy + '行的数据有误，请检查！');
}

/** Import from a sheet: the file chosen in xlsToUpload goes to Temp (get.aspx?action=upload), then btnLoad -> LoadOrImport
    ("_max:file:colfids") reads its rows (at most 500) into tbody1, and appendSelected puts them in the grid. */
function importXlsFile(input) {
    if (!input.files.length) return;
    postFiles(input, '', function (files) {
        var ths = tbodyEl().querySelectorAll('th[fid]'), fids = [];
        for (var j = 0; j < ths.length; j++) fids.push(ths[j].getAttribute('fid'));
        argField().value = '_500:' + files[0] + ':' + fids.join(',');
        input.value = '';
        var b = document.querySelector('input[id$=btnLoad]');
        if (b) b.click();
    });
}

/* Generated rows (bybuild): nothing to ask here; saving them is the user's choice. */
function ignoreBuild(tid) { dirty = true; }

/* ---- scanning: 扫码设置 saves window.myscan (the fields' ids: scol the scan field, ncol2 the count, ncol3 the price,
   scol2 the factor, null where none is set; nofocus: 默认开启扫码 is off), which the page also starts with. 扫码 (shown on
   https or this machine) reads codes with the camera through ZXing (js/zxing-browser.min.js, npm @zxing/browser). ---- */

var scanCols = null, scanner = null, lastCode = '', lastCodeTime = 0;

/** The grid's column (cell index) of each of myscan's fields, -1 where the grid does not show it. */
function UpdateColIndex() {
    scanCols = null;
    if (!window.myscan || !tbodyEl()) return;
    var ths = tbodyEl().querySelectorAll('th[fid]');
    function col(fid) {
        for (var i = 0; i < ths.length; i++) if (fid != null && ths[i].getAttribute('fid') == String(fid)) return ths[i].cellIndex;
        return -1;
    }
    scanCols = { scan: col(myscan.scol), count: col(myscan.ncol2), price: col(myscan.ncol3), factor: col(myscan.scol2) };
}

/** After the settings (and at the start): scanning starts unless nofocus, where the camera can be had (https or this
    machine, as 扫码 is shown; 扫码 itself shows once the page is opened again after the first settings); none set stops it. */
function initScan() {
    if (!window.myscan) stopScan();
    else if (!myscan.nofocus && !scanner && window.isSecureContext) startScan();
}

/** 扫码: the camera's picture under the tools, each code it reads going into the grid (scanned); again stops it. */
function startScan() {
    if (!window.myscan) return ShowPop('scan_popup');
    if (scanner) return stopScan();
    if (!scanCols) UpdateColIndex();
    var box = $f('scanBox');
    if (!box) {
        box = document.createElement('div');
        box.id = 'scanBox';
        box.innerHTML = '<video id="scanVideo" style="width:320px;max-width:100%"></video>';
        $f('helper').parentNode.insertBefore(box, $f('helper').nextSibling);
    }
    box.style.display = '';
    scanner = true; // the camera opening
    new ZXingBrowser.BrowserMultiFormatReader().decodeFromVideoDevice(undefined, 'scanVideo', function (result) {
        if (result) scanned(result.getText());
    }).then(function (controls) {
        if (scanner) scanner = controls; else controls.stop();
    }, function (e) {
        stopScan();
        ShowMsgPop('无法打开摄像头：' + (e.message || e));
    });
    return false;
}

function stopScan() {
    if (scanner && scanner.stop) scanner.stop();
    scanner = null;
    var box = $f('scanBox');
    if (box) box.style.display = 'none';
    return false;
}

/** A code read (the same code held before the camera counts once): a row that has it already counts one more in the
    count column; otherwise it goes into the scan column of the first row whose scan cell is empty (a new row where none
    is), as typing it would, with count 1, factor 1 and the price of an earlier row of the code. */
function scanned(code) {
    var now = new Date().getTime(), held = code == lastCode && now - lastCodeTime < 3000;
    lastCode = code; lastCodeTime = now;
    var c = scanCols;
    if (held || !c || c.scan < 0) return;
    endEdit();
    var rows = dataRows(), tr = null, same = null;
    function fill(row, col, v) {
        if (col >= 0 && !row.cells[col].getAttribute('disabled')) setCell(row.cells[col], v);
    }
    for (var i = 0; i < rows.length; i++) {
        var v = rows[i].cells[c.scan].getAttribute('val');
        if (v == code) same = rows[i];
        else if (!v && !tr && !rows[i].getAttribute('rid')) tr = rows[i];
    }
    if (same && c.count >= 0) return fill(same, c.count, String((parseFloat(same.cells[c.count].getAttribute('val')) || 0) + 1));
    if (!tr) {
        addRows(1);
        rows = dataRows();
        tr = rows[rows.length - 1];
    }
    fill(tr, c.scan, code);
    fill(tr, c.count, '1');
    if (c.factor >= 0 && !tr.cells[c.factor].getAttribute('val')) fill(tr, c.factor, same ? same.cells[c.factor].getAttribute('val') || '1' : '1');
    if (c.price >= 0 && same && same.cells[c.price].getAttribute('val')) fill(tr, c.price, same.cells[c.price].getAttribute('val'));
}

/* Layouts of the page: the menu "layouts" is filled by the server; nothing more to show. */
function showLayouts() {
    var l = $f('layouts');
    if (l) l.style.display = l.style.display == 'block' ? '' : 'block';
    return false;
}

/* ---- start-up ---- */

function initGrid() {
    var tb = tbodyEl();
    if (!tb) return;
    tb.onclick = gridClick;
    if (!blankRow) {
        var first = tb.querySelector('tr.dr:not([rid])');
        if (first) { blankRow = first.cloneNode(true); blankRow.className = 'dr'; }
        if (!blankRow && (first = tb.querySelector('tr.dr'))) {
            blankRow = first.cloneNode(true);
            blankRow.removeAttribute('rid');
            var cs = blankRow.querySelectorAll('td[fid]');
            for (var i = 0; i < cs.length; i++) { cs[i].removeAttribute('val'); cs[i].innerHTML = ''; }
        }
    }
}

(function () {
    function start() {
        document.body.className = (document.body.className || '').replace(/\bwaiting\b/, '');
        initGrid();
        var x = $f('xlsToUpload');
        if (x) x.onchange = function () { importXlsFile(this); };
        var tb = tbodyEl();
        if (!tb) return;
        // the template row is followed by the loaded records: editing them, it goes; otherwise the default count
        var rows = dataRows();
        if (window.editMode && rows.length > 1 && !rows[0].getAttribute('rid')) rows[0].parentNode.removeChild(rows[0]);
        else if (!window.editMode && rows.length < (window.defaultRows || 1)) addRows((window.defaultRows || 1) - rows.length);
        renumber();
        if (window.myscan) {
            UpdateColIndex();
            initScan();
        }
    }
    if (document.readyState == 'loading') document.addEventListener('DOMContentLoaded', start);
    else start();
})();
