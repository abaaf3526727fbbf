/*
 * Turns each incoming WeChat text message into a reply string and saves media that users send as
 * shared files. toResponse tries a fixed series of handlers in order: strict replies, "me",
 * pending field prompts, option taps, the template list, a template's field list, field queries,
 * help, Markdown posts, fuzzy replies, greeting, lettered record shortcuts, and finally a default
 * menu. The handlers share per-user state in HttpRuntime.Cache keyed by openid. "cmd_" holds a
 * field command waiting for its keyword, "ac_" maps tappable options to their command, and "wx_"
 * is a letter index that is only read here. Replies are kept within 2047 UTF-8 bytes using TooLong
 * and RemoveLastLine.
 */
using CommonMark;
using velleno.Model;
using Senparc.NeuChar;
using Senparc.NeuChar.Entities;
using Senparc.Weixin.MP.Containers;
using Senparc.Weixin.Work.AdvancedAPIs;
using Senparc.Weixin.Work.Containers;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Net;
using System.Text;
using System.Text.RegularExpressions;
using System.Web;

namespace velleno.WeixinHandler
{
  static partial class WxHelper
  {
    /// <summary>
    /// For Work apps the full URL is wrapped in an OAuth2 code request with snsapi_base scope, so
    /// the page opens with a user code; other app types get the plain full URL.
    /// </summary>
    internal static string getUrl(QyApp app, string url)
    {
      if (app.Type == WeixinAppType.Work)
        return OAuth2Api.GetCode(app.CorpID, Comm.getFullUrl(url, true), app.ID, app.AgentID.ToString(), "code", "snsapi_base");
      return Comm.getFullUrl(url, true);
    }

    /// <summary>
    /// ToUserName names the app account and FromUserName names the WeChat user; both are
    /// URL-encoded into the bind page query.
    /// </summary>
    internal static string getBindUrl(RequestMessageBase req)
    {
      return Sys.InternetUrl + "userbind.aspx?app=" + HttpUtility.UrlEncode(req.ToUserName) + "&appuser=" + HttpUtility.UrlEncode(req.FromUserName);
    }

    /// <summary>
    /// The limit counts UTF-8 bytes, not characters; for example 700 Chinese characters at 3 bytes
    /// each make 2100 bytes, which is too long.
    /// </summary>
    internal static bool TooLong(string content)
    {
      return Encoding.UTF8.GetByteCount(content) > 2047;
    }

