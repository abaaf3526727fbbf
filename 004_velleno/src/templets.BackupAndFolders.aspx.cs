/*
 * Serves the template list page: exporting templates to a serialized .templet file, backing up
 * template data to a zip, restoring both through static web methods, and binding the folder and
 * template listings. Export and backup are guarded by the design protector. When a protected table
 * is involved and the session is not validated, they save the postback argument in ViewState, ask
 * the client for a password and return; the resubmitted postback reads that argument back.
 * Restoring is a chain of calls sharing Session state. CheckFile reads the upload and may stash an
 * encrypted pack. ProcessPack checks the password, and RestoreBackup reads the per-session unzip
 * folder again to restore metadata, rows and upload files. GlobalWords carries restore state and a
 * background delete.
 */
using System;
using System.IO;
using System.Collections;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;
using System.Data.SqlClient;
using System.Data.SqlTypes;
using System.Text;
using System.Threading;
using System.Collections.Generic;
using System.Text.RegularExpressions;
using System.Web.Services;
using System.Runtime.Serialization.Formatters.Binary;
using velleno.Model;

namespace velleno
{
	public partial class templets : MyPage
	{
		/// <summary>
		/// Three senders are handled. exportSelected needs full power over every id in
		/// selectedTids, or the whole export throws. operaAll takes every template with full power
		/// and throws when there are none. Any other sender exports curTempletId. For each
		/// template, fields are sorted in single-column edit layout and workflow field maps are
		/// refreshed before packing.
		/// </summary>
		protected void ExportTemplet( object sender, EventArgs e )
		{
			Dictionary<Templet, List<Field>> content = new Dictionary<Templet, List<Field>>();
			string fileName;
			if( sender == exportSelected )
			{
				string[] tids = selectedTids.Value.Split( ',' );
				foreach( string tid in tids )
				{
					int _tid = int.Parse( tid );
					TempletPower tp = Power.getTempletPower( _tid );
					if( tp.MainPower != OperatePower.All )
						throw new Exception( "对选中的模板之一没有权限！" );

					Templet t = Templets.getTempletById( _tid );
                    List<Field> fs = Fields.getFields(_tid, false, false);
					Fields.SortFields( fs, LayoutType.SingleColEdit );
					if( t.WorkFlow != null ) wf.UpdateFieldMaps( t.WorkFlow );
					content.Add( t, fs );
				}
                fileName = Sys.SysName + "(" + DateTime.Now.ToString("yyyy-MM-dd") + ").templet";
			}
			else if( sender == operaAll ) //用于选择了右键菜单的批量导出选项的情形
			{
				List<Templet> ss = Templets.getTemplets( OperatePower.All, false );
				if( ss.Count == 0 ) throw new Exception( "当前没有任何可供导出的模板！" );
				foreach( Templet t in ss )  //把全部可管理的模板导出
				{
                    List<Field> fs = Fields.getFields(t.ID, false, false);
					Fields.SortFields( fs, LayoutType.SingleColEdit );
					if( t.WorkFlow != null ) wf.UpdateFieldMaps( t.WorkFlow );
					content.Add( t, fs );
				}
                fileName = Sys.SysName + "(" + DateTime.Now.ToString("yyyy-MM-dd") + ").templet";
			}
			else //单个导出
			{
				if( Power.getTempletPower( int.Parse( curTempletId.Value ) ).MainPower != OperatePower.All )
					throw new Exception( "对选中的模板没有权限！" );
				Templet t = Templets.getTempletById( int.Parse( curTempletId.Value ) );
                List<Field> fs = Fields.getFields(t.ID, false, false);
				Fields.SortFields( fs, LayoutType.SingleColEdit );
				if( t.WorkFlow != null ) wf.UpdateFieldMaps( t.WorkFlow );
				content.Add( t, fs );
				fileName = t.Name + "(" + DateTime.Now.ToString("yyyy-MM-dd") + ").templet";
			}
			fileName = Util.FilterFileName(fileName).Replace("'", "_");  //清除导出文件名中的非法字符

			// Nothing is written on this pass. The sender's UniqueID lets the client resubmit the
			// same action once the password has been entered.
			if( ExistProtected( content.Keys ) ) //包含设置了导出密码的模板
			{
				this.ViewState["Encrypt"] = Request.Form[postEventArgumentID]; //备份参数,供后续操作用
				dm.RegisterScript( "window.lastSender='" + ( (Control)sender ).UniqueID + "';toPassword('模板受密码保护，请输入密码：',validePassword);" );
				return;
			}

			// The password comes from the postback argument or from the value saved in ViewState;
			// "nopwd" means no password. ViewState is cleared so the next export starts fresh. A
			// non-empty password is stored only as its Util.MD5 hash.
			string pwd = Util.NoneAs( Request.Form[postEventArgumentID], this.ViewState["Encrypt"] as string );
			if( pwd == "nopwd" ) pwd = "";
			this.ViewState["Encrypt"] = null;

			if( !string.IsNullOrEmpty( pwd ) ) pwd = Util.MD5( pwd, false );
			TempletPack pack = new TempletPack
			{
				Templets = content,
				HashedPassword = pwd,
				ExportBy = ui.My.UserInfo.UserName,
				ExportTime = System.DateTime.Now
			};
			// The file goes under App_Data\Temp with the filtered name, and the client's down()
			// call fetches it by that name.
			string fullName = Server.MapPath( "." ) + "\\App_Data\\Temp\\" + fileName;
			Util.BinSerialiaze( pack, fullName );

			// The data box (dm) is not drawn in design mode: the page itself carries the script.
			ScriptManager.RegisterStartupScript( this, GetType(), "down", "down('" + fileName + "',null,'TempData');", true );
		}

