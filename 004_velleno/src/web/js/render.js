/* render.js: the script of render.aspx (missing from the first commit), in its plainest working form. The server puts a
   report or a record's detail into div#main as HTML, and a chart as div.echart whose attribute "data" holds the chart's
   data as JSON: without a chart library in the site, that data is shown as text (as search.js shows a chart's data). */
(function () {
    function start() {
        var charts = document.querySelectorAll('div.echart');
        for (var i = 0; i < charts.length; i++) {
            var data = JSON.parse(charts[i].getAttribute('data') || 'null');
            charts[i].innerHTML = '<pre>' + JSON.stringify(data, null, 1).replace(/</g, '&lt;') + '</pre>';
        }
    }
    if (document.readyState == 'loading') document.addEventListener('DOMContentLoaded', start);
    else start();
})();
