<%@ Control Language="C#" AutoEventWireup="true" CodeFile="pop.ascx.cs" Inherits="usercontrols_pop" %>

<link href="css/jquery.impromptu.css" rel="stylesheet" type="text/css" />

<script type="text/javascript" src="js/jquery.js"></script>

<script type="text/javascript" src="js/jquery.impromptu.js"></script>

<!--[if !IE]>-->

<style type="text/css">
	html {overflow-y:scroll;}
	body {position:relative}
</style>

<!--<![endif]-->

<script type="text/javascript">
    $(function ($) {
        document.onclick = function (e) {
            var t = e || window.event;
            var s = $.trim($(t.target).text().toUpperCase()) == "X";
            if (t.target.id != "imgMinus" && s) {
                t.target.id = "imgMinus";
            }
            if (t.target.id == "imgMinus" || s) {
                if ($(t.target).is("button")) {
                    t.stopPropagation();
                }
                else {
                    MarkOut();
                    return false;
                }
            }
        }
        setTimeout(function () { if ($("[title]").length > 0) { $("[title]").attr("title", function (index, oldAttribute) { return oldAttribute.replace(/†/g, "<br />"); }); } }, 20);
    })
</script>
