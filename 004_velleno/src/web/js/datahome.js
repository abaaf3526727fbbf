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

/** Enter in the key box searches. */
function kwKeyup(e) { }

/* Called at start-up and after the form list posts back: the server sizes the lists; nothing more to set up. */
function InitDdl() { }

window.addEventListener('load', function () {
    var tabs = ['search', 'tabShortcuts', 'tabFavs'];
    for (var i = 0; i < tabs.length; i++) {
        var td = $f(tabs[i]);
        if (td) td.onclick = function () { showTab(this.id); };
    }
    showTab('search');
    setSubOptions();
    $f('kw').onkeydown = function (e) {
        if (e.keyCode == 13) { $f('btnDo').click(); return false; }
    };
});
