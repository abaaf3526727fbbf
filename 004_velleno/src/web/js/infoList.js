/* infoList.js: the script of the information centre infoList.aspx (missing from the first commit), in its plainest
   working form: the list is read again through the hidden button btnFilter (BindList) with the hidden field filter
   ("Category:x", "Tag:x", "Own", "My", "Comment", "Search", "FastSearch", "Today", ...) and curPageIndex; the search box
   (pop s), the quick search box tbKey, the categories' tree (ulInfoTree's treedata) and the tags. */

var cat = ''; // the category listed (set by the server after each list)

function listAgain(arg) {
    __doPostBack('btnFilter', arg || '');
    return false;
}

/** Lists the bulletins of a kind (the links; 'Search' is the search box's button, 'Private' the private records). */
function doFilter(type) {
    if (type == 'Private') type = 'My';
    $f('filter').value = type;
    HideDialog('s_popup');
    return listAgain();
}

function showCategory(c) {
    return doFilter('Category:' + c);
}

function showInfos(c) {
    return showCategory(c);
}

function toPage(i) {
    $f('curPageIndex').value = i;
    return listAgain('Page');
}

function tagsDdlChanged(sel) {
    if (sel.value) doFilter('Tag:' + sel.value);
}

/** The search box, limited to the category listed. */
function toSearch() {
    var key = $f('tbKey'), kw = $f('s_tbKeyword');
    if (key && kw && key.value && !kw.value) kw.value = key.value;
    var ddl = $f('s_ddlCats');
    if (ddl && cat) { ddl.value = cat; $f('s_rblType_1').checked = true; }
    return ShowPop('s_popup');
}

function PreDel() {
    return confirm('确定要删除吗？');
}

/** After each list: the tags and authors of the items become links (called by the server's start-up script). */
function ListUpdated() {
    var links = document.querySelectorAll('#listArea .tag a, #listArea .author a[rel]');
    for (var i = 0; i < links.length; i++) {
        links[i].href = '#';
        links[i].onclick = function () {
            var rel = this.getAttribute('rel');
            return doFilter(rel ? 'Own:' + rel : 'Tag:' + (this.textContent || this.innerText));
        };
    }
}

/* The categories' tree (zTree, js/jquery.ztree.js: a node runs its click script), the tag list and the quick search box, once. */
(function () {
    function init() {
        var tree = $f('ulInfoTree');
        if (tree) $.fn.zTree.init($(tree), {}, JSON.parse(tree.getAttribute('treedata') || '[]'));
        var tags = document.querySelectorAll('#ulTags li');
        for (var i = 0; i < tags.length; i++) {
            tags[i].style.cursor = 'pointer';
            tags[i].onclick = function () { return doFilter('Tag:' + (this.textContent || this.innerText)); };
        }
        var key = $f('tbKey');
        if (key) key.onkeydown = function (e) {
            if ((e || window.event).keyCode != 13) return true;
            if (key.value.replace(/\s/g, '')) doFilter('FastSearch');
            return false;
        };
    }
    if (window.addEventListener) window.addEventListener('load', init);
})();