		/// <summary>
		/// An empty password is rejected. Success sets ProtectValidated, after which ExistProtected
		/// and DataBackup stop prompting for the rest of the session.
		/// </summary>
		[WebMethod]
		public static Boolean CheckPassword( string pwd )
		{
			if( string.IsNullOrEmpty( pwd ) ) return false;
			bool b = Templets.ValidateProtectPassword( pwd, Sys.DesignProtector.HashedPassword );
			if( b ) HttpContext.Current.Session["ProtectValidated"] = true;
			return b;
		}

		/// <summary>
		/// Returns true only when the protector exists and is enabled, the session has not been
		/// validated, and some template's TableName is on the protected list.
		/// </summary>
		bool ExistProtected( ICollection<Templet> ts )
		{
			if( Sys.DesignProtector == null || !Sys.DesignProtector.Enabled || Session["ProtectValidated"] != null )
				return false;
			List<string> tableNames = Sys.DesignProtector.Protected;
			foreach( Templet t in ts )
				if( tableNames.Contains( t.TableName ) )
					return true;
			return false;
		}

		/// <summary>
		/// Keeps only the ids that Power.Protected does not protect for Edit. The password check
		/// that follows uses the same ViewState round trip as ExportTemplet. The password is passed
		/// on as entered, without hashing here.
		/// </summary>
		protected void DataBackup( object sender, EventArgs e ) //点击数据备份按钮
		{
			List<int> ids = new List<int>();
			if( sender == backup ) //点击ID为backup的按钮
			{
				int tid = int.Parse( backup.Attributes["tid"] );
				if( !Power.Protected( tid, Operate.Edit ) ) ids.Add( tid );
			}
			else if( sender == backupSelected ) //批量备份选中项的情形
			{
				string[] tids = selectedTids.Value.Split( new char[] { ',' }, StringSplitOptions.RemoveEmptyEntries );
				foreach( string tid in tids )
				{
					int _tid = int.Parse( tid );
					if( !Power.Protected( _tid, Operate.Edit ) ) ids.Add( _tid );
				}
			}
			else if( sender == operaAll ) //用于选择了右键菜单的批量备份选项的情形
			{
				List<Templet> ss = Templets.getTemplets( OperatePower.All, false );
				foreach( Templet t in ss ) //把全部可管理的模板备份
					if( !Power.Protected( t, Operate.Edit ) ) ids.Add( t.ID );
			}
			else throw new Exception( "意外错误！" );

			if( ids.Count == 0 ) throw new Exception( "当前没有可备份数据的模板！" );

			if( Sys.DesignProtector != null && Sys.DesignProtector.Enabled && Sys.DesignProtector.Protected.Count > 0 && Session["ProtectValidated"] == null ) //设计中心被保护
			{
				List<string> accordingNames = Sys.DesignProtector.Protected; //名单也作为强制导出的受保护模板名称
				foreach( int id in ids )
				{
					Templet t = Templets.getTempletById( id );
					if( t != null && accordingNames.Contains( t.TableName ) )
					{
						this.ViewState["Encrypt"] = Request.Form[postEventArgumentID]; //备份参数,供后续操作用
						dm.RegisterScript( "window.lastSender='" + ( (Control)sender ).UniqueID + "';toPassword('模板受密码保护，请输入密码：',validePassword);" );
						return;
					}
				}
			}

			//获取导出密码
			string pwd = Util.NoneAs( Request.Form[postEventArgumentID], this.ViewState["Encrypt"] as string );
			if( pwd == "nopwd" ) pwd = "";
			this.ViewState["Encrypt"] = null;

			string fileName;
			// A single template names the file after itself; several templates use the system's
			// full name. Illegal file-name characters and quotes are then replaced.
			if( ids.Count == 1 )
				fileName = Templets.getAttribute( ids[0], "Name" ) as string;
			else
				fileName = Sys.FullName;

			fileName = Util.SpecificCharsProcess( fileName, Util.SpecificChars.FileNameIllegalChars, Util.SpecificCharsProcessMode.Replace ).Replace( "'", "_" );

			fileName = Server.MapPath( "~/App_Data/Temp/" + fileName + "_备份_" + System.DateTime.Now.ToString( "yyyyMMdd" ) + ".zip" );
			// fileName is passed by reference and may be changed, so the download uses the
			// returned name, with its directory stripped.
			Templets.GenerateTempletBackup( ids, pwd, ref fileName );

			dm.RegisterScript( "down('" + Path.GetFileName(fileName) + "',null,'TempData');" );
			dm.Update(); // the box's panel carries the script in this asynchronous postback
		}