    internal static string toResponse(string input, string userName, QyApp app, string openid)
    {
      if (Util.Is(Sys.LicenseType, RightType.Base, RightType.Middle, RightType.Base))
        return "系统当前的授权不支持微信高级功能，请联系管理员升级授权！";

      string replyMsg;
      // Strict replies are matched against the raw input, before trimming and before the user is
      // resolved, so a key must match exactly.
      if (Sys.Weixin.StrictReplies != null && Sys.Weixin.StrictReplies.TryGetValue(input, out replyMsg))
        return replyMsg;

      var an = Users.IsAnonymous(userName);
      if (an)
        userName = "匿名";
      // Anonymous senders run under the fixed label, so every later power check is made for that
      // name.
      Util.SetPrincipal(userName);
      input = input.Trim();
      if (string.Equals(input, "me", StringComparison.OrdinalIgnoreCase))
      {
        if (!an)
          return "当前绑定用户：" + userName;
        return "尚未绑定账户！";
      }

      // A pending field command is used once. It is removed even if expired; if it is under 20
      // minutes old the input becomes its keyword, so "2.5" followed by "北京" runs Query("2.5 北京").
      // Input that is itself a new no-keyword field command skips this step.
      if (HttpRuntime.Cache["cmd_" + openid] is KeyValuePair<string, DateTime> cache && !Regexes.regQnokey.IsMatch(input))
      {
        HttpRuntime.Cache.Remove("cmd_" + openid);
        if (cache.Value > DateTime.Now.AddMinutes(-20))
        {
          var ncmd = cache.Key + " " + input;
          return Query(ncmd, openid, app);
        }
      }

      // "ac_" maps each offered option key to the field command that showed it, so tapping "是"
      // after "1.3" runs Query("1.3 是"). This entry is not removed, so options stay usable.
      var xcache = HttpRuntime.Cache["ac_" + openid] as Dictionary<string, string>;
      string value;
      if (xcache != null && xcache.TryGetValue(input, out value))
        return Query(value + " " + input, openid, app);

      string url, content;
      if (string.Equals(input, "Q", StringComparison.OrdinalIgnoreCase))
      {
        var templets = getReadableTemplets(userName);
        if (templets.Count == 0)
          return "没有可供查询的数据！";

        var power = Power.getRolePowerForUser(userName);
        var sb = new StringBuilder("请输入数字, 或点击一项:\n" + SepLine);
        var offset = sb.Length;
        // Collects every table that another template names in a SynDelete relation.
        var tidsHas2Queriable = new HashSet<string>();
        foreach (var x in Templets.getTemplets())
          if (x.Relations != null)
            foreach (var relation in x.Relations)
              if (relation.SynDelete)
                tidsHas2Queriable.Add(relation.TempletTable);
              
        foreach (var t in templets)
        {
          // A template is left out when it has a negative DefaultDir, no relations of its own, and
          // appears as a SynDelete target. Templates the user cannot see are also skipped unless
          // the user is SysAdmin.
          var nonsense = t.DefaultDir < 0 && !Util.Have(t.Relations) && tidsHas2Queriable.Contains(t.TableName);
          if (nonsense || !power.SysAdmin && !Power.getTempletPower(t.ID).Visible)
            continue;
          sb.AppendLine("<a href=\"weixin://bizmsgmenu?msgmenucontent=" + t.ID + "&msgmenuid=1\">" + t.ID + " " + t.Name + "</a>");
          // sb.Length counts characters, so this is only a coarse stop; the byte check below does
          // the exact trimming.
          if (sb.Length > 2047)
            break;
        }
        // offset is the header length, so equality means no template line was added.
        if (sb.Length == offset)
          return "没有可查询的数据！";

        url = "\n<a href=\"" + getUrl(app, "select.aspx?action=Search") + "\">进入系统搜索</a>";
        content = sb.ToString() + url;
        if (!TooLong(content))
          return content;

        url = url.Insert(0, "\n…\n<a href=\"" + getUrl(app, "codes.aspx") + "\">查看全部代码</a>");
        // The trailing newline is trimmed so that RemoveLastLine drops a whole entry. The do-while
        // removes at least one line, then keeps removing until the text plus the "all codes" link
        // fits.
        content = sb.ToString().TrimEnd('\n');
        do
          content = RemoveLastLine(content);
        while (TooLong(content + url));

        return content + url;
      }
      else if (Regex.IsMatch(input, @"^Q?\d+$", RegexOptions.IgnoreCase))
      {
        int tid;
        // The Q prefix is stripped before parsing; a number too large for int leaves templet null
        // and falls back to a fuzzy reply or the not-found text.
        var templet = int.TryParse(input.TrimStart('Q', 'q'), out tid) ? Templets.getTempletById(tid) : null;
        if (templet == null)
          return Util.NoneAs(getFuzzyMatched(input), "找不到指定的查询目标！");
        
        var tp = Power.getFreshTempletPower(tid, userName);
        if (tp.MainPower == OperatePower.None)
          return "无效的查询指令！";
        
        // Upper-casing keeps a typed Q, so the example reads "Q12.2 Tony" or "12.2 Tony" to match
        // what the user entered.
        var tcode = input.ToUpper();
        var fields = Fields.getFields(tid, true, true);
        var start = "输入数字及关键字, 或点击:\n\n";
        var end = "\n查询示例: " + tcode + ".2 Tony\n更多用法: ?\n<a href=\"" + getUrl(app, "advSearch.aspx?tid=" + tid.ToString()) + "\">高级搜索</a>";

        var sb = new StringBuilder(start);
        // Powers come from getFreshTempletPower, and file/photo fields are judged on their real
        // field.
        fields.RemoveAll(f => Fields.getRealField(f).IsFilePhoto || !Power.FieldReadable(f, tp));
        if (fields.Count == 0)
          return "《" + templet.Name + "》中没有可读字段！";
        // Sorting by ID lists field codes in ascending order, which also decides which ones
        // survive trimming.
        fields.Sort((x, y) => x.ID.CompareTo(y.ID));
        foreach (var f in fields)
        {
          var fcode = tcode + "." + f.ID;
          sb.Append("<a href=\"weixin://bizmsgmenu?msgmenucontent=" + fcode + "&msgmenuid=1\">" + fcode + " " + f.Name + "</a>\n");
          if (sb.Length > 2047)
            break;
        }

        content = sb.ToString() + end;
        if (!TooLong(content))
          return content;

        end = end.Insert(0, "\n…\n<a href=\"" + getUrl(app, "codes.aspx?tid=" + tid.ToString()) + "\">查看全部字段代码</a>\n");
        content = sb.ToString().TrimEnd('\n');

        // Same trimming as the template list: drop trailing entries until the text plus the
        // field-code link fits.
        do
          content = RemoveLastLine(content);
        while (TooLong(content + end));

        return content + end;
      }
      else if (Regexes.regQt.IsMatch(input) || Regexes.regQf.IsMatch(input))
      {
        // Only the form without a keyword opens a prompt; input carrying a keyword goes straight
        // to Query below.
        var m = Regexes.regQnokey.Match(input);
        if (m.Success)
        {
          var templet = Templets.getTempletById(int.Parse(m.Groups["tid"].Value));
          if (templet == null) return "无效的查询指令！";
          var field = Fields.getFieldById(int.Parse(m.Groups["fid"].Value));
          if (field == null) return "无效的查询指令！";
          // Stores the command with the current time so the next message is read as its keyword
          // (see the "cmd_" check above).
          HttpRuntime.Cache["cmd_" + openid] = new KeyValuePair<string, DateTime>(input, DateTime.Now);
          var dict = new Dictionary<string, string>();
          field = Fields.getRealField(field);
          if (field.DataType == DataType.SingleList || field.DataType == DataType.MultipleList)
          {
            // List fields offer each option as both key and label.
            foreach (var opt in field.Options)
              dict[opt] = opt;
          }
          else
          {
            var tp = Fields.getDbtype(field);
            if (tp == System.Data.DbType.Boolean)
            {
              dict.Add("是", "是");
              dict.Add("否", "否");
            }
            else if (tp == System.Data.DbType.DateTime)
            {
              // Keys are search values and values are labels: a day as yyyy-MM-dd, a month as
              // yyyy-MM, a year as four digits. The formats differ, so dict.Add never sees a
              // duplicate key.
              var now = DateTime.Now;
              dict.Add(now.ToString("yyyy-MM-dd"), "今天");
              dict.Add(now.AddDays(-1).ToString("yyyy-MM-dd"), "昨天");
              dict.Add(now.ToString("yyyy-MM"), "本月");
              dict.Add(now.AddMonths(-1).ToString("yyyy-MM"), "上月");
              dict.Add(now.Year.ToString(), "今年");
              dict.Add(now.AddYears(-1).Year.ToString(), "去年");
            }
          }
          if (dict.Count > 0)
          {
            content = "查找" + templet.Name + "，请输入\"" + field.Name + "\"关键字，或选择：\n\n";
            xcache = new Dictionary<string, string>();
            foreach (var kv in dict)
            {
              var s = "<a href=\"weixin://bizmsgmenu?msgmenucontent=" + kv.Key + "&msgmenuid=1\">" + kv.Value + "</a>\n";
              // Options stop at the first one that would push the reply past the limit. Only
              // options actually shown are recorded in xcache.
              if (TooLong(content + s))
                break;
              content += s;
              xcache[kv.Key] = input;
            }
            // This replaces any earlier option map for this user, so old options no longer
            // resolve.
            HttpRuntime.Cache["ac_" + openid] = xcache;
            return content.TrimEnd('\n');
          }
          return "查找" + templet.Name + "，请输入\"" + field.Name + "\"关键字：";
        }
        return Query(input, openid, app);
      }
      else if (Regex.IsMatch(input, @"^[?？]$", RegexOptions.IgnoreCase))
      {
        var sb = new StringBuilder("例: 2.5 北京，查表2中字段5包含北京的记录。\n其中空格表示包含，可改为:\n");
        sb.Append(SepLine);
        sb.AppendLine("= 等于");
        sb.AppendLine("> 大于");
        sb.AppendLine(">= 大于等于");
        sb.AppendLine("< 小于");
        sb.AppendLine("<= 小于等于");
        sb.AppendLine("!= 不等于");
        sb.AppendLine("! 不包含");
        sb.AppendLine("- 介于,后跟起止值,空格分隔");
        sb.AppendLine("max 最大的N条记录,后跟数字");
        sb.AppendLine("min 最小的N条记录,后跟数字");
        sb.Append("\n示例: \n" + SepLine);
        sb.AppendLine("1.1=2020，查2020年的合同");
        sb.AppendLine("1.1-6 10，查6到10岁的学生");
        sb.AppendLine("1.1=，查没填电话的人员");
        sb.AppendLine("1.1 A B，查号码含A或B的订单");
        sb.AppendLine("1.1=否，查未审核的文件");
        sb.AppendLine("1.1max3，查最贵的三种商品");
        sb.AppendLine("1Tom，在所有字段中搜索Tom");
        return sb.ToString();
      }
      else if (Regexes.regMarkTitle.IsMatch(input))
      {
        var power = Power.getRolePowerForUser(userName);
        if (!power.InfoPower.AllowPublish)
          return "您没有发布" + Sys.InfoType + "的权限！";
        var m = Regexes.regMarkTitle.Match(input);
        var title = m.Value;
        var subject = title.Trim('#').Trim();
        string infoCate = "";
        // A {category} in the title is removed from the subject. It is kept only if it appears in
        // InfoCategory, split on ASCII or full-width commas and compared case-insensitively;
        // otherwise it becomes empty.
        var t = Regex.Match(subject, @"\{\S+\}");
        if (t.Success)
        {
          subject = subject.Replace(t.Value, "");
          infoCate = t.Value.Trim('{', '}');
          var cates = Sys.InfoCategory.Split(",，".ToCharArray(), StringSplitOptions.RemoveEmptyEntries);
          if (!cates.Contains(infoCate, StringComparer.OrdinalIgnoreCase))
            infoCate = "";
        }
        if (string.IsNullOrEmpty(subject))
          return "必须输入标题！";
        if (subject.Length > 255)
          return "标题过长！";
        // The body is everything after the matched title. The 5-character minimum is checked
        // before the Markdown-to-HTML conversion.
        var body = input.Remove(0, m.Value.Length);
        var minLen = 5;
        if (body.Length < minLen)
          return "发布" + Sys.InfoType + "要求内容不少于" + minLen + "个字！";
        body = CommonMarkConverter.Convert(body);
        var info = new Info();
        info.Author = userName;
        info.Title = subject;
        info.Category = infoCate;
        info.Content = body;
        info.SecLevel = 0;
        // A post is saved as already audited when the user may administer info or article audit is
        // switched off.
        info.Audited = power.InfoPower.AllowAdmin || !Sys.InfoAudit.ArticleAudit;
        var id = Infos.saveInfo(info, false);
        var url1 = getUrl(app, "info.aspx?id=" + id);
        // The delete link carries a lower-case MD5 of "delinfo:" plus the id plus Sys.Api.Secret
        // as its sign parameter.
        var url2 = getUrl(app, "get.aspx?action=audit&do=delinfo&id=" + id + "&sign=" + Util.MD5("delinfo:" + id + ":" + Sys.Api.Secret, false).ToLower());
        return "发布成功！ <a href=\"" + url1 + "\">查看</a>\u3000<a href=\"" + url2 + "\">删除</a>";
      }
      else if (!string.IsNullOrWhiteSpace(content = getFuzzyMatched(input)))
      {
        return content;
      }
      else if (input == "我")
      {
        return "您好！" + Users.getDisplayName(userName);
      }
      else if (Regex.IsMatch(input, @"^[a-z]$", RegexOptions.IgnoreCase)
          && HttpRuntime.Cache["wx_" + openid] is Dictionary<string, ObjIndex> indice
          && indice.TryGetValue(input.ToLower(), out var idx)
          && !string.IsNullOrEmpty(content = getRecord(idx.TempletID, idx.RecordID, app)))
      {
        return content;
      }

      var power2 = Power.getRolePowerForUser(userName);
      url = "https://www.jianshu.com/p/191d1e21f7ed";
      // The default menu always offers Q and the system link; the publishing hint appears only for
      // users allowed to publish.
      content = "<a href=\"weixin://bizmsgmenu?msgmenucontent=Q&msgmenuid=1\">输入Q，获取查询提示</a>；\n或直接输入查询命令\n" + SepLine;
      if (power2.InfoPower.AllowPublish)
        content += "可发送如下格式消息来发布" + Sys.InfoType + "(支持<a href=\"" + url + "\">Markdown</a>语法)：\n# 会议通知\n下午两点开评审会…\n" + SepLine;

      content += "<a href=\"" + getUrl(app, "default.aspx") + "\">进入系统</a>";
      return content;
    }

