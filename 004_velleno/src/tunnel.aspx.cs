/*
 * Lets another device send a value to a waiting page through the Application entry "tunnel_" plus
 * the key. Page_Load checks that the entry is in a receiving state and picks upload, sign or
 * convey mode from the query. It hides the parts for other modes and passes the mode and allowed
 * extensions to client script. ProcessData stores the posted value when the entry is still
 * receiving and reports the result to the client.
 */
using System;
using System.Web;
using System.Web.UI;

namespace velleno
{
	public partial class tunnel : MyPage
	{
		new protected ProfileCommon Profile
		{
			get { return (ProfileCommon)Context.Profile; }
		}

		new protected ASP.global_asax ApplicationInstance
		{
			get { return (ASP.global_asax)Context.ApplicationInstance; }
		}

		protected void Page_Load(object sender, EventArgs e)
		{
			if (!IsPostBack)
			{
				string key = Request["key"];
				if (string.IsNullOrEmpty(key)) throw new Exception("参数错误！");

				ListenMode mode = getMode();
				key = "tunnel_" + key;
				object ivalue = Application[key];
				// Receiving means the entry holds "", "true" or "false"; any other value shows the
				// warning, though the page still loads.
				if (!Util.Is(ivalue as string, "", "true", "false"))
					ScriptManager.RegisterStartupScript(this, this.GetType(), "prompt", "saveResult('目标端非接收状态，请检查，或重新扫码操作！');", true);

				string init = "var mode='" + mode.ToString() + "';";
				switch (mode)
				{
					case ListenMode.Upload:
						this.Title = Util.NoneAs(Request["title"], "上传");
						init += "var extReg='" + Comm.getUploadAllowedExts(false,true) + "';";
						ui.SetVisible(false, this.liText, this.textArea, this.msgSign);
						break;
					case ListenMode.Sign:
						this.Title = Util.NoneAs(Request["title"], "请签名");
						ui.SetVisible(false, tabsConvey, msgUpload);
						break;
					case ListenMode.Convey:
						this.Title = "传送";
						init += "var extReg='" + Comm.getUploadAllowedExts(false, true) + "';";
						ui.SetVisible(false, msgSign, msgUpload);
						break;
					default:
						throw new Exception("意外的ListenMode枚举值：" + mode.ToString());
				}
				ClientScript.RegisterClientScriptBlock(this.GetType(), "initvars", init, true);
			}

			sm.RegisterAsyncPostBackControl(btnDo);
		}

		/// <summary>
		/// 获取隧道监听模式
		/// </summary>
		private ListenMode getMode()
		{
			var v = Request["mode"];
			// Matching is case-insensitive, and any other or missing value gives Sign.
			if (string.Equals(v, "upload", StringComparison.OrdinalIgnoreCase)) return ListenMode.Upload;
			else if (string.Equals(v, "convey", StringComparison.OrdinalIgnoreCase)) return ListenMode.Convey;
			return ListenMode.Sign;
		}

		object lockObj = new object();
		protected void ProcessData(object sender, EventArgs e)
		{
			// read param
			string key = Request["key"];// 传递的信息标识key
			var value = Request.Form[postEventArgumentID];//提交的值
			key = "tunnel_" + key;
			//判断目标端是否处于接收值状态
			object ivalue = Application[key];
			bool isReceived = Util.Is(ivalue as string, "", "true", "false");

			var mode = getMode();
			if (isReceived)
			{
				// Once a value other than the three markers is written, later submits for the same
				// key report the target as not receiving.
				lock (lockObj) Application[key] = value;
				ScriptManager.RegisterStartupScript(this, this.GetType(), "ok", "saveResult();", true);
				return;
			}
			ScriptManager.RegisterStartupScript(this, this.GetType(), "no", "saveResult('目标端非接收状态，请检查，或重新扫码操作！');", true);
		}
	}
}