		/// <summary>
		/// Returns a script object literal. complete 1 means done, 2 asks whether to overwrite, 3
		/// asks for a password, and 0 or false reports an error. Only a file that exists and whose
		/// resolved full path starts with the Temp folder path is processed.
		/// </summary>
		[WebMethod]
		public static string CheckFile( int _folderid, string fileName, string restoreType )
		{
			string rootPath = HttpContext.Current.Server.MapPath( "." ) + "\\";  //恢复程序中局部变量作为匿名方法参数时，属性已经不可取了
			string tempPath = Path.GetFullPath( rootPath + "Temp\\" );
			FileInfo f = new FileInfo( rootPath + "Temp\\" + fileName );
			try
			{
				if( f.Exists && f.FullName.StartsWith( tempPath, StringComparison.OrdinalIgnoreCase ) ) //导入文件存在
				{
					if( restoreType == "templet" ) //开始模板导入处理
					{
						object t = null;
						BinaryFormatter bf = new BinaryFormatter { Binder = new TempletFileBinder() }; //只认导出文件中的类型
						using( FileStream fs = f.OpenRead() )
						{
							try
							{
								t = bf.Deserialize( fs );
							}
							catch
							{
								return "{complete:0,msg:'无效的文件！'}";
							}
						}
						// The upload is deleted only after a successful read. When deserialization
						// fails, the method returns inside the using block and the file stays.
						f.Delete(); //先删除导入文件

						// A TempletPack with a password is parked in Session["EncryptedPack"] for
						// ProcessPack. Without a password it is imported straight into the folder.
						// A bare dictionary is the older export format.
						if( t is TempletPack ) //导出时设置了密码
						{
							TempletPack pack = (TempletPack)t;

							if( !string.IsNullOrEmpty( pack.HashedPassword ) )
							{
								HttpContext.Current.Session["EncryptedPack"] = pack;
								return "{complete:3, msg:'需要密码！'}";
							}
							Templets.ImportTemplet( pack.Templets, _folderid ); //导入模板
						}
							
						else if( t is Dictionary<Templet, List<Field>> ) //兼容旧式导出
						{
							Dictionary<Templet, List<Field>> ss = (Dictionary<Templet, List<Field>>)t;
							Templets.ImportTemplet( ss, _folderid ); //导入模板
						}
						else
							return "{complete:0,msg:'无效的文件！'}";

						return "{complete:1,msg:'导入成功！'}";
					}
					else if( restoreType == "data" ) //开始数据恢复处理
					{
						// Each session unzips into its own folder. Any existing folder is removed
						// first so files from an earlier restore do not mix in.
						string unzipPath = rootPath + "Temp\\UnZip_" + HttpContext.Current.Session.SessionID + "\\";
						try
						{
							if( Directory.Exists( unzipPath ) )
								Directory.Delete( unzipPath, true );
							ZipClass.UnZip( f.FullName, unzipPath );
						}
						catch
						{
							return "{complete:false,msg:'备份文件解压失败！'}";
						}
						f.Delete(); //先删除导入文件

						string fileMatching = getBakInfoFile( unzipPath ); //查找备份描述文件
						if( string.IsNullOrEmpty( fileMatching ) )
							return "{complete:false,msg:'备份中缺少必要的文件！'}";

						//获取备份中的备份信息
						List<DataBackup> backups = null;
						using( FileStream fs = new FileStream( fileMatching, FileMode.Open ) )
						{
							BinaryFormatter bf = new BinaryFormatter { Binder = new TempletFileBinder() }; //只认备份文件中的类型
							try
							{
								object t = bf.Deserialize( fs );
								// Clearing BackupPackValidated makes a new encrypted pack need its
								// own password, even if an earlier one was validated in this
								// session.
								if( t is BackupPack ) //导出时设置了密码
								{
									BackupPack pack = (BackupPack)t;
									if( !string.IsNullOrEmpty( pack.HashedPassword ) )
									{
										HttpContext.Current.Session["EncryptedPack"] = pack;
										HttpContext.Current.Session.Remove( "BackupPackValidated" );
										return "{complete:3, msg:'需要密码！'}";
									}
									backups = pack.Backups;
								}
								else  //兼容旧的备份文件
									backups = (List<DataBackup>)t;
							}
							catch
							{
								return "{complete:0,msg:'备份中的数据文件无效！'}";
							}
						}

						// If any backed-up table name already exists, the client is asked and
						// later calls RestoreBackup with its choice. Otherwise the restore runs at
						// once as new templates. Either way the unzip folder is left for
						// RestoreBackup to read again.
						foreach( DataBackup bak in backups )
						{
							Templet t = bak.Templet;
							Templet curTemplet = Templets.getTemplet( t.TableName ); //查找当前环境中是否已经存在同名表
							if( curTemplet != null ) //询问是否覆盖
								return "{complete:2,msg:'点击\"确定\"覆盖源模板及其数据，点击\"取消\"恢复为新模板。'}";
						}

						return RestoreBackup( _folderid, false );
					}
					else
						return "{complete:0,msg:'无效的文件！'}";
				}
				else
					return "{complete:0,msg:'找不到所上传的文件！请重试。'}";
			}
			catch( Exception ex )
			{
				return "{complete:0,msg:'" + ui.ProcessMsgForJs( ex.Message ) + "'}";
			}
		}

