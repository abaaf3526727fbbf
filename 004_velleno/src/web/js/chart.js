/* chart.js: the script of the chart page chart.aspx (missing from the first commit), in its plainest working form.
   The server's Build answers `chartData = {type, categories, series, name, serNames, isPercents, time};updateChart();`
   (ECharts' format: a series is a list of values, or of {v, link} where a category links to its records); this draws
   it with ECharts (js/echarts.min.js) in div#main. The settings (chart type, X field, grouping, statistics, sorting)
   post back through btnBuild, the chart management (save, save as, switch, default, rename, delete, sort, rules)
   through the box m's btnManageDo with "action_argument" as the event argument. */

var chartData = null;

/** The chart of div#main (called by the server's start-up script: var myChart = initChart(tid)). */
function initChart(tid) {
    return makeChart($f('main'));
}

/** An ECharts chart in the element (420px high unless it has a height); a click on a category opens its records. */
function makeChart(el) {
    if (!el.style.height) el.style.height = '420px';
    var c = echarts.init(el);
    window.addEventListener('resize', function () { c.resize(); });
    c.on('click', function (p) {
        var v = p.data;
        if (v && v.link) toPopup(v.link);   // the category's records
    });
    return c;
}

/** Draws chartData, as the chart type chosen in ddlType (or the one it came with). */
function updateChart() {
    if (!chartData || !window.myChart) return;
    myChart.hideLoading();
    var types = ['bar', 'line', 'pie', 'area'], ddl = $f('ddlType');
    drawChart(myChart, chartData, ddl ? types[parseInt(ddl.value, 10)] || chartData.type : chartData.type);
}

/** Draws the server's chart data d (chartData's form) in chart c as the type (bar, line, pie or area); search.aspx's
    and render.aspx's div.echart draw theirs with it too (drawECharts). */
function drawChart(c, d, type) {
    var series = [];
    for (var i = 0; i < d.series.length; i++) {
        var data = [];
        for (var j = 0; j < d.series[i].length; j++) {
            var v = d.series[i][j], o = typeof v == 'object' && v ? { value: parseFloat(v.v), link: v.link } : { value: parseFloat(v) };
            if (type == 'pie') o.name = d.categories[j];
            data.push(o);
        }
        var s = { name: d.serNames[i], type: type == 'area' ? 'line' : type, data: data };
        if (type == 'area') s.areaStyle = {};
        if (type == 'pie') {
            // several series: rings side by side
            var w = 100 / d.series.length;
            s.center = [(w * i + w / 2) + '%', '55%'];
            s.radius = Math.min(w * 0.8, 60) + '%';
            s.label = { formatter: '{b}: {c} ({d}%)' };
        }
        else s.label = { show: d.categories.length <= 20, position: 'top', formatter: d.isPercents && d.isPercents[i] ? '{c}%' : '{c}' };
        series.push(s);
    }
    var option = {
        title: { text: d.name, subtext: d.time, left: 'center' },
        tooltip: { trigger: type == 'pie' ? 'item' : 'axis' },
        legend: { data: d.serNames, top: 'bottom' },
        toolbox: { feature: { saveAsImage: {} } },
        series: series
    };
    if (type != 'pie') {
        option.xAxis = { type: 'category', data: d.categories, axisLabel: { interval: 0, rotate: d.categories.length > 8 ? 30 : 0 } };
        option.yAxis = { type: 'value' };
    }
    else option.legend.data = d.categories;
    c.setOption(option, true);
}

/** Draws each div.echart in the element (its attribute "data": the chart's data as JSON) as the type it came with. */
function drawECharts(area) {
    var divs = (area || document).querySelectorAll('div.echart');
    for (var i = 0; i < divs.length; i++) {
        var d = JSON.parse(divs[i].getAttribute('data') || 'null');
        if (d) drawChart(makeChart(divs[i]), d, d.type);
    }
}

/** An error message of the server. */
function showMsg(msg) {
    if (window.myChart) myChart.hideLoading();
    ShowMsgPop(msg);
}

