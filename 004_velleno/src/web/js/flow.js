/* flow.js: the script of the flow page flow.aspx (missing from the first commit), in its plainest working form: a
   list designer. The server draws the flow's steps as div.node in #designer (attribute obj: the step as JSON, without
   its paths; its paths as <a nextid condition="action|logic|filter name"> in div.nexts; start and end first and last);
   in design mode (the save button shown) a step is added before the end (the paths that led to the end lead to it),
   and a click on a step renames it, sets its handlers (users, roles) or deletes it (its paths pass on to its next
   steps), or sets its powers (returning, transferring) or its time limit and automatic handling, or its notices. beforeSave writes the steps with their paths into the hidden field nodeObjs, which Save reads. */

var newNodeId = 0;

function nodeObj(el) {
    var o = el.getAttribute('obj') ? JSON.parse(el.getAttribute('obj')) : {};
    if (!o.ID) o.ID = el.id;
    if (o.Type == null) o.Type = /\bstart\b/.test(el.className) ? 0 : /\bend\b/.test(el.className) ? 2 : 1;
    if (!o.Name) o.Name = (el.querySelector('.text') || el).textContent;
    // the end takes no task: its handlers are everyone (AllMembers), as Save asks every step for some
    if (!o.Executor) o.Executor = { ExecutorMode: o.Type == 2 ? 4 : 1 };
    return o;
}

function setObj(el, o) {
    el.setAttribute('obj', JSON.stringify(o));
    el.querySelector('.text').textContent = o.Name;
    el.title = '处理者：' + [].concat(o.Executor.Users || [], o.Executor.Roles || []).join('，');
}

function nodesEl() {
    return document.querySelectorAll('#designer div.node');
}

/** The paths of the steps that lead to id lead to the ids instead (none: they are dropped). */
function relink(id, ids) {
    var as = document.querySelectorAll('#designer a[nextid="' + id + '"]');
    for (var i = 0; i < as.length; i++) {
        var nexts = as[i].parentNode;
        for (var j = 0; j < ids.length; j++)
            if (!nexts.querySelector('a[nextid="' + ids[j] + '"]')) nexts.insertAdjacentHTML('beforeend', '<a nextid="' + ids[j] + '"></a>');
        nexts.removeChild(as[i]);
    }
}

/** Adds a step before the end. */
function addNode() {
    var name = prompt('步骤名称：', '');
    if (!name) return false;
    var end = $f('end'), id = 'n' + new Date().getTime().toString(36) + (newNodeId++);
    if (!document.querySelector('#designer a[nextid]')) {
        // a new flow: start leads to the end, to be taken over by the step
        $f('start').querySelector('.nexts').innerHTML = '<a nextid="' + end.id + '"></a>';
    }
    relink(end.id, [id]);
    var div = document.createElement('div');
    div.className = 'node';
    div.id = id;
    div.innerHTML = '<div class="text"></div><div class="nexts"><a nextid="' + end.id + '"></a></div>';
    end.parentNode.insertBefore(div, end);
    setObj(div, { ID: id, Name: name, Type: 1, TaskType: 1, Executor: { ExecutorMode: 1 } });
    setHandlers(div);
    return false;
}

/** The step's handlers: users and roles, separated by commas. */
function setHandlers(el) {
    var o = nodeObj(el), ex = o.Executor;
    var users = prompt('“' + o.Name + '”的处理用户（逗号分隔）：', (ex.Users || []).join(','));
    if (users == null) return;
    var roles = prompt('“' + o.Name + '”的处理角色（逗号分隔）：', (ex.Roles || []).join(','));
    if (roles == null) return;
    ex.Users = users.split(/[,，;；\s]+/).filter(function (s) { return s; });
    ex.Roles = roles.split(/[,，;；\s]+/).filter(function (s) { return s; });
    ex.ExecutorMode = 1;
    setObj(el, o);
}

/** The step's powers that the flow model holds beside its handlers: returning and transferring its task. */
function setPower(el) {
    var o = nodeObj(el);
    o.Power = o.Power || {};
    o.Power.AllowBack = confirm('“' + o.Name + '”的处理者可以退回吗？（确定：可以，取消：不可以）');
    o.Power.AllowTransfer = confirm('“' + o.Name + '”的处理者可以转交吗？（确定：可以，取消：不可以）');
    setObj(el, o);
}

/** The step's time limit (minutes after its task arrives; empty: none) and its automatic handling when the limit
    passes (AutoProcess by time: pass, or complete for a step that is not an approval), which the timer does. */
function setAuto(el) {
    var o = nodeObj(el), tl = o.TimeLimit || {};
    var min = prompt('“' + o.Name + '”的处理时限（分钟，空为不限）：', tl.TimeLimitMode == 2 && tl.TimeUnit == 4 ? tl.Number : '');
    if (min == null) return;
    if (!/^\d+$/.test(min)) {
        tl.TimeLimitMode = 0;
        delete o.AutoProcess;
    } else {
        tl.TimeLimitMode = 2;
        tl.Number = +min;
        tl.TimeUnit = 4;
        o.AutoProcess = confirm('超过时限仍未处理时，自动' + (o.TaskType == 1 ? '通过' : '完成') + '吗？')
            ? { Mode: 0, Action: o.TaskType == 1 ? 1 : 0 } : null;
    }
    o.TimeLimit = tl;
    setObj(el, o);
}

