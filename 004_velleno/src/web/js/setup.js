/* setup.js: the script of the database setup page setup.aspx (missing from the first commit), in its plainest
   working form: the SQL Server settings take input only when SQL Server is chosen, the user name and password rows
   show for SQL Server authentication, a server picked from the found ones goes into the server box; once the settings are saved
   (the site restarts) the page goes on to the sign-in page. */

/** The SQL Server settings take input only when SQL Server is chosen. */
function setSqlArea() {
    var sql = $f('rbSqlServer').checked;
    $('#tbServer, #ddlServers, #ddlAuthmodes, #tbUserName, #tbPassword').prop('disabled', !sql);
    $('#lbFind').css('visibility', sql ? '' : 'hidden');
    setSqlNamePass();
}

/** The user name and password rows show for SQL Server authentication. */
function setSqlNamePass() {
    var show = $f('ddlAuthmodes').value == 'sqlserver';
    $('#trName, #trPass').css('display', show ? '' : 'none');
}

/** A server picked from the list goes into the server box. */
function setSqlServer(ddl) {
    if (ddl.value) $f('tbServer').value = ddl.value;
}

/** The settings are saved (the setup signs the user out) and the site restarts: once it answers, the page goes on to the sign-in page. */
function toRedirect() {
    $('#form1 > div').not('#loading2').hide();
    $('#loading2').show();
    whenRestarted(function () { location.href = 'login.aspx'; });
}

$(function () {
    if ($f('rbSqlServer')) setSqlArea();
});
