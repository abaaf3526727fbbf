/*
 * Code-behind for an ASP.NET page whose protected fields share their names with the server
 * controls declared in the page markup, so the page framework can bind each field to its control.
 * The fields cover a grid with first/previous/next/last paging, several popup areas, batch update,
 * message sending, five conditional-format rows and print options. Typed Profile and
 * ApplicationInstance accessors replace the base ones. A set of static predicates and comparisons
 * classifies and orders velleno.Model.Field values by fieldType, signReight or name. Only
 * declarations appear here, so the order in which these pieces are used is set by the rest of the
 * partial class.
 */
using System;
using System.Web;
using System.Xml.XPath;

namespace velleno.web
{
    public partial class table : MyPage, System.Web.SessionState.IRequiresSessionState
    {
        protected System.Web.UI.ScriptManager s1;
        protected System.Web.UI.WebControls.GridView gv;
        protected System.Web.UI.UpdatePanel upObjs;
        protected System.Web.UI.WebControls.HiddenField curObjItemId;
        protected System.Web.UI.WebControls.HiddenField curFieldId;
        protected System.Web.UI.WebControls.DropDownList ddlFilters;
        /// <summary>
        /// The four paging buttons sit around lblCount, so the navigation bar shows first,
        /// previous, the count, then next and last.
        /// </summary>
        protected System.Web.UI.WebControls.LinkButton btnFirst;
        protected System.Web.UI.WebControls.LinkButton btnPrevious;
        protected System.Web.UI.WebControls.Label lblCount;
        protected System.Web.UI.WebControls.LinkButton btnNext;
        protected System.Web.UI.WebControls.LinkButton btnLast;
        protected System.Web.UI.HtmlControls.HtmlImage imgAdd;
        protected System.Web.UI.HtmlControls.HtmlSelect rCount;
        protected System.Web.UI.WebControls.DropDownList ddlPagesize;
        protected System.Web.UI.WebControls.DropDownList ddlPager;
        protected System.Web.UI.HtmlControls.HtmlTable PagerBar;
        protected System.Web.UI.WebControls.Literal recordCount;
        protected System.Web.UI.UpdatePanel upPager;
        protected System.Web.UI.WebControls.DropDownList stats;
        protected System.Web.UI.HtmlControls.HtmlInputButton btnBatch;
        protected System.Web.UI.HtmlControls.HtmlInputButton btnFilter;
        protected System.Web.UI.HtmlControls.HtmlInputButton btnLayout;
        protected System.Web.UI.HtmlControls.HtmlInputButton btnPrint;
        protected System.Web.UI.UpdatePanel btnArea;
        protected System.Web.UI.HtmlControls.HtmlAnchor addRecord;
        protected System.Web.UI.HtmlControls.HtmlAnchor toFind;
        protected System.Web.UI.HtmlControls.HtmlAnchor hereFind;
        protected System.Web.UI.HtmlControls.HtmlAnchor cols;
        protected System.Web.UI.HtmlControls.HtmlAnchor condfmt;
        protected System.Web.UI.HtmlControls.HtmlAnchor exportas;
        protected System.Web.UI.HtmlControls.HtmlAnchor saveSc;
        protected System.Web.UI.HtmlControls.HtmlAnchor v6;
        protected System.Web.UI.HtmlControls.HtmlAnchor v5;
        protected System.Web.UI.HtmlControls.HtmlAnchor v3;
        protected System.Web.UI.HtmlControls.HtmlGenericControl sepViews;
        protected System.Web.UI.HtmlControls.HtmlAnchor Edit_Save;
        protected System.Web.UI.HtmlControls.HtmlAnchor Edit_Canel;
        protected System.Web.UI.HtmlControls.HtmlAnchor addsub;
        protected System.Web.UI.HtmlControls.HtmlAnchor aGen;
        protected System.Web.UI.HtmlControls.HtmlAnchor aAddToFav;
        protected System.Web.UI.HtmlControls.HtmlAnchor aAddToCart;
        protected System.Web.UI.HtmlControls.HtmlAnchor Edit_Full;
        protected System.Web.UI.HtmlControls.HtmlAnchor Edit_InPlace;
        protected System.Web.UI.HtmlControls.HtmlAnchor Del;
        protected System.Web.UI.HtmlControls.HtmlAnchor aOpr;
        protected System.Web.UI.HtmlControls.HtmlAnchor aBatch;
        protected System.Web.UI.HtmlControls.HtmlSelect behave;
        protected System.Web.UI.HtmlControls.HtmlGenericControl sub_add;
        protected System.Web.UI.HtmlControls.HtmlGenericControl sub_gen;
        protected System.Web.UI.WebControls.CheckBoxList fs;
        protected pop p;
        protected System.Web.UI.WebControls.DropDownList tarTemplets;
        protected System.Web.UI.WebControls.DropDownList queryFields;
        protected System.Web.UI.WebControls.DropDownList ddlRange;
        protected pop query;
        protected System.Web.UI.WebControls.RadioButton rbSelected;
        protected System.Web.UI.WebControls.RadioButton rbAll;
        protected System.Web.UI.UpdatePanel range;
        protected System.Web.UI.WebControls.DropDownList ddlMobFields;
        protected System.Web.UI.WebControls.TextBox tbSms;
        protected System.Web.UI.HtmlControls.HtmlGenericControl sms;
        protected System.Web.UI.WebControls.Button btnSendSms;
        protected System.Web.UI.HtmlControls.HtmlGenericControl btnSms;
        protected System.Web.UI.WebControls.DropDownList ddlMailFields;
        protected System.Web.UI.WebControls.TextBox tbMail;
        protected System.Web.UI.WebControls.TextBox tbSubject;
        protected System.Web.UI.WebControls.Button btnSendMail;
        protected System.Web.UI.HtmlControls.HtmlGenericControl mail;
        protected System.Web.UI.WebControls.DropDownList fsUpdate;
        protected System.Web.UI.WebControls.DropDownList ddlValue;
        /// <summary>
        /// One edit control of each input kind is declared here, which lets a single edit area
        /// handle any field type: plain text, dropdown, checkbox, checkbox list, radio list, a
        /// second text box, an uploader, and a text and URL pair.
        /// </summary>
        protected System.Web.UI.WebControls.TextBox _tb;
        protected System.Web.UI.WebControls.Literal ddltext;
        protected System.Web.UI.WebControls.DropDownList _ddl;
        protected System.Web.UI.HtmlControls.HtmlGenericControl ddlspan;
        protected System.Web.UI.WebControls.CheckBox _cb;
        protected System.Web.UI.WebControls.CheckBoxList _cbl;
        protected System.Web.UI.WebControls.RadioButtonList _rbl;
        protected System.Web.UI.WebControls.TextBox _ck;
        protected FileUploader _uploader;
        protected System.Web.UI.WebControls.TextBox _tbText;
        protected System.Web.UI.WebControls.TextBox _tbUrl;
        protected System.Web.UI.HtmlControls.HtmlTable _hl;
        protected System.Web.UI.HtmlControls.HtmlGenericControl editArea;
        protected System.Web.UI.HtmlControls.HtmlGenericControl update;
        protected System.Web.UI.WebControls.Button btnUpdate;
        protected System.Web.UI.UpdatePanel upBu;
        protected System.Web.UI.HtmlControls.HtmlGenericControl divBuild;
        protected System.Web.UI.WebControls.Button btnGenerate;
        protected System.Web.UI.UpdatePanel gen;
        protected System.Web.UI.HtmlControls.HtmlGenericControl buildTo;
        protected System.Web.UI.WebControls.DropDownList ddlAddTo;
        protected System.Web.UI.WebControls.TextBox tbKey;
        protected System.Web.UI.WebControls.Button btnAddto;
        /// <summary>
        /// The @ prefix only lets the identifier be written verbatim, so the field's name is still
        /// add and must match a control whose ID is add.
        /// </summary>
        protected System.Web.UI.UpdatePanel @add;
        protected System.Web.UI.HtmlControls.HtmlGenericControl addTo;
        protected System.Web.UI.WebControls.PlaceHolder phOprs;
        protected System.Web.UI.WebControls.Button btnDel;
        protected System.Web.UI.WebControls.Button btnRemove;
        protected System.Web.UI.HtmlControls.HtmlInputButton ExportExcel;
        protected pop batch;
        protected System.Web.UI.WebControls.RadioButtonList rblRange;
        protected System.Web.UI.HtmlControls.HtmlGenericControl ulFilter;
        protected System.Web.UI.WebControls.LinkButton lbUndo;
        protected System.Web.UI.HtmlControls.HtmlGenericControl mf;
        protected pop ft;
        /// <summary>
        /// There are five numbered format rows, 1 to 5, and each has the same five controls in the
        /// same order: an enable checkbox, a condition dropdown, a back color box, a fore color box
        /// and a top checkbox. Adding a sixth row means declaring all five controls with suffix 6.
        /// </summary>
        protected System.Web.UI.WebControls.CheckBox cbFmt1;
        protected System.Web.UI.WebControls.DropDownList ddlFmt1;
        protected System.Web.UI.WebControls.TextBox tbColor1;
        protected System.Web.UI.WebControls.TextBox tbForeColor1;
        protected System.Web.UI.WebControls.CheckBox cbTop1;
        protected System.Web.UI.WebControls.CheckBox cbFmt2;
        protected System.Web.UI.WebControls.DropDownList ddlFmt2;
        protected System.Web.UI.WebControls.TextBox tbColor2;
        protected System.Web.UI.WebControls.TextBox tbForeColor2;
        protected System.Web.UI.WebControls.CheckBox cbTop2;
        protected System.Web.UI.WebControls.CheckBox cbFmt3;
        protected System.Web.UI.WebControls.DropDownList ddlFmt3;
        protected System.Web.UI.WebControls.TextBox tbColor3;
        protected System.Web.UI.WebControls.TextBox tbForeColor3;
        protected System.Web.UI.WebControls.CheckBox cbTop3;
        protected System.Web.UI.WebControls.CheckBox cbFmt4;
        protected System.Web.UI.WebControls.DropDownList ddlFmt4;
        protected System.Web.UI.WebControls.TextBox tbColor4;
        protected System.Web.UI.WebControls.TextBox tbForeColor4;
        protected System.Web.UI.WebControls.CheckBox cbTop4;
        protected System.Web.UI.WebControls.CheckBox cbFmt5;
        protected System.Web.UI.WebControls.DropDownList ddlFmt5;
        protected System.Web.UI.WebControls.TextBox tbColor5;
        protected System.Web.UI.WebControls.TextBox tbForeColor5;
        protected System.Web.UI.WebControls.CheckBox cbTop5;
        protected pop fmt;
        protected System.Web.UI.WebControls.TextBox tbTitle;
        protected pop prn;
        protected System.Web.UI.WebControls.PlaceHolder phLayouts;
        protected System.Web.UI.HtmlControls.HtmlGenericControl olRules;
        protected System.Web.UI.HtmlControls.HtmlAnchor aAddRule;
        protected System.Web.UI.WebControls.CheckBox cbDisChange;
        protected pop manage;
        protected System.Web.UI.WebControls.TextBox tbRoles;
        protected System.Web.UI.WebControls.DropDownList ddlAll;
        protected pop rule;
        protected System.Web.UI.UpdatePanel layouts;
        protected System.Web.UI.WebControls.Button btnQuery;
        protected System.Web.UI.WebControls.Button btnOpera;
        protected System.Web.UI.WebControls.Button btnOpr;
        protected System.Web.UI.HtmlControls.HtmlForm form1;