		/// <summary>
		/// Prefers a .schema file and falls back to .data, returning the first match, or null when
		/// neither exists.
		/// </summary>
		static string getBakInfoFile( string unzipPath ) //优先查找.schema备份描述文件
		{
			string fileMatching = null;
			string[] files = Directory.GetFiles( unzipPath, "*.schema" );
			if( files.Length == 0 ) files = Directory.GetFiles( unzipPath, "*.data" ); //旧版备份信息文件
			if( files.Length > 0 ) fileMatching = files[0];
			return fileMatching;
		}

		/// <summary>
		/// A TempletPack is imported once its password matches. A BackupPack sets
		/// BackupPackValidated, which RestoreBackup checks. EncryptedPack stays in the session when
		/// the overwrite question is returned. Anything else in the session is reported as an
		/// expired session.
		/// </summary>
		[WebMethod]
		public static string ProcessPack( int _folderid, string password )
		{
			if( HttpContext.Current.Session["EncryptedPack"] is TempletPack )
			{
				TempletPack pack = (TempletPack)HttpContext.Current.Session["EncryptedPack"];
				if( !Templets.ValidateProtectPassword( password, pack.HashedPassword ) )
					return "{complete:4, msg:'密码错误！'}";

				Templets.ImportTemplet( pack.Templets, _folderid ); //导入模板
				HttpContext.Current.Session.Remove( "EncryptedPack" );
				return "{complete:1,msg:'导入成功！'}";
			}
			else if( HttpContext.Current.Session["EncryptedPack"] is BackupPack ) //解密备份包
			{
				BackupPack pack = (BackupPack)HttpContext.Current.Session["EncryptedPack"];
				if( !Templets.ValidateProtectPassword( password, pack.HashedPassword ) )
					return "{complete:4, msg:'密码错误！'}";
				HttpContext.Current.Session["BackupPackValidated"] = true;

				List<DataBackup> backups = pack.Backups;
				foreach( DataBackup bak in backups )
				{
					Templet t = bak.Templet;
					Templet curTemplet = Templets.getTemplet( t.TableName ); //查找当前环境中是否已经存在同名表
					if( curTemplet != null ) //询问是否覆盖
						return "{complete:2,msg:'点击\"确定\"覆盖源模板及其数据，点击\"取消\"恢复为新模板。'}";
				}

				HttpContext.Current.Session.Remove( "EncryptedPack" );
				return RestoreBackup( _folderid, false );
			}
			else
				return "{complete:false,msg:'会话过期，请重新操作！'}";
		}

		/// <summary>
		/// Returns an empty string on success and the exception message otherwise.
		/// </summary>
		[WebMethod]
		public static string DelFlow( int tid ) //删除工作流
		{
			try
			{
				wf.DelTempletWorkFlow( tid );
				return "";
			}
			catch( Exception ex )
			{
				return ex.Message;
			}
		}

