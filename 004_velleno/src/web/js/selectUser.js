/* selectUser.js: the script of the user (or unit: ?type=Unit) choosing page selectUser.aspx (missing from the first
   commit), in its plainest working form: a click on a node of the tree chooses it (without the tree's postback), the
   OK button puts the choice into the opener's box srcTb (?tb=, added to the names already there) and closes. */

var srcTb, selectType; // set by the page's start-up script
var chosen = null;

document.addEventListener('click', function (e) {
    var a = e.target;
    while (a && a.tagName != 'A') a = a.parentNode;
    if (!a || !/__doPostBack\('tv'/.test(a.href)) return;
    e.preventDefault();
    e.stopPropagation();
    // a user is a leaf of the tree; in the unit mode any unit
    var leaf = !document.querySelector('a[id^="' + a.id.replace(/_txt$/, '_') + '"][id$="_txt"]:not([id="' + a.id + '"])');
    if (selectType != 'Unit' && !leaf) return;
    if (chosen) chosen.style.background = '';
    chosen = a;
    a.style.background = '#BBBBBB';
}, true);

/** Puts the chosen name into the opener's box and closes. */
function selectOk() {
    if (!chosen) { alert(selectType == 'Unit' ? '请选择一个机构！' : '请选择一个用户！'); return; }
    var name = chosen.textContent;
    var tb = window.opener && srcTb ? window.opener.document.getElementById(srcTb) : null;
    if (tb) tb.value = tb.value ? tb.value.replace(/[,，\s]+$/, '') + ',' + name : name;
    else if (window.dialogArguments) window.dialogArguments.ChildValue = name;
    window.close();
}
