/* m_infoEdit.js: the script of the mobile bulletin page m_infoEdit.aspx (missing from the first commit), in its plainest
   working form: 发布 asks for the title first (SaveInfo refuses an empty one), and an error the server answers to the
   partial postback (the page's AsyncError) is shown. */

window.addEventListener('load', function () {
    var btn = $f('btnSubmit');
    if (btn) btn.onclick = function () {
        var title = $f('tbTitle');
        if (!title.value.replace(/\s/g, '')) { alert('必须输入标题！'); title.focus(); return false; }
        return true;
    };
    if (window.Sys && Sys.WebForms) Sys.WebForms.PageRequestManager.getInstance().add_endRequest(function (sender, e) {
        if (!e.get_error()) return;
        alert(e.get_error().message.replace(/^Sys\.WebForms\.PageRequestManagerServerErrorException: /, ''));
        e.set_errorHandled(true);
    });
});