		/// <summary>
		/// Stops at once when Data.RightRout returns true. The description file is read again from
		/// the per-session folder, and a password-protected pack is accepted only after ProcessPack
		/// has set BackupPackValidated.
		/// </summary>
		[WebMethod]
		public static string RestoreBackup( int _folderid, bool overWrite )
		{
			GlobalWords gw = new GlobalWords();
			if( Data.RightRout() )
				return "{complete:0,msg:'根据系统的授权状态，不能添加更多数据！请注册或升级授权以解除此限制。'}";
			gw.unzipPath = HttpContext.Current.Server.MapPath( "." ) + "\\Temp\\UnZip_" + HttpContext.Current.Session.SessionID + "\\";
			try
			{
				string fileMatching = getBakInfoFile( gw.unzipPath ); //查找备份描述文件
				if( string.IsNullOrEmpty( fileMatching ) )
					return "{complete:false,msg:'备份中缺少必要的文件！'}";

				//获取备份中的备份信息
				List<DataBackup> backups;
				using( FileStream fs = new FileStream( fileMatching, FileMode.Open ) )
				{
					BinaryFormatter bf = new BinaryFormatter { Binder = new TempletFileBinder() }; //只认备份文件中的类型
					try
					{
						object t = bf.Deserialize( fs );
						if( t is BackupPack ) //导出时设置了密码
						{
							BackupPack pack = (BackupPack)t;
							if( !string.IsNullOrEmpty( pack.HashedPassword ) && HttpContext.Current.Session["BackupPackValidated"] == null )
								return "{complete:4, msg:'密码错误！'}";
							backups = pack.Backups;
						}
						else  //兼容旧的备份文件
							backups = (List<DataBackup>)t;
					}
					catch
					{
						return "{complete:0,msg:'备份中的数据文件无效！'}";
					}
				}

				Dictionary<string, Templet> restoredSchems = new Dictionary<string, Templet>(); //用于保存已恢复元数据的表
				foreach( DataBackup bak in backups )
				{
					Templet t = bak.Templet;
					gw.bakFields = bak.Fields;
					// Any positive default directory is reset to 0.
					if( t.DefaultDir > 0 ) t.DefaultDir = 0;
					gw.curTemplet = Templets.getTemplet( t.TableName ); //查找当前环境中是否已经存在同名表
					int _tid;
					// Overwriting needs full power over the existing template. The backup takes
					// over the current template's ID, and its fields follow. Current fields are
					// first marked deleted; a backup field matching one by Name and ValueType
					// takes its ID and clears the mark, while an unmatched one gets New = null.
					if( gw.curTemplet != null && overWrite != false ) //已经存在同名表且允许覆盖
					{
						if( Power.getTempletPower( gw.curTemplet.ID ).MainPower != OperatePower.All ) //没有表管理权限
							return "{complete:0,msg:'恢复《" + gw.curTemplet.Name + "》时出错：没有权限！'}";

						//执行覆盖操作
						if( gw.curTemplet.ID != t.ID ) //当前模板ID与备份模板ID不一致,则改用当前模板ID
						{
							t.ID = gw.curTemplet.ID;
							gw.bakFields.ForEach( fld => fld.TempletID = gw.curTemplet.ID ); //还要刷新字段的模板ID
						}
						t.FolderID = _folderid;

						Templets.Update( t );  //数据库元数据的恢复,根据模板中ID匹配
						Data.ClearObjItem( gw.curTemplet.ID ); //清空原先的表数据,重建附件和关系所需要的表和字段

						gw.curFields = Fields.getFields( gw.curTemplet.ID, false, false );
						gw.curFields.ForEach( f => f.Deleted = true );
						gw.bakFields.ForEach( delegate( Field fld )
						{
							Field f = gw.curFields.Find( fd => fd.Name == fld.Name && fd.ValueType == fld.ValueType );
							if( f == null ) //备份中有而当前模板中没有的字段
								fld.New = null; //数据文件恢复时将会尝试添加此字段
							else
							{
								f.Deleted = false;
								fld.ID = f.ID;
							}
						} );

						// The workflow gets ID 0 and the restored template's ID. FieldMaps maps
						// backup field IDs to names, and the names are looked up in the current
						// template to map old IDs to current ones. Each node's editable and hidden
						// lists are rebuilt, and IDs with no match are dropped. Example: map
						// {7:"Amount"}, where current Amount has ID 12, turns editable [7, 9] into
						// [12].
						_tid = t.ID;
						//若工作流与会签有交集,故把恢复工作流的进程放在最后
						if( t.WorkFlow != null )
						{
							WorkFlow wfl = t.WorkFlow;
							wfl.ID = 0;
							wfl.TempletID = _tid;

							if( wfl.FieldMaps != null ) //更新工作流的域值管理对应关系
							{
								Dictionary<int, int> dicField = new Dictionary<int, int>();
								foreach( KeyValuePair<int, string> p in (Dictionary<int, string>)wfl.FieldMaps ) //备份中的ID,Name
								{
									gw.curField = Fields.getField( _tid, p.Value );
									if( gw.curField != null )
										dicField.Add( p.Key, gw.curField.ID ); //备份中的ID, 当前模板中的ID
								}

								foreach( FlowNode _node in wfl.FlowNodes )
								{
									if( _node.Power.EditableFieldIds != null && _node.Power.EditableFieldIds.Count > 0 )
									{
										List<int> fIds = new List<int>( _node.Power.EditableFieldIds );
										_node.Power.EditableFieldIds.Clear();

										foreach( int id in fIds )
										{
											if( dicField.TryGetValue( id, out int i ) )
												_node.Power.EditableFieldIds.Add( i );
										}
									}

									if( _node.Power.HiddenFieldIds != null && _node.Power.HiddenFieldIds.Count > 0 )
									{
										List<int> fIds = new List<int>( _node.Power.HiddenFieldIds );
										_node.Power.HiddenFieldIds.Clear();

										foreach( int id in fIds )
										{
											if( dicField.TryGetValue( id, out int i ) )
												_node.Power.HiddenFieldIds.Add( i );
										}
									}
								}
							}
							wf.Save( wfl );
						}
					}
					else //不允许覆盖且存在欲恢复表的重名表,则表名改为模板名
					{
						// Without overwrite, restoring needs the create-template right. The schema
						// is added as a new template, and the original table name is recorded for
						// FixTableName.
						if( !ui.My.RolePower.EnCreatTemplet )
							return "{complete:0,msg:'恢复《" + t.Name + "》时出错：该操作需要模板创建权限！'}";

						string oldTableName = t.TableName;
						_tid = Templets.AddTempletSchema( t, gw.bakFields, _folderid, true );
						restoredSchems.Add( oldTableName, t );
					}

					//根据模板类型恢复对应的数据
					Templets.RestoreData( bak, _tid, gw.unzipPath );
				}
				// Table names are fixed once, after every backup has been restored.
				Templets.FixTableName( restoredSchems );

				//优化表索引
				DbHelper.OptimizeIndex( backups.ConvertAll<Templet>( bak => bak.Templet ) ); //重新建立索引

				//恢复文件
				Regex reg = new Regex( Comm.getUploadAllowedExts( false, false ), RegexOptions.Compiled | RegexOptions.IgnoreCase );
				int ignoreFileCount = 0;
				string[] uploadDirs = new string[] { "UploadFiles", "UploadPicts", "UserFiles\\files", "UserFiles\\images", "UserFiles\\flash" };
				for( var i = 0; i < uploadDirs.Length; i++ ) //允许上传和恢复的文件所在的目录
				{
					string dir = uploadDirs[i];
					string dirOld = gw.unzipPath + dir + "\\";
					if( Directory.Exists( dirOld ) )
					{
						// The target is the source path with the relative
						// "Temp\UnZip_<session>\<dir>" segment replaced by the new directory name.
						// Example: ...\Temp\UnZip_s\UploadFiles\a.doc becomes
						// ...\UploadFiles\<DatabaseType>\a.doc. Existing targets are set to Normal
						// attributes before being overwritten.
						string dirRoot = "Temp\\UnZip_" + HttpContext.Current.Session.SessionID + "\\" + dir;
						string dirNew = dir;
						if( dir == "UploadFiles" || dir == "UploadPicts" ) dirNew += "\\" + Sys.DatabaseType; //表示此类备份文件将全部恢复为当前数据库兼容格式
						else
						{
							string s = dirOld.Replace( dirRoot, dirNew );
							if( !Directory.Exists( s ) )
								Directory.CreateDirectory( s );
						}

						File.Delete( dirOld + "Thumbs.db" );
						string[] files = Directory.GetFiles( dirOld );
						foreach( string file in files )
						{
							if( reg.IsMatch( file ) )
							{
								string nfile = file.Replace( dirRoot, dirNew );
								if( File.Exists( nfile ) ) File.SetAttributes( nfile, FileAttributes.Normal );
								File.Copy( file, nfile, true );
							}
							else
								ignoreFileCount++;
						}
					}
				}
				string msg2 = "";
				if( ignoreFileCount > 0 )
					msg2 = "待恢复的文件中有" + ignoreFileCount + "个因为不是允许上传的文件类型而被忽略！";

				//写操作日志
				Users.OperaLog( "向系统中恢复了数据" );

				return "{complete:1,msg:'" + msg2 + "'}";
			}
			catch( Exception ex )
			{
				return "{complete:0,msg:'" + ui.ProcessMsgForJs( ex.Message ) + "'}";
			}
			finally
			{
				//清除临时文件
				if( HttpContext.Current.Request.ServerVariables["Server_SoftWare"].IndexOf( "UltiDev" ) > -1 ) //Cassini没有常驻进程，可能造成服务器未释放文件
				{
					// gw.unzipPath is set, so Delete removes the unzip folder on a new thread. The
					// other branch deletes it inline.
					ThreadStart ts = new ThreadStart( gw.Delete );
					new Thread( ts ).Start();
				}
				else
					Util.DeleteFolder( gw.unzipPath, false );
			}
		}

