/* topbar.js: the script of the top bar topbar.aspx (missing from the first commit), in its plainest working form:
   the bar's links load their pages in the main frame, the switcher shows or hides the side bar (the frameset lr of
   default.aspx) and keeps the choice in the user's profile (ajax.aspx?action=setProfile&key=LeftBarClosed). */

var openat; // the server's time when the bar was loaded (set by the page's start-up script)

/** Loads the page in the main frame. */
function load(url) {
    return toLoad(url);
}

/** Shows or hides the side bar. */
function leftright() {
    var lr = getTop().document.getElementById('lr');
    if (!lr) return;
    var closed = lr.getAttribute('cols').split(',')[0] != '0';
    lr.setAttribute('cols', closed ? '0,*' : '200,*');
    var sw = $f('switcher');
    if (sw) sw.className = closed ? 'f-menu' : 'f-menu showbar';
    getText('ajax.aspx?action=setProfile&key=LeftBarClosed&value=' + closed);
}

/** Called at start-up and after the form list posts back: the search's lists are as wide as their chosen text (comm.js
    fitDdl), also when another is chosen. */
function InitDdl() {
    $('#ddlts, #ddlfs').each(fitDdl).off('change.fit').on('change.fit', fitDdl);
}