        /// <summary>
        /// The new modifier hides the base Profile, and the getter casts Context.Profile to
        /// ProfileCommon on each access, so an InvalidCastException is thrown if the profile object
        /// is of another type.
        /// </summary>
        protected new global::ProfileCommon Profile
        {
            get { return (global::ProfileCommon)Context.Profile; }
        }
        /// <summary>
        /// The base ApplicationInstance is hidden the same way: each read casts the current
        /// HttpApplication to ASP.global_asax and throws InvalidCastException if the application
        /// class differs.
        /// </summary>
        protected new ASP.global_asax ApplicationInstance
        {
            get
            {
                return (ASP.global_asax)this.Context.ApplicationInstance;
            }
        }

        velleno.Model.Templet t;
        velleno.Model.TempletPower tp;
        velleno.Model.getData_setting setting;
        private bool noCache;
        private bool subFromFlow;

        /// <summary>
        /// These delegates are static and read only their argument, so every page instance and
        /// every request shares the same objects. nc returns true for each field type except four:
        /// DateStamp, PrimaryKey, ForeignKey and Binary. A Field_ForeignKey field gives false, and
        /// a Field_Date field gives true.
        /// </summary>
        static Predicate<velleno.Model.Field> nc = delegate(velleno.Model.Field f)
        {
            //not contains
            return f.fieldType != velleno.Model.FieldType.Field_DateStamp && f.fieldType != velleno.Model.FieldType.Field_PrimaryKey && f.fieldType != velleno.Model.FieldType.Field_ForeignKey && f.fieldType != velleno.Model.FieldType.Field_Binary;
        };
        /// <summary>
        /// nd rejects the same four types as nc plus five more: DateTimeStamp, CreateDate,
        /// UpdateDate, CreateId and UpdateId. Any field nd accepts is therefore also accepted by
        /// nc. A Field_CreateDate field passes nc but fails nd.
        /// </summary>
        static Predicate<velleno.Model.Field> nd = delegate(velleno.Model.Field f)
        {
            //not dt
            return f.fieldType != velleno.Model.FieldType.Field_DateStamp && f.fieldType != velleno.Model.FieldType.Field_PrimaryKey && f.fieldType != velleno.Model.FieldType.Field_ForeignKey && f.fieldType != velleno.Model.FieldType.Field_Binary && f.fieldType != velleno.Model.FieldType.Field_DateTimeStamp && f.fieldType != velleno.Model.FieldType.Field_CreateDate && f.fieldType != velleno.Model.FieldType.Field_UpdateDate && f.fieldType != velleno.Model.FieldType.Field_CreateId && f.fieldType != velleno.Model.FieldType.Field_UpdateId;
        };
        /// <summary>
        /// ne is a positive test that holds only for Image, File and Qrcode fields. Any other type,
        /// including Binary, gives false.
        /// </summary>
        static Predicate<velleno.Model.Field> ne = delegate(velleno.Model.Field f)
        {
            return f.fieldType == velleno.Model.FieldType.Field_Image || f.fieldType == velleno.Model.FieldType.Field_File || f.fieldType == velleno.Model.FieldType.Field_Qrcode;
        };
        /// <summary>
        /// nf holds only for the three date types Date, Timestamp and DateTime. DateStamp,
        /// DateTimeStamp, CreateDate and UpdateDate fields give false here even though they carry
        /// dates.
        /// </summary>
        static Predicate<velleno.Model.Field> nf = delegate(velleno.Model.Field f)
        {
            return f.fieldType == velleno.Model.FieldType.Field_Date || f.fieldType == velleno.Model.FieldType.Field_Timestamp || f.fieldType == velleno.Model.FieldType.Field_DateTime;
        };
        /// <summary>
        /// ng orders fields ascending by signReight through that value's own CompareTo. Fields with
        /// values 3 and 1 compare as positive, so the one with 1 comes first. Equal values return
        /// 0, and List&lt;T&gt;.Sort does not keep the original order of such ties.
        /// </summary>
        static Comparison<velleno.Model.Field> ng = delegate(velleno.Model.Field x, velleno.Model.Field y)
        {
            return x.signReight.CompareTo(y.signReight);
        };
        /// <summary>
        /// nh accepts every field except Field_LongVarchar, so only that single type is filtered
        /// out.
        /// </summary>
        static Predicate<velleno.Model.Field> nh = delegate(velleno.Model.Field f)
        {
            //not lv
            return f.fieldType != velleno.Model.FieldType.Field_LongVarchar;
        };
        /// <summary>
        /// ni orders fields by name with string.CompareTo, which is culture-sensitive and uses the
        /// current culture. A field whose name is null on the left side throws
        /// NullReferenceException, while a null name on the right sorts before any non-null name.
        /// </summary>
        static Comparison<velleno.Model.Field> ni = delegate(velleno.Model.Field x, velleno.Model.Field y)
        {
            return x.name.CompareTo(y.name);
        };
    }
}