		protected void AttMouseEvent( object sender, EventArgs e )
		{
			//此方法的作用，让选择框跟随单击的项，
			//没有采用js的原因，在于此事件方法激发后要重新绑定对象，这绑定中可能存在焦点项，这时在脚本中可以根据情况设定焦点项，后台写脚本则失去此机会
			Control c = (Control)sender;
			// The script key includes the control ID, so each clicked control registers its own
			// script.
			ScriptManager.RegisterStartupScript( c, GetType(), "AttMouseEvent_" + c.ID, "attMouseEvent('" + c.ClientID + "');", true );
		}  

		protected void InitBuild( object sender, EventArgs e )
		{
			ScriptManager.RegisterStartupScript( build, GetType(), "InitBuild", "initBuild();", true );
		}

		/// <summary>
		/// The folder and its templates are deleted, the ordering entries removed and the settings
		/// saved before the thread starts. With unzipPath still null, gw.Delete then cleans up the
		/// uploaded files.
		/// </summary>
		protected void DelFolder( object sender, EventArgs e )//删 除文 件夹
		{
			GlobalWords gw = new GlobalWords();
			gw.templetFolderId = int.Parse( curFolderId.Value );
			Templets.delTempletFolder( gw.templetFolderId ); //第一步，处理表及目录表
			Sys.TempletOrders.RemoveOrders( gw.templetFolderId );  //再处理设计中心的排序项
			Sys.Save(); //保存设计中心的设备调整
			gw.pc = Profile;
			new Thread( new ThreadStart( gw.Delete ) ).Start(); //第二步，处理附件,因为一删除表目录及表时，附件也将被清除，故表目录和表的清除不能放入子线程中
			BindTempletFolders();
		}

		/// <summary>
		/// A search clears the folder area and lists the templates matching the trimmed keyword.
		/// Any other sender rebinds the current folder's subfolders and templates.
		/// </summary>
		protected void BindAll( object sender, EventArgs e )
		{
			if( sender == seek ) //点击搜索按钮
			{
				upDirs.ContentTemplateContainer.Controls.Clear();  //清空所有文件夹Div
				upDirs.Update();
				string keyword = Request.Form[postEventArgumentID];
				if( !string.IsNullOrEmpty( keyword ) ) keyword = keyword.Trim();
				BindTemplets( keyword );
			}
			else
			{
				BindTempletFolders();  //设计中心更换过目录之后也需要重新绑定
				BindTemplets( null ); //参数为null表示不进行搜索，按目录显示
			}
		}

