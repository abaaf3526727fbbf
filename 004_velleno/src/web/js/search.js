/* search.js: the script of the search page search.aspx (missing from the first commit), in its plainest working form:
   the search layout's conditions (the li of #searcher, one a placeholder) go to the server's Exec through btnDo's
   event argument, a JSON array of [value, second value] pairs in placeholder order ("_<filter>" runs a filter); the
   result (an iframe of the records' view page, a report, a chart drawn by chart.js's drawECharts) is shown; print and
   open-as links (导出 is comm.js's toExport). */

function initCtls() {
    initFind(true);
}

/** Searches: a condition's option button (btn) is its value. */
function doFind(btn) {
    var vals = [], lis = document.querySelectorAll('#searcher li');
    if (btn) {
        var sibs = btn.parentNode.querySelectorAll('button.sec');
        for (var j = 0; j < sibs.length; j++) sibs[j].className = sibs[j].className.replace(/ ?\bcur\b/, '');
        btn.className += ' cur';
    }
    for (var i = 0; i < lis.length; i++) {
        var li = lis[i], cur = li.querySelector('button.sec.cur'), els = li.querySelectorAll('input[type=text], select');
        if (cur) vals.push([cur.textContent || cur.innerText, '']);
        else if (li.querySelector('button.sec') || els.length) vals.push([els[0] ? els[0].value : '', els[1] ? els[1].value : '']);
    }
    __doPostBack('btnDo', JSON.stringify(vals));
    return false;
}

/** Whether every condition of the searcher (the changed element's list) has its value. */
function CondFull(el) {
    while (el && el.tagName != 'UL') el = el.parentNode;
    var els = el ? el.querySelectorAll('li') : [];
    for (var i = 0; i < els.length; i++) {
        var box = els[i].querySelector('input[type=text], select');
        if (box && !box.value) return false;
    }
    return true;
}

/** Shows the result: a report (made hidden), a chart (div.echart, drawn with ECharts by chart.js). */
function RenderResult() {
    var r = $f('result');
    if (!r) return;
    r.className = r.className.replace(/\bhide\b/, '');
    drawECharts(r);
}

/** The records' view in the result's frame grows with its content. */
function autoHeight(frame) {
    try { frame.style.height = frame.contentWindow.document.documentElement.scrollHeight + 'px'; } catch (e) { }
}

function toPrint() {
    self.print();
}

function showLink() {
    return ShowPop('link_popup');
}

/** Opens the found records in the table or detail page with a layout ('-': none chosen). */
function openAs(view, layout) {
    if (layout == '-') return;
    HideDialog('link_popup');
    toPopup(view + '.aspx?v=' + Math.random().toString(36).substring(2, 5) + '&layout=' + enc(layout));
}