    internal static string getRecord(int tid, int rid, QyApp app)
    {
      var fs = Fields.getFields(tid, true, true);
      // Drops fields with ColIndex_Display 255, file/photo fields, and text fields that use the
      // editor or have a ContentLen outside 1–255.
      fs.RemoveAll(f =>
      {
        if (f.ColIndex_Display == 255)
          return true;
        var real = Fields.getRealField(f);
        if (real.IsFilePhoto)
          return true;
        return real.DataType == DataType.Text && (real.EnEditor || real.ContentLen < 1 || real.ContentLen > 255);
      });
      var record = Data.getObjItem(tid, rid, false, fs);
      var ending = "\n<a href='" + getUrl(app, "detail.aspx?tid=" + tid + "&rid=" + rid) + "'>查看详情</a>";
      // offset starts with the byte size of the details link, so the fields plus the link stay
      // within 2047 bytes.
      var offset = Encoding.UTF8.GetByteCount(ending);
      if (record != null)
      {
        Fields.SortFields(fs, LayoutType.DisplayDetail);
        var sb = new StringBuilder();
        foreach (var f in fs)
        {
          if (record.Data.TryGetValue(f, out var value))
          {
            var str = Data.getValueString(f, value);
            if (!string.IsNullOrWhiteSpace(str))
            {
              // Hyperlink values have their target attribute removed.
              if(Fields.getDataType(f) == DataType.HyperLink)
                str = str.Replace(" target='_blank'", "");
              str = f.Name + ": " + str + "\n";
              offset += Encoding.UTF8.GetByteCount(str);
              // The first field that would overflow ends the loop; shorter fields after it are not
              // tried.
              if (offset > 2047)
                break;
              sb.Append(str);
            }
          }
        }
        return sb.ToString() + ending;
      }
      // null makes the lettered-shortcut branch in toResponse fall through to the default menu.
      return null;
    }

