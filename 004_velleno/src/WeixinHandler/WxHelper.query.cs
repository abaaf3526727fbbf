/*
 * Answers a WeChat query command. The command is parsed into a data setting and its form, and the
 * sender's power on that form is checked. With one matching record and a uniqued-equals result,
 * the reply is that record. Otherwise the reply is a lettered list, and its letter-to-index map is
 * cached under the sender's openid so a later letter can pick a record.
 */
using velleno.Model;
using System;
using System.Collections.Generic;
using System.Text;
using System.Web;

namespace velleno.WeixinHandler
{
  static partial class WxHelper
  {
    /// <summary>
    /// 执行查询命令（如“2.5 北京”，其格式见 ui.parseWeixinCmd）：唯一匹配时直接回复该记录；否则逐条列出记录，
    /// 每条以一个字母标记（记入缓存，回复该字母即查看该记录），并附上在系统中查看全部结果的链接。
    /// </summary>
    internal static string Query(string cmd, string openid, QyApp app)
    {
      Templet templet;
      bool uniquedEquals;
      getData_setting setting;
      try
      {
        setting = ui.parseWeixinCmd(cmd, out templet, out uniquedEquals);
      }
      catch (Exception ex)
      {
        // A command that fails to parse is answered with the parser's own exception message.
        return ex.Message;
      }
      if (Power.getTempletPower(templet.ID).MainPower == OperatePower.None)
        return "无效的查询指令！";

      var indexes = Data.GetObjIndexes(setting, false);
      if (indexes.Count == 0)
        return "没有符合条件的记录！";
      if (indexes.Count == 1 && uniquedEquals)
        return Util.NoneAs(getRecord(indexes[0].TempletID, indexes[0].RecordID, app), "没有符合条件的记录！");

      var ending = SepLine + "<a href=\"" + getUrl(app, "view.aspx?q=" + HttpUtility.UrlEncode(cmd)) + "\">查看全部" + indexes.Count + "条记录</a>";
      var sb = new StringBuilder("回复字母查看记录:\n");
      var indice = new Dictionary<string, ObjIndex>();
      // The list stops at the last available letter. A record whose item is missing is skipped but
      // still uses up its letter, so the letters in a reply can have gaps.
      for (int i = 0; i < indexes.Count && i < Letters.Length; i++)
      {
        var index = indexes[i];
        var item = Data.getObjItem(index.TempletID, index.RecordID);
        if (item == null)
          continue;
        var letter = Letters[i].ToString();
        var line = letter + " " + Data.getIdenString(templet, item, true, true) + "\n";
        // The length test includes the link line, so the list is cut short and the link to all the
        // results is kept.
        if (TooLong(sb + line + ending))
          break;
        sb.Append(line);
        indice[letter] = index;
      }
      // Each reply replaces the sender's earlier letter map.
      HttpRuntime.Cache["wx_" + openid] = indice;
      return sb + ending;
    }
  }
}
