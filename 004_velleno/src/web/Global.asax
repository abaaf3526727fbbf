<%@ Application Language="C#" Inherits="ASP.global_asax" ClassName="site_global_asax" %>
<%-- The application class is compiled into bin/velleno.web.dll (src/ASP/Global.asax.cs); it keeps the name the page compiler gave it, so this file's own class takes another. --%>
