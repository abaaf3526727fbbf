// Stand-in for the AJAX Control Toolkit's extenders that the site's markup uses (AlwaysVisibleControlExtender,
// FilteredTextBoxExtender, TextBoxWatermarkExtender): each finds its target control by TargetControlID and gives it
// the behaviour with a startup script or an HTML attribute.
using System;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;

namespace AjaxControlToolkit
{
    public enum HorizontalSide
    {
        Left,
        Center,
        Right
    }

    public enum VerticalSide
    {
        Top,
        Middle,
        Bottom
    }

    [Flags]
    public enum FilterTypes
    {
        Custom = 1,
        Numbers = 2,
        UppercaseLetters = 4,
        LowercaseLetters = 8
    }

    /// <summary>An extender renders nothing of its own; it changes the control that TargetControlID names.</summary>
    public abstract class ExtenderControlBase : Control
    {
        public string TargetControlID { get; set; }

        protected Control TargetControl
        {
            get
            {
                Control target = string.IsNullOrEmpty(TargetControlID) ? null : NamingContainer?.FindControl(TargetControlID);
                if (target == null)
                    throw new HttpException("The control '" + TargetControlID + "' that extender '" + ID + "' targets was not found.");
                return target;
            }
        }

        protected void RegisterStartupScript(string script)
        {
            Page.ClientScript.RegisterStartupScript(GetType(), ClientID,
                "(function(){var e=document.getElementById('" + TargetControl.ClientID + "');if(!e)return;" + script + "})();", true);
        }
    }

    /// <summary>Keeps the target fixed at a side or the middle of the browser window while the page scrolls.</summary>
    public class AlwaysVisibleControlExtender : ExtenderControlBase
    {
        public HorizontalSide HorizontalSide { get; set; }

        public VerticalSide VerticalSide { get; set; }

        protected override void OnPreRender(EventArgs e)
        {
            base.OnPreRender(e);
            string x = HorizontalSide == HorizontalSide.Left ? "e.style.left='0';" : HorizontalSide == HorizontalSide.Right ? "e.style.right='0';" : "e.style.left='50%';";
            string y = VerticalSide == VerticalSide.Top ? "e.style.top='0';" : VerticalSide == VerticalSide.Bottom ? "e.style.bottom='0';" : "e.style.top='50%';";
            string shift = "e.style.transform='translate(" + (HorizontalSide == HorizontalSide.Center ? "-50%" : "0") + "," + (VerticalSide == VerticalSide.Middle ? "-50%" : "0") + ")';";
            RegisterStartupScript("e.style.position='fixed';e.style.zIndex='1000';" + x + y + shift);
        }
    }

    /// <summary>Lets only the characters of the filter types (and ValidChars for Custom) be typed into the target.</summary>
    public class FilteredTextBoxExtender : ExtenderControlBase
    {
        public FilterTypes FilterType { get; set; } = FilterTypes.Custom;

        public string ValidChars { get; set; } = "";

        protected override void OnPreRender(EventArgs e)
        {
            base.OnPreRender(e);
            string allowed = (FilterType & FilterTypes.Custom) != 0 ? ValidChars ?? "" : "";
            if ((FilterType & FilterTypes.Numbers) != 0) allowed += "0123456789";
            if ((FilterType & FilterTypes.UppercaseLetters) != 0) allowed += "ABCDEFGHIJKLMNOPQRSTUVWXYZ";
            if ((FilterType & FilterTypes.LowercaseLetters) != 0) allowed += "abcdefghijklmnopqrstuvwxyz";
            RegisterStartupScript("var ok=" + HttpUtility.JavaScriptStringEncode(allowed, true) + ";" +
                "e.addEventListener('input',function(){var v=e.value,r='';for(var i=0;i<v.length;i++)if(ok.indexOf(v.charAt(i))>=0)r+=v.charAt(i);if(r!==v)e.value=r;});");
        }
    }

    /// <summary>Shows WatermarkText in the empty target text box (as its placeholder).</summary>
    public class TextBoxWatermarkExtender : ExtenderControlBase
    {
        public string WatermarkText { get; set; }

        public string WatermarkCssClass { get; set; }

        protected override void OnPreRender(EventArgs e)
        {
            base.OnPreRender(e);
            if (TargetControl is WebControl box) box.Attributes["placeholder"] = WatermarkText;
        }
    }
}