/* ---- building (btnBuild's event argument: "first", "defaulted" or none) ---- */

function build(arg) {
    if (window.myChart) myChart.showLoading();
    sortedYs();
    __doPostBack('btnBuild', arg || '');
    return false;
}

/** The first chart, with the settings the page opened with. */
function FirstChart() {
    return build('first');
}

/** The chart set for the user (the page's settings are hidden). */
function getDefaulted() {
    return build('defaulted');
}

/** The order of the statistics fields (hidden field sorted: |field|field|), which the server keeps with the chart. */
function sortedYs() {
    var s = $f('sorted'), cbl = $f('cblYs');
    if (!s || !cbl) return;
    var cbs = cbl.getElementsByTagName('input'), v = '|';
    for (var i = 0; i < cbs.length; i++) v += (cbs[i].parentNode.getAttribute('v') || cbs[i].value) + '|';
    s.value = v;
}

/* ---- the settings ---- */

/** After the settings panel is drawn: the controls that the X field and statistics call for. */
function Init() {
    ddlXsChanged(false);
    StatModeChanged();
}

function show(id, visible) {
    var el = $f(id);
    if (el) el.style.display = visible ? '' : 'none';
}

/** The X field's type: grouping only for numbers and dates (window.types, written by the server). */
function ddlXsChanged(changed) {
    var x = $f('ddlXs'), t = window.types && x ? types[x.value] : null;
    show('ddlGroupby', !!t);
    if (!t && changed) $f('ddlGroupby').value = '0';
    SetGroup();
}

/** The grouping: values to split at (手动), the time span (自动, dates). */
function SetGroup() {
    var x = $f('ddlXs'), t = window.types && x ? types[x.value] : null, g = $f('ddlGroupby').value;
    show('ddlTimeSpan', !!t && g == '1' && t == 'DateTime');
    show('SepValues', !!t && g == '2');
}

/** Counting needs no statistics fields. */
function StatModeChanged() {
    var m = $f('ddlStatMode');
    show('cblYs', !m || m.value != '4');
}

/** Another chart type: the same data drawn again. */
function modeChanged() {
    updateChart();
}

/* ---- export and print ---- */

function chartImage() {
    return myChart.getDataURL({ type: 'png', pixelRatio: 2, backgroundColor: '#fff' });
}

function exportChart() {
    var a = document.createElement('a');
    a.href = chartImage();
    a.download = (chartData && chartData.name || document.title || 'chart') + '.png';
    document.body.appendChild(a);
    a.click();
    document.body.removeChild(a);
}

function printChart() {
    var w = window.open('', '_blank');
    w.document.write('<html><head><title>' + document.title + '</title></head><body><img src="' + chartImage() + '" style="max-width:100%" /></body></html>');
    w.document.close();
    w.onload = function () { w.print(); };
    setTimeout(function () { w.print(); }, 500);
}

/* ---- chart management (ManageCharts: "action_argument"); the box's rows (更名, default, 删除, the rules, the order) are
   comm.js's, posting through opera ---- */

var layoutSort = 'sort';

function opera(arg) {
    var btn = $f('m_btnManageDo');
    __doPostBack(btn ? btn.name : 'm$btnManageDo', arg);
    return false;
}

function manage(action, arg) {
    return opera(action + (arg != null ? '_' + arg : ''));
}

function showManage() {
    return manage('manage');
}

function toManage() {
    return showManage();
}

/** Saves the settings under the current chart's name. */
function toSave() {
    sortedYs();
    return manage('save');
}

/** Saves the settings as a new chart. */
function toSaveAs() {
    var name = prompt('图表名称：', chartData ? chartData.name : '');
    if (!name) return false;
    sortedYs();
    return manage('saveas', name);
}

/** Shows a saved chart (its name in Base64). */
function switchChart(id) {
    if (window.myChart) myChart.showLoading();
    return manage('switchChart', id);
}

function delChart(td) {
    if (!confirm('确定要删除该图表吗？')) return false;
    return manage('delete', layoutId(td));
}
