/* tools.js: the script of the tools page tools.aspx (missing from the first commit), in its plainest working form.
   The server shows its results (the QR code made by BuildQrcode) with showContent; the page-address tool (tool=coder,
   geturl, gethtml) calls InitUrlQuery each time its choices are drawn. */

/** Shows HTML in a box over the page, with its title; width in pixels (optional). */
function showContent(html, title, modal, width) {
    ShowMsgPop(html, title);
    if (width) {
        var box = $f('msgPop');
        box.style.width = width + 'px';
        box.style.marginLeft = -(width / 2) + 'px';
    }
    return false;
}

/** The page-address tool: the address of the chosen page (and its chosen form and view) and its HTML link, kept up to
    date as the choices change; the list last chosen gives it: the page list its page, a shortcut view.aspx?shortcut=<id>
    (as the side bar opens it), a favourite its own address, the others the chosen form's. */
function InitUrlQuery() {
    var lists = document.querySelectorAll('#upQuery select');
    function build(list) {
        var id = list ? list.id : '', v = list ? list.value : '';
        if ((id == 'ddlPage' || id == 'ddlShortcut' || id == 'ddlFav') && v) return show(id == 'ddlShortcut' ? 'view.aspx?shortcut=' + enc(v) : v);
        var page = $f('ddlPage').value, type = $f('ddlTypes') ? $f('ddlTypes').value : '';
        var tidList = { Table: 'ddlBrowse', Detail: 'ddlBrowse', Chart: 'ddlBrowse', Report: 'ddlBrowse', Add: 'ddlAdd', Search: 'ddlSearch', Start: 'ddlStart', Scan: 'ddlScan' }[type];
        var lays = $f({ Table: 'laysTable', Detail: 'laysDetail', Chart: 'laysChart', Report: 'laysReport', Add: 'laysEdit' }[type]);
        $('#ddlTypes').siblings('select').each(function () { // the type shows only the lists its address reads
            this.style.display = this.id == tidList || this == lays || this.id == { ddlBrowse: 'ddlFilters', ddlScan: 'ddlScanFields' }[tidList] ? '' : 'none';
        });
        var url = page;
        if (tidList && $f(tidList) && $f(tidList).value) {
            var tid = $f(tidList).value;
            url = { Table: 'table.aspx', Detail: 'detail.aspx', Chart: 'chart.aspx', Report: 'report.aspx', Add: 'edit.aspx', Search: 'search.aspx', Start: 'edit.aspx', Scan: 'tools.aspx' }[type]
                + '?tid=' + enc(tid) + (type == 'Scan' ? '&tool=scan&field=' + enc($f('ddlScanFields').value) : '')
                + (type == 'Start' ? '&mode=flow' : ''); // edit.aspx starts the form's flow only in mode=flow
            if (tidList == 'ddlBrowse' && $f('ddlFilters') && $f('ddlFilters').value) url += '&filter=' + enc($f('ddlFilters').value);
            if (lays && lays.value) url += '&' + ({ Chart: 'chart', Report: 'report' }[type] || 'layout') + '=' + (lays.value == 'automatic' ? '' : enc(lays.value)); // the automatic table layout is layout=""
        }
        show(url);
    }
    function show(url) {
        if ($f('url')) $f('url').value = url;
        if ($f('html')) $f('html').value = '<a href="' + url + '">' + url + '</a>';
    }
    $('#ddlPage, #ddlShortcut, #ddlFav').each(function () { // none chosen at first, so that choosing the only one changes the list
        if (this.options.length && this.options[0].value) $(this).prepend('<option value="">-' + { ddlPage: '页面', ddlShortcut: '快捷方式', ddlFav: '收藏' }[this.id] + '-</option>').val('');
    });
    for (var i = 0; i < lists.length; i++) lists[i].onchange = (function (old) {
        return function (e) { build(this); if (old) return old.call(this, e); };
    })(lists[i].onchange);
    if ($f('btnOk')) $f('btnOk').onclick = function () {
        var target = (location.search.match(/[?&]target=([^&]*)/) || [])[1];
        var opener = window.opener || window.parent;
        if (target && opener && opener.document.getElementById(decodeURIComponent(target)))
            opener.document.getElementById(decodeURIComponent(target)).value = $f('url') ? $f('url').value : $f('html').value;
        if (window.opener) window.close();
    };
    build();
}
