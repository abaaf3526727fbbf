/* datahome.js: the script of the search home dataHome.aspx (missing from the first commit), in its plainest working
   form: the tabs (search, shortcuts, favourites), deleting a shortcut through the hidden button btnDelSc, the folder
   the search is limited to (chosen in selectDir.aspx, posted to the link selectDir's server click as the event
   argument), the key box's Enter searching. */

/** Shows the area of a tab. */
function showTab(tab) {
    var tabs = { search: 'searchArea', tabShortcuts: 'shortcutsArea', tabFavs: 'favsArea' };
    for (var t in tabs) {
        var td = $f(t), area = $f(tabs[t]);
        if (td) td.className = t == tab ? 'curTab' : '';
        if (area) area.style.display = t == tab ? 'block' : 'none';
    }
}

/** Deletes a shortcut. */
function delSc(id) {
    if (confirm('确定要删除该快捷方式吗？')) __doPostBack($f('btnDelSc').name, id);
    return false;
}

/** Shows the choice of subfolders when the search is limited to a folder. */
function setSubOptions() {
    var d = $f('divSubDir');
    if (d) d.style.display = $f('cbDir').checked ? 'block' : 'none';
}

/** Chooses the folder to search in (selectDir.aspx, a dialog that hands its choice to dialogArguments.ChildValue). */
function selectDir() {
    var a = $f('selectDir'), target = a.href.match(/__doPostBack\('([^']*)'/)[1];
    openDialog('selectDir.aspx', function (id) {
        if (id == null) return;
        $f('cbDir').checked = true;
        setSubOptions();
        __doPostBack(target, id);
    });
    return false;
}

/** As the key word is typed, the field list keeps the fields it can be sought in: a number in a number field, a date
    (2024, 2024-3, 2024-03-05 10:00 ...) in a date field; each word of it (a date or a time of day; two for 介于) must fit. */
function kwKeyup() {
    var ddl = $f('ddlfs'), kw = $.trim($f('kw').value);
    if (!ddl) return;
    var words = kw ? kw.split(/\s+/) : [];
    function fits(type) {
        for (var i = 0; i < words.length; i++)
            if (type == 'Decimal' && isNaN(words[i]) || type == 'DateTime' && !/^(\d{4}[\d\-\/.:]*|\d{1,2}:[\d:]*)$/.test(words[i])) return false;
        return true;
    }
    for (var i = 1; i < ddl.options.length; i++) {
        var o = ddl.options[i], ok = fits(o.getAttribute('type'));
        o.disabled = !ok;
        o.style.display = ok ? '' : 'none';
    }
    if (ddl.selectedIndex > 0 && ddl.options[ddl.selectedIndex].disabled) ddl.selectedIndex = 0;
}

/** The lists are as wide as their chosen text, as the server sizes them (comm.js fitDdl); called at start-up and after
    the form list posts back, it keeps that when another field or mode is chosen. */
function InitDdl() {
    $('#ddlfs, #modes').off('change.fit').on('change.fit', fitDdl);
    if ($f('kw')) kwKeyup();
}

window.addEventListener('load', function () {
    var tabs = ['search', 'tabShortcuts', 'tabFavs'];
    for (var i = 0; i < tabs.length; i++) {
        var td = $f(tabs[i]);
        if (td) td.onclick = function () { showTab(this.id); };
    }
    showTab('search');
    setSubOptions();
    // a date field chosen (its option's type DateTime, its format fmt where it has one): the key box opens the picker
    $f('kw').onfocus = function () {
        var o = $f('ddlfs') && $f('ddlfs').options[$f('ddlfs').selectedIndex];
        if (o && o.getAttribute('type') == 'DateTime') WdatePicker({ el: this, dateFmt: o.getAttribute('fmt') || undefined });
    };
    $f('kw').onkeydown = function (e) {
        if (e.keyCode == 13) { $f('btnDo').click(); return false; }
    };
});
