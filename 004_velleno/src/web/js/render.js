/* render.js: the script of render.aspx (missing from the first commit), in its plainest working form. The server puts a
   report or a record's detail into div#main as HTML, and a chart as div.echart whose attribute "data" holds the chart's
   data as JSON, which chart.js's drawECharts draws with ECharts (as search.js draws a chart). */
(function () {
    function start() {
        drawECharts(document);
    }
    if (document.readyState == 'loading') document.addEventListener('DOMContentLoaded', start);
    else start();
})();