    internal static string getFuzzyMatched(string input)
    {
      // The first key found anywhere in the input, ignoring case, wins; order follows the
      // dictionary's enumeration.
      if (Sys.Weixin.FuzzyReplies != null)
        foreach (var kv in Sys.Weixin.FuzzyReplies)
          if (input.IndexOf(kv.Key, StringComparison.OrdinalIgnoreCase) > -1)
            return kv.Value;
      return null;
    }

    internal static List<Templet> getReadableTemplets(string userName)
    {
      // The SortedDictionary merges templates readable through any role with those from
      // getNewTemplets, removes duplicates by ID, and sorts by ascending ID.
      var sd = new SortedDictionary<int, Templet>();
      var roles = System.Web.Security.Roles.GetRolesForUser(userName);
      foreach (var role in roles)
        foreach (var tid in Templets.getTemplets(role, OperatePower.Read))
          sd[tid.ID] = tid;

      foreach (var t in Templets.getNewTemplets(userName))
        sd[t.ID] = t;
      
      var result = new List<Templet>(sd.Values);
      result.RemoveAll(t =>
      {
        // Removes templates with workflow data operation enabled or read protection. Also removes
        // templates whose PowerAs target has no PowerAs of its own and has workflow enabled.
        if ((t.WorkFlow != null && t.WorkFlow.DataOpera == DataOpera.Enable) || Power.Protected(t, Operate.Read))
          return true;
        var tidPow = Templets.PowerAs(t);
        if (tidPow != null)
        {
          var t2 = Templets.getTempletById(tidPow.Value);
          if (t2 != null && !t2.PowerAs.HasValue)
            if (t2.WorkFlow != null && t2.WorkFlow.DataOpera == DataOpera.Enable)
              return true;
        }
        return false;
      });
      return result;
    }

