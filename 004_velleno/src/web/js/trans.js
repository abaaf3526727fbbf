/* trans.js: the script of the workflow page trans.aspx (missing from the first commit), in its plainest working form.
   The list's operations go to the server through the hidden button btnOpera as "command|parameter" (trans.ExeOpera). */

var tabIndex = 0; // 0 the flows I started, 1 pending tasks, 2 finished tasks (the server sets it on the first load)
var tabs = ['flows', 'pending', 'finished'];

function operaTran(id, cmd) {
    if (cmd == 'Delete' && !confirm('确定要删除该事务吗？')) return false;
    __doPostBack('btnOpera', cmd + '|' + id);
    return false;
}

function changeTab(tab) {
    for (var i = 0; i < tabs.length; i++) if (tabs[i] == tab) tabIndex = i;
    showTab();
    return operaTran(tab, 'ChangeTab');
}

/** Shows the list of the current tab (flows or tasks) and marks its tab. */
function showTab() {
    var flows = $f('_flows'), tasks = $f('_tasks');
    if (flows) flows.style.display = tabIndex == 0 ? '' : 'none';
    if (tasks) tasks.style.display = tabIndex == 0 ? 'none' : '';
    var links = document.querySelectorAll('.tabs > a');
    for (var i = 0; i < links.length; i++) links[i].className = i == tabIndex ? 'cur' : '';
}

/** The current step of each listed flow opens the flow's progress (its tasks). */
function initRows(selector) {
    var links = document.querySelectorAll(selector);
    for (var i = 0; i < links.length; i++)
        links[i].onclick = function () {
            var tr = this.parentNode;
            while (tr && tr.getAttribute && !tr.getAttribute('flowid')) tr = tr.parentNode;
            return tr && tr.getAttribute ? operaTran(tr.getAttribute('flowid'), 'ShowCurrent') : false;
        };
}

function InitFlows(inSearch) {
    showTab();
    initRows('#_flows tr.dr td.hide2 a');
}

function InitTasks(inSearch) {
    showTab();
    initRows('#_tasks tr.dr a.sta');
}

/** A task in the progress box: its details, from which it can be transferred. */
function showTask(taskid) {
    return operaTran(taskid, 'ShowTask');
}

/** Marks the form type the list is filtered by (0: all types). */
function setTypeBtn(tid) {
    window.curType = tid;
}

function toAddFlow() {
    location.href = 'select.aspx?action=addFlow';
    return false;
}

function toFind() {
    return ShowPop(tabIndex == 0 ? 'findFlows_popup' : 'findTasks_popup');
}

function editPlan(id) {
    return operaTran(id, 'EditPlan');
}

function delPlan(id) {
    if (!confirm('确定要删除该计划吗？')) return false;
    return operaTran(id, 'DelPlan');
}

window.addEventListener('load', showTab);