/** The step's notices (the model's Notify): their ways, and whom they tell when the step's task starts, when it is
    done, before its time limit ends (so many days before) and when the limit has passed; names by their bits. */
function setNotify(el) {
    var o = nodeObj(el), n = o.Notify || { BeforeTimeUnit: 1 }, targets = ['发起者', '移交方', '处理者', '参与者'];
    var asks = [['NotifyWays', '的通知方式', ['消息', '邮件', '短信', '微信', '飞书']], ['OnStart', '开始时通知', targets],
        ['OnComplete', '完成时通知', targets], ['OnBefore', '到期前通知', targets], ['OnTimeout', '超时时通知', targets]];
    for (var i = 0; i < asks.length; i++) {
        var key = asks[i][0], names = asks[i][2];
        var s = prompt('“' + o.Name + '”' + asks[i][1] + '（' + names.join('，') + '；逗号分隔，空为无）：',
            names.filter(function (x, j) { return n[key] & 1 << j; }).join(','));
        if (s == null) return;
        n[key] = 0;
        s.split(/[,，;；\s]+/).forEach(function (x) { if (names.indexOf(x) >= 0) n[key] |= 1 << names.indexOf(x); });
    }
    if (n.OnBefore) {
        var days = prompt('到期前几天通知：', n.BeforeNumber || 1);
        if (days == null) return;
        n.BeforeNumber = +days || 1;
        n.BeforeTimeUnit = 1;
    }
    o.Notify = n;
    setObj(el, o);
}

function clickNode(el) {
    var o = nodeObj(el);
    if (o.Type == 2) return;
    var act = prompt('“' + o.Name + '”：1 重命名，2 设置处理者' + (o.Type == 1 ? '，3 删除，4 处理权限（退回、转交），5 时限与自动处理，6 通知' : '，6 通知'), '2');
    if (act == '1') {
        var name = prompt('步骤名称：', o.Name);
        if (name) { o.Name = name; setObj(el, o); }
    } else if (act == '2') setHandlers(el);
    else if (act == '4' && o.Type == 1) setPower(el);
    else if (act == '5' && o.Type == 1) setAuto(el);
    else if (act == '6') setNotify(el);
    else if (act == '3' && o.Type == 1 && confirm('确定要删除步骤“' + o.Name + '”吗？')) {
        var ids = [], as = el.querySelectorAll('a[nextid]');
        for (var i = 0; i < as.length; i++) ids.push(as[i].getAttribute('nextid'));
        relink(el.id, ids);
        el.parentNode.removeChild(el);
    }
}

/** The steps with their paths into nodeObjs; each must have handlers. */
function beforeSave() {
    var list = [], els = nodesEl();
    for (var i = 0; i < els.length; i++) {
        var o = nodeObj(els[i]), as = els[i].querySelectorAll('.nexts a[nextid]'), ex = o.Executor;
        if (o.Type != 2 && ex.ExecutorMode == 1 && !(ex.Users && ex.Users.length) && !(ex.Roles && ex.Roles.length) && !(ex.Units && ex.Units.length) && !ex.UserField) {
            alert('请设置“' + o.Name + '”的处理者（点击该步骤）！');
            return false;
        }
        o.Nexts = [];
        for (var j = 0; j < as.length; j++) {
            var next = { NextID: as[j].getAttribute('nextid') }, c = as[j].getAttribute('condition');
            if (c) {
                c = c.split('|');
                next.FlowCondition = { ProcessAction: +c[0], CombineLogic: +c[1], Filter: c[2] ? { Name: c[2] } : null };
            }
            o.Nexts.push(next);
        }
        if (o.Type != 2 && !o.Nexts.length) { alert('“' + o.Name + '”没有下一步骤！'); return false; }
        list.push(o);
    }
    $f('nodeObjs').value = JSON.stringify(list);
    return true;
}

/** Called by the server after the flow is saved. */
function saved() {
    ShowMsgPop('流程已保存！');
}

(function () {
    function init() {
        var els = nodesEl();
        for (var i = 0; i < els.length; i++) if (els[i].getAttribute('obj')) setObj(els[i], nodeObj(els[i]));
        if (!$f('btnSave')) return; // the flow's progress: nothing to design
        $f('designer').onclick = function (e) {
            var el = e.target;
            while (el && !(el.className && /\bnode\b/.test(el.className))) el = el.parentNode;
            if (el) clickNode(el);
        };
        $f('designer').insertAdjacentHTML('afterend', '<div><a href="#" id="addNode" onclick="return addNode();">添加步骤</a></div>');
    }
    if (window.addEventListener) window.addEventListener('load', init);
})();
