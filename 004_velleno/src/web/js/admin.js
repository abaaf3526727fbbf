/* admin.js: the script of the system settings page admin.aspx, in its plainest working form: 工作日设置's 删除 of an
   adjustment row (<tr subject="base64">), posted to the box's hidden button btnDelAdjust (DelAdjust). */

function delAdjust() {
    var tr = $(window.event.target).closest('tr')[0];
    __doPostBack($('[id$=btnDelAdjust]')[0].name, tr.getAttribute('subject'));
    return false;
}
