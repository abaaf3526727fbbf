/* cart.js: the script of the shopping cart page cart.aspx (missing from the first commit), in its plainest working
   form. The server calls CartRendered each time the cart's list is drawn: a good's overview (the hidden block that
   GvRowBound puts beside its thumbnail) shows in the box #ov while the mouse is over the good's cells. */

function CartRendered() {
    $('#gvCart td.ov').hover(function () {
        var html = $(this).closest('tr').find('td.ov div.hide').html();
        if (html) $('#ov').html(html).show();
    }, function () {
        $('#ov').hide();
    });
}
