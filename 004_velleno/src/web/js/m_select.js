/* m_select.js: the script of the mobile page m_select.aspx (missing from the first commit), in its plainest working form:
   the forms (div.item[rid][folderid]) go into their folders' boxes (div.infolder[folder]), and a click on a form opens
   baseUrl (set by the page: edit.aspx?tid=, view.aspx?tid=, search.aspx?tid= ...) with its id. */

window.addEventListener('load', function () {
    var items = document.querySelectorAll('#main div.item[folderid]');
    for (var i = 0; i < items.length; i++) {
        var box = document.querySelector('#main div.infolder[folder="' + items[i].getAttribute('folderid') + '"]');
        if (box) box.appendChild(items[i]);
    }
});

document.addEventListener('click', function (e) {
    var item = e.target.closest ? e.target.closest('#main div.item[rid]') : null;
    if (item && window.baseUrl) location.href = baseUrl + item.getAttribute('rid');
});
