/* select.js: the script of select.aspx (choosing a form to add to, search, view or start a flow on; missing from the
   first commit), in its plainest working form. The server lists the forms as div.item[rid][folderid] and, per folder,
   an empty div.infolder[folder]; the forms of a folder go into its container, a click on a form opens baseUrl + its
   id (baseUrl is set by the server), and the box #ac (shown for many forms) filters them by name. */

(function () {
    function init() {
        var items = document.querySelectorAll('#main div.item');
        for (var i = 0; i < items.length; i++) {
            var box = document.querySelector('#main div.infolder[folder="' + items[i].getAttribute('folderid') + '"]');
            if (box) box.appendChild(items[i]);
            items[i].style.cursor = 'pointer';
            items[i].onclick = function () {
                location.href = baseUrl + this.getAttribute('rid');
            };
        }
        var ac = $f('ac');
        if (ac) ac.onkeyup = function () {
            for (var i = 0; i < items.length; i++)
                items[i].style.display = items[i].textContent.indexOf(ac.value) < 0 ? 'none' : '';
        };
    }
    if (window.addEventListener) window.addEventListener('load', init);
})();
