<%@ Control Language="C#" AutoEventWireup="true" CodeFile="pop.ascx.cs" Inherits="ASP.usercontrols_pop" %>

<link href="../css/pop.css" rel="stylesheet" type="text/css" />
<script type="text/javascript" src="../js/pop.js"></script>
<div id="popConfig" style="display:none;">
    <div id="<%=ClientID%>_popup" class="pop" style="display:none;position:absolute;">
    <div class="popm">
        <span id="<%=ClientID%>_popup_handl" class="title"><%=Title%></span>
        <span class="close" onclick="ShowPop('<%=ClientID%>_popup',false);" title="关闭窗口"></span>
    </div>
    <div id="<%=ClientID%>_popup_content" class="content"><asp:UpdatePanel runat="server" ID="up" UpdateMode="Conditional" ChildrenAsTriggers="false">
            <ContentTemplate>
        <asp:ContentPlaceHolder id="pop" runat="server">
        </asp:ContentPlaceHolder>
        
        <asp:UpdatePanel runat="server" ID="btn_up">
            <ContentTemplate>
        <div class="popButtons">
            <a class="popOk" href="javascript:void(0);" onclick="ShowPop('<%=ClientID%>_popup',false);">关闭</a>
             <%if(ShowDialog){%><a class="popOk"  href="javascript:void(0);" onclick="ShowPop('<%=ClientID%>_popup',false);<%=OnOkClientClick%>;">取消</a><%}%>
            <asp:linkbutton ID="btnOk" runat="server" CssClass="popCancel"  
                    CausesValidation="False" onclick="btnOk_Click">保存</asp:linkbutton>
        </div>
        </ContentTemplate>
        </asp:UpdatePanel>
        </ContentTemplate>
    </asp:UpdatePanel></div>
    </div>
</div> 
<script language="javascript" type="text/javascript">
    {       
        var div = $get("<%=ClientID%>_popup");
        div.style.top = 150 + "px";
        div.style.height = (<%=Height%>+10) + "px";
        div.style.width = <%=Width%> + "px";
        var rm = Sys.WebForms.PageRequestManager.getInstance();
        rm.add_endRequest(InitPopup);
      <%if (PlaceControl){%> DoOnLoad(function (){<%=ClientID%>_popup.div=$("<%=ClientID%>_popup");<%=ClientID%>_popup.fix();});
      <%}%>
      
      <%if (pIsMoreControl){%>showMName.push("<%=this.ID%>");<%}%> 
      <%if (pIsDrag){%>DoOnLoad(function (){DragControler.createHandle($("<%=ClientID%>_popup_handl"),$("<%=ClientID%>_popup"));});
      <%}%>
      
      popForm.add("<%=ClientID%>_popup");
      pops.push("<%=ClientID%>_popup");
    }  
    function  InitPopup()
    {
        var div = $get("<%=ClientID%>_popup");
        div.style.top = 150 + "px";
        div.style.height = (<%=Height%>+10) + "px";
        div.style.width = <%=Width%> + "px";
      <%if (PlaceControl){%> DoOnLoad(function (){if (<%=ClientID%>_popup.div) {
        <%=ClientID%>_popup.div=$("<%=ClientID%>_popup");<%=ClientID%>_popup.fix();
            }
            });
      <%}%>
    
      <%if (pIsMoreControl){%>
      eval("var isMore="+$("<%=MoreControlID%>").value);
      if (!in_array("<%=this.ID%>",showMName))
      {
            if (typeof($("<%=MoreControlID%>"))!="null"){
                  
                  showMName.push("<%=this.ID%>");
                  
            }
      }
      <%}%>
      <%if (pIsDrag){%>DoOnLoad(function (){if (DragControler.createHandle){DragControler.createHandle($("<%=ClientID%>_popup_handl"),$("<%=ClientID%>_popup"))}});
      <%}%>
      
      pops.push("<%=ClientID%>_popup");
        pop_is_init[pops.length-1]=false;
        in_pop_div("<%=ClientID%>_popup");
    }
</script>