		/// <summary>
		/// A folder is listed for a system administrator, or when ExistChildren finds one of the
		/// visible templates under it. The update panel is refreshed only on postback.
		/// </summary>
		void BindTempletFolders()
		{
			upDirs.ContentTemplateContainer.Controls.Clear();

			StringBuilder sb = new StringBuilder();

			List<TempletFolder> tfs = Templets.getSubFolders( folderid, (SortSetting)ViewState["Sort"] );

			List<Templet> ss = Templets.getTemplets( designMode ? OperatePower.All : OperatePower.Read, true ); //性能提升
			ss.RemoveAll( t => Power.getTempletPower( t.ID ).Visible == false );

			foreach( TempletFolder tf in tfs ) //添加目录节点
			{
				if( ui.My.RolePower.SysAdmin || Templets.ExistChildren( tf.ID, ss ) ) //超级管理员，或者在目标目录下面包含有有权限的模板，才显示目录
					sb.Append( "<div class='obj templetdir'><div></div>" ).Append( "<span id='D" ).Append( tf.ID ).Append( "'>" ).Append( tf.Name ).Append( "</span></div>" );
			}

			upDirs.ContentTemplateContainer.Controls.Add( new LiteralControl( sb.ToString() ) );

			if( IsPostBack ) upDirs.Update(); //回发时更新目录区域
		}

		/// <summary>
		/// A null keyword lists the current folder. A non-null keyword searches by name, and an
		/// empty keyword keeps every template. An empty folder on first design-mode load shows a
		/// prompt when pop-up help is not allowed.
		/// </summary>
		protected void BindTemplets( string keyword )
		{
			StringBuilder sb = new StringBuilder();

			List<Templet> sss = Templets.getTemplets( designMode ? OperatePower.All : OperatePower.Read, true ); //性能提升
			if( keyword != null ) //搜索满足条件的表
			{
                if (!string.IsNullOrEmpty(keyword)) sss.RemoveAll(t => !t.Name.Contains(keyword));
                Page.Title = ( designMode ? "设计中心" : Sys.DataCenterText ) + " > 搜索结果";
			}
			else //没有进行搜索则按照目录显示
			{
				sss.RemoveAll( t => t.FolderID != folderid );
				if( sss.Count == 0 && !IsPostBack && designMode && !ui.AllowPopHelp( "templets" ) )
					ClientScript.RegisterStartupScript( GetType(), "ShowPrompt", "if($('div.templetdir').length==0)What('noTemplets', '提示');", true );
			}

			// Only visible templates are listed. Data administrators, and users whose ReadPower is
			// int.MaxValue with no read conditions, get adm='1' and a record count. Users who can
			// add get add='1'. The rest get a plain entry, and the selection checkbox appears only
			// when curAdm holds.
			if( !designMode )//数据中心：按权限显示模板及其筛选器
			{
				StringBuilder sb2 = new StringBuilder();
				bool adm = !IsMobile && ui.My.TempletAdmin; //提取全局变量减少重复运算
				foreach( Templet t in sss )//添加文件节点
				{
					TempletPower tp = Power.getTempletPower( t.ID );
					if( tp.Visible )
					{
						bool db = Power.EnDataAdmin( t.ID, tp ); //此表中数据有管理权限，对有模板管理权限的用户有效
						bool curAdm = adm && db && !Power.Protected( t, Operate.Edit );  //移动端不能进行批量管理，同时没有该模板的管理权限也不能进行批量管理

						string cls = "obj data t" + t.ID;
						if( db || ( tp.ReadPower == int.MaxValue && !Util.Have(tp.ReadConditions) ) ) //有数据管理权限或者没有查看条件
						{
							sb.Append( "<div adm='1' class='" + cls + "'><div><b title='数量'>" + Templets.Count( t.TableName ) + "</b></div><span tid='" + t.ID + "'" );
							if( curAdm ) sb.Append( " class='c'>" + t.Name + "</span><input type='checkbox' class='r' /></div>" );
							else sb.Append( ">" + t.Name + "</span></div>" );
						}
						else if( Power.Addable( t.ID, tp, false ) ) //有新建权限
						{
							sb.Append( "<div add='1' class='" + cls + "'><div></div><span tid='" + t.ID + "'" );
							if( curAdm ) sb.Append( " class='c'>" + t.Name + "</span><input type='checkbox' class='r' /></div>" );
							else sb.Append( ">" + t.Name + "</span></div>" );
						}
						else
							sb.Append( "<div class='" + cls + "'><div></div>" ).Append( "<span tid='" + t.ID + "'>" ).Append( t.Name ).Append( "</span></div>" );

						// Visible filters become advanced-search links. Names are trimmed by
						// TrimStr(8), with the full name as a title when shortened. The links go
						// into a hidden div with id f plus the template ID.
						StringBuilder sbf = new StringBuilder(); //生成高级搜索链接
						foreach( Filter f in t.Filters )
							if( f.Visible )
							{
								sbf.Append( "<a href='advSearch.aspx?tid=" ).Append( t.ID ).Append( "&mode=applyFilter&filterName=" ).Append( Server.UrlEncode( f.Name ) ).Append( "'" );
								string fname = f.Name.TrimStr( 8 );
								if( fname.Length < f.Name.Length )
									sbf.Append( " title='" ).Append( f.Name ).Append( "'" );
								sbf.AppendLine( ">" + fname + "</a>" );
							}
						if( sbf.Length > 0 )
						{
							sb2.AppendLine( "<div id='f" + t.ID + "' class='hide'>" );
							sb2.AppendLine( sbf.ToString() );
							sb2.AppendLine( "</div>" );
						}
					}
				}
				filters.InnerHtml = sb2.ToString();
			}
			else //添加文件节点
			{
				// Design-mode entries carry a wf class when the template has a workflow. Only
				// non-mobile clients get the selectable class and checkbox.
				if( IsMobile )
				{
					foreach( Templet t in sss )//添加文件节点
						sb.Append( "<div class='obj templet" + ( t.WorkFlow == null ? "" : " wf" ) + " t" + t.ID ).Append( "'><div></div><span tid='" ).Append( t.ID ).Append( "'>" ).Append( t.Name ).Append( "</span></div>" );
				}
				else
				{
					foreach( Templet t in sss )//添加文件节点
						sb.Append( "<div class='obj templet" + ( t.WorkFlow == null ? "" : " wf" ) + " t" + t.ID ).Append( "'><div></div><span tid='" ).Append( t.ID ).Append( "' class='c'>" ).Append( t.Name ).Append( "</span><input type='checkbox' class='r' /></div>" );
				}
				filters.Visible = false;
			}

			objsDiv.ContentTemplateContainer.Controls.Clear();
			objsDiv.ContentTemplateContainer.Controls.Add( new LiteralControl( sb.ToString() ) );

			if( IsPostBack ) objsDiv.Update();
		}

