/* advSearch.js: the script of the advanced search page advSearch.aspx (missing from the first commit), in its plainest
   working form. The conditions Cond1..Cond8 are built by the server (BuildFilter reads cb<i>, dplFileds<i>, dplOper<i>,
   tb1_<i>, tb2_<i>, tb3_<i>, d_<i>, dplYN<i>); addCond shows and ticks the next one. Saving: as a filter (the box
   filterAttr, whose OK is the server's SaveFilter; toSaveFilter opens it where the page sets or edits a filter), as a
   shortcut (ibSavesc with the name in __EVENTARGUMENT) and as a search layout (the box addl; its OK reads the layout's
   placeholder conditions, the ticked ones, from __EVENTARGUMENT). The layouts' list through btnOpera
   ("operation_argument", names in Base64). */

/** Shows and ticks the next hidden condition. */
function addCond() {
    for (var i = 2; i <= 8; i++) {
        var li = $f('Cond' + i);
        if (li && (li.style.display == 'none' || /\bhide\b/.test(li.className))) {
            li.className = li.className.replace(/\bhide\b/, '');
            li.style.display = '';
            $f('cb' + i).checked = true;
            return false;
        }
    }
    alert('最多只能设置8个条件！');
    return false;
}

/** Called at each start: typing a condition's value ticks the condition, as choosing its field or operator does; each
    condition shows the inputs its field and operator take. */
function setAutoCheck() {
    for (var i = 1; i <= 8; i++) {
        var els = ['tb1_' + i, 'tb2_' + i, 'tb3_' + i, 'd_' + i, 'dplYN' + i];
        for (var j = 0; j < els.length; j++) if ($f(els[j])) $f(els[j]).onchange = $f(els[j]).oninput = function () { tick(this); };
    }
    InitFilter();
}

/** After a filter is loaded: each condition shows the inputs of its field and operator. */
function InitFilter() {
    for (var i = 1; i <= 8; i++) if ($f('dplOper' + i)) setInputs(i);
}

/** The inputs of condition i: 是/否 for a yes/no field, the second value for 介于, the time unit (and how many) for
    在上… ~ 在之后…, which the server reads by the operator (BuildFilter). */
function setInputs(i) {
    var f = $f('dplFileds' + i), op = $f('dplOper' + i).value, o = f.options[f.selectedIndex];
    var part = /^(Previous|Current|Next|Last|Future|Before|After)$/.test(op), yn = !part && o && o.getAttribute('dbType') == 'Boolean';
    showInput('dplYN' + i, yn);
    showInput('tb1_' + i, !part && !yn);
    showInput('span' + i, !part && !yn && op == '介于');
    showInput('tb3_' + i, /^(Last|Future|Before|After)$/.test(op));
    showInput('d_' + i, part);
}

function showInput(id, on) {
    var el = $f(id);
    el.className = el.className.replace(/\s*\bhide\b/, '') + (on ? '' : ' hide');
    el.style.display = on ? '' : 'none';
}

function FiledsChged(ddl) { tick(ddl); setInputs(/(\d+)$/.exec(ddl.id)[1]); }
function symChged(ddl) { tick(ddl); setInputs(/(\d+)$/.exec(ddl.id)[1]); }

/** A condition whose field, operator or value is chosen is ticked. */
function tick(ddl) {
    var m = /(\d+)$/.exec(ddl.id);
    if (m && $f('cb' + m[1])) $f('cb' + m[1]).checked = true;
}

/** Asks for a text and hands it on. */
function toPrompt(msg, callback) {
    var v = prompt(msg, '');
    if (v) callback(v);
    return false;
}

/** Saves the conditions as a shortcut of the given name. */
function toSavesc(name) {
    __doPostBack($f('ibSavesc').name, name);
}

/** Saves the conditions as a filter: its name and visibility in the box filterAttr. */
function toSaveFilter() {
    ShowPop('filterAttr_popup');
    $f('filterAttr_tbFilterName').focus();
    return false;
}

/** Saves the conditions as a search layout; the ticked conditions are the ones its users fill in. */
function saveAsLayout() {
    var idx = [];
    for (var i = 1; i <= 8; i++) if ($f('cb' + i) && $f('cb' + i).checked) idx.push(i - 1);
    if (!idx.length) { alert('请先设置条件！'); return false; }
    $f('__EVENTARGUMENT').value = idx.join(',');
    return ShowPop('addl_popup');
}

/** The search layouts' menu (the panel "layouts"). */
function showLayouts() {
    var m = $f('layouts');
    if (m) m.style.display = m.style.display == 'block' ? 'none' : 'block';
    return false;
}

/** A temporary condition was kept in the session: back to the page that asked for it. */
function filterSetted(sessionName) {
    try { if (window.opener && window.opener.filterSetted) window.opener.filterSetted(sessionName); } catch (e) { }
    if (window.opener) window.close();
    else history.back();
}

/** 另存 of a filter being edited (mode=editFilter): the filter is saved as a new one under the name typed (the box's
    OK, SaveFilter, with the argument "_"). */
function saveAs() {
    __doPostBack($f('filterAttr_btnOK').name, '_');
    return false;
}

function CancelFilter() {
    if (window.opener) window.close();
    else history.back();
}

/* ---- the search layouts' list (版式管理) ---- */

function opera(arg) {
    __doPostBack($f('btnOpera').name, arg);
    return false;
}

function manageLayout() { return opera('manage_'); }