    internal static string ProcessFile(RequestMessageBase req, string mediaid)
    {
      // Only Base and Middle are rejected here; the file is then checked against AcceptFiles, the
      // app, and the user binding, in that order.
      if (Sys.LicenseType == RightType.Base || Sys.LicenseType == RightType.Middle)
        return "系统当前的授权不支持微信高级功能，请联系管理员升级授权！";
      
      if (!Sys.Weixin.AcceptFiles)
        return "系统被设置为不接收微信文件";

      var app = Sys.Weixin.getAppByAccount(req.ToUserName);
      if (app == null)
        return "错误：系统未找到您使用的微信应用！";

      try
      {
        var fid = req.FromUserName;
        var userName = Users.getUser(req.ToUserName, fid);
        if (string.IsNullOrEmpty(userName))
          return "您未绑定系统账户！ <a href=\"" + getBindUrl(req) + "\">立即绑定</a>";
        string token, url;
        // The media/get endpoint and the token container depend on the app type; both values are
        // URL-encoded.
        if (app.Type == WeixinAppType.Work)
        {
          token = Senparc.Weixin.Work.Containers.AccessTokenContainer.TryGetToken(app.CorpID, app.Secret);
          url = string.Format("https://qyapi.weixin.qq.com/cgi-bin/media/get?access_token={0}&media_id={1}", HttpUtility.UrlEncode(token), HttpUtility.UrlEncode(mediaid));
        }
        else
        {
          token = Senparc.Weixin.MP.Containers.AccessTokenContainer.TryGetAccessToken(app.CorpID, app.Secret);
          url = string.Format("https://api.weixin.qq.com/cgi-bin/media/get?access_token={0}&media_id={1}", HttpUtility.UrlEncode(token), HttpUtility.UrlEncode(mediaid));
          // Video for non-Work apps is fetched over http instead of https.
          if (req.MsgType == RequestMsgType.Video)
            url = Regex.Replace(url, "^https", "http");
        }
        using (var wc = new System.Net.WebClient())
        {
          var file = wc.DownloadData(url);
          var wh = wc.ResponseHeaders;
          var length = wh["Content-Length"];
          var fctype = wh["Content-Type"];
          // A JSON content type means the API sent an error body instead of media. It is thrown,
          // and the catch returns it as the reply.
          if (fctype != null && fctype.IndexOf("json", StringComparison.OrdinalIgnoreCase) > -1)
            throw new Exception(Encoding.UTF8.GetString(file));
          string ext;
          // Image, voice and video get fixed extensions; any other type takes its extension from
          // the response MIME type.
          switch (req.MsgType)
          {
            case RequestMsgType.Image:
              ext = ".jpg";
              break;
            case RequestMsgType.Voice:
              ext = ".amr";
              break;
            case RequestMsgType.Video:
              ext = ".mp4";
              break;
            default:
              ext = MimeTypes.GetExtNameByMime(fctype);
              break;
          }

          var who = Users.getDisplayName(userName);
          // The display name plus a yyMMdd date is the shown file name. The stored name is a
          // random 5-character code, redrawn until the path is unused.
          var fileName = who + "_" + DateTime.Now.ToString("yyMMdd");
          var saveName = "wx_" + Util.RanCode(5) + ext;
          var fileAbsPath = Sys.AppPath + "Files\\" + Sys.DatabaseType + "\\" + saveName;
          while (System.IO.File.Exists(fileAbsPath))
          {
            saveName = "wx_" + Util.RanCode(5) + ext;
            fileAbsPath = Sys.AppPath + "Files\\" + Sys.DatabaseType + "\\" + saveName;
          }
          using (var fs = new System.IO.FileStream(fileAbsPath, System.IO.FileMode.Create))
          {
            foreach (var b in file)
              fs.WriteByte(b);
            fs.Flush();
          }

          var sf = new SharedFile(fileName, saveName);
          sf.Creator = userName;
          sf.CreateTime = DateTime.Now;
          // Size comes from the Content-Length header; if it is missing or not a number, int.Parse
          // throws and the catch reports it.
          sf.Size = int.Parse(length);
          // Falls back to directory 0 when the configured directory does not exist.
          sf.Dir = Dirs.getDirById(Sys.Weixin.FileDirID) == null ? 0 : Sys.Weixin.FileDirID;
          if (!SharedFiles.AddFile(sf))
            throw new Exception("保存文件失败！");

          var ret = "已存入" + Sys.FullName + "！";
          // A JPEG under 140000 bytes gets a hint to send the original image.
          if (ext.Equals(".jpg", StringComparison.OrdinalIgnoreCase) && sf.Size < 140000)
            ret += "建议发送照片时选中“原图”选项。";
          return ret;
        }
      }
      catch (Exception ex)
      {
        return "错误：" + ex.Message;
      }
    }

    internal static string RemoveLastLine(string text)
    {
      // Cuts from the last newline, so "a\nb" becomes "a"; text without a newline becomes empty,
      // which ends the trimming loops.
      var index = text.LastIndexOf("\n");
      if (index > -1)
        return text.Remove(index);
      return "";
    }

    /// <summary>
    /// Separator appended to menus; its trailing newline starts the next entry on a new line.
    /// </summary>
    internal static string SepLine = "-------------------------------\n";

    internal static readonly string Letters = "abcdefghijklmnoprstuvwxyz";
  }
}