		/// <summary>
		/// The postback argument holds the chosen directory id, which must parse as an int. The
		/// parent and relation lists are rebound for the current template because they depend on
		/// its directory.
		/// </summary>
		protected void DirChanged( object sender, EventArgs e )
		{
			string s = Request.Form[postEventArgumentID];
			aDefaultDir.Attributes["dirid"] = s;
			aDefaultDir.InnerText = Dirs.getDirById( int.Parse( s ) ).DirName;
			if( !rbDir.Checked ) rbDir.Checked = true;
			rbNone.Checked = false;

			//重新绑定父模板
            int tid = Convert.ToInt32(curTempletId.Value);
            Templet curTemplet = Templets.getTempletById(tid);
            List<Templet> ss = Templets.getTemplets();
            BindParentTemplets(curTemplet, ss);

            //重绑定关联模板，因为在关联模板执行的查询过滤筛选条件可能因为该使用模板所使用的目录改变而不存在
            BindRelationsAndUnions( curTemplet);
		}

		/// <summary>
		/// Passes the current template id and the posted directory id to Data.MoveToDir.
		/// </summary>
		protected void RemoveTo( object sender, EventArgs e )
		{
			string curDirID = Request.Form[postEventArgumentID];
			Data.MoveToDir( int.Parse( curTempletId.Value ), int.Parse( curDirID ), null );
			dm.RegisterScript( "ShowMsgPop('操作成功！');" );
		}

		protected void MakeExcelTemplet( object sender, EventArgs e )
		{
			int tid = int.Parse( curTempletId.Value );
			FileInfo fi = ExcelHelper.MakeExcelTemplet( tid );
			dm.RegisterScript( "down('" + fi.Name + "',null,'TempData');" );
		}

		/// <summary>
		/// A CommandArgument of "0" blocks the export. Otherwise the export uses the template's
		/// default sort and name, the user's system-admin flag and the table's record count.
		/// </summary>
		protected void ToExcel( object sender, EventArgs e ) //导数据
		{
			if( btnToExcel.CommandArgument == "0" ) //数据禁止导出
			{
				dm.RegisterScript( "alert('此类数据已被设定为禁止导出！');" );
			}
			else
			{
				int tid = int.Parse( curTempletId.Value );
				Templet t = Templets.getTempletById( tid );
				getData_setting set = new getData_setting( GettingDataWay.Templet, tid ) //导出时按照模板自身的排序
				{ SortSetting = t.ViewSetting.DefaultSort, Description = t.Name };
				FileInfo fi = ExcelHelper.ExportExcel( tid, set, null, false, ui.My.RolePower.SysAdmin, Templets.Count( t.TableName ), null ); //这里的totalCount可以为空，是由于AllowPaging已经为false
				dm.RegisterScript( "down('" + fi.Name + "',null,'TempData');" );
			}
		}

		//嵌套类
		class GlobalWords
		{
			//恢复数据
			public string unzipPath; //此变量作为参数，供数据恢复时使用
			/// <summary>
			/// Shared by RestoreBackup's loop and lambdas, so each backup overwrites these fields
			/// in turn.
			/// </summary>
			public Templet curTemplet;
			public List<Field> curFields = null;
			public List<Field> bakFields = null;
			public Field curField;

			public int templetFolderId; //此变量作为内部类的参数
			/// <summary>
			/// Run as a thread start. A null unzipPath, set that way by DelFolder, means cleaning
			/// uploaded files; otherwise it deletes the restore's unzip folder.
			/// </summary>
			public void Delete()
			{
				if( this.unzipPath == null ) //此段用于删除模板文件夹
				{
					Comm.CleanUploadedFiles();
				}
				else //此段用于删除备份文件临时解压文件
				{
					Util.DeleteFolder( this.unzipPath, false );
				}
				
			}

			//附件数据库处理
			public ProfileCommon pc = null;
		}
	}
}
