/* Stand-in for My97 DatePicker's WdatePicker.js (outside code that no registry serves), which the pages load as
   js/datepicker/WdatePicker.js: velleno.web.csproj copies this file there at build. Only the call the pages make,
   WdatePicker({el, dateFmt, onpicked}), on a date box's focus or click: the browser's own picker opens (a date, a month,
   a date and time or a time, as the format holds days, months, hours); the date picked goes into the box as its text in
   the format (dateFmt, as My97's: yyyy MM M dd d HH H hh h mm m ss s; yyyy-MM-dd by default), a change of the box as
   typing makes, and onpicked runs with the box as this. A format of the year only is typed. Without el the picker takes
   the box it was called from, as My97's does. */
function WdatePicker(o) {
    var el = o.el || window.event && window.event.target, p = el.nextSibling, f = o.dateFmt || 'yyyy-MM-dd',
        time = /[Hhm]/.test(f), type = time ? (/[Md]/.test(f) ? 'datetime-local' : 'time') : /d/.test(f) ? 'date' : /M/.test(f) ? 'month' : '';
    if (!type) return;
    if (!p || p.className != 'datePicker') {
        p = document.createElement('input');
        p.className = 'datePicker';
        p.style.cssText = 'position:absolute;opacity:0;width:0;height:0;border:0;padding:0';
        el.parentNode.insertBefore(p, el.nextSibling);
    }
    // the box's date (its numbers in the format's order) as the picker's value
    var v = { y: new Date().getFullYear(), M: 1, d: 1, H: 0, m: 0, s: 0 }, nums = el.value.match(/\d+/g) || [];
    (f.match(/y+|M+|d+|H+|h+|m+|s+/g) || []).forEach(function (t, i) { if (nums[i]) v[t.charAt(0).replace('h', 'H')] = +nums[i]; });
    function two(n) { return (n < 10 ? '0' : '') + n; }
    var day = v.y + '-' + two(v.M) + '-' + two(v.d), hm = two(v.H) + ':' + two(v.m);
    p.type = type;
    p.value = nums.length ? { date: day, month: day.substring(0, 7), 'datetime-local': day + 'T' + hm, time: hm }[type] : '';
    p.onchange = function () {
        var n = p.value.match(/\d+/g) || [], c = type == 'time' ? { H: n[0], m: n[1] } : { y: n[0], M: n[1], d: n[2], H: n[3], m: n[4] };
        el.value = f.replace(/yyyy|MM?|dd?|HH?|hh?|mm?|ss?/g, function (t) {
            var k = t.charAt(0), x = +(c[k == 'h' ? 'H' : k] || 0);
            if (k == 'h') x = x % 12 || 12;
            return k == 'y' ? c.y : t.length == 2 ? two(x) : x;
        });
        el.dispatchEvent(new Event('change'));
        if (o.onpicked) o.onpicked.call(el);
    };
    try { p.showPicker(); } catch (e) { }
}
