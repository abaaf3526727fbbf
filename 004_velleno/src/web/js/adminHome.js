/* adminHome.js: the script of the admin console adminHome.aspx (missing from the first commit), in its plainest working
   form: the system's statistics (the page method getStatis answers [users, forms and records, the site's size]) shown
   when the page opens and after registering (the server's answer calls PageMethods.getStatis(gotStats)); the tab
   that the server asks for (defTab, adminHome.aspx?tab=about); copying the machine code; checking for updates again
   (the hidden button btnTrigger). */

/** The answer of getStatis: [statistics (HTML), size]; empty when the user is no administrator. */
function gotStats(result) {
    if (!result) return;
    var a = JSON.parse(result);
    $('#statis').html(a[0]);
    $('#appSize').text(a[1]);
}

/** Copies the machine code to the clipboard. */
function copy_clip() {
    var tb = $('[id$=tbMachineCode]')[0];
    if (!tb) return false;
    tb.select();
    document.execCommand('copy');
    return false;
}

/** Checks for updates (again). */
function reTry() {
    var btn = $('[id$=btnTrigger]')[0];
    if (btn) btn.click();
    return false;
}

$(function () {
    if (window.defTab && window.actSelectTab) actSelectTab('tabs', defTab);
    PageMethods.getStatis(gotStats);
});
