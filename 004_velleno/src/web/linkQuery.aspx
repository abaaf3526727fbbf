<%@ Page Language="C#" AutoEventWireup="true" Inherits="velleno.View" EnableViewStateMac="false" EnableEventValidation="false" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml" id="LinkQuery">
<head runat="server"><title></title></head>
<body>
</body></html>
