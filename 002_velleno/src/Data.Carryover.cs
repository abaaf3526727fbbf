/*
 * Runs automatic carryovers for a templet after its data is inserted or modified. For each
 * qualifying carryover entry, a per-key timestamp in a shared dictionary limits runs to one every
 * 20 minutes. The carryover runs under the system identity and its result is logged. A failure is
 * logged every time but notified only once per key. The entry's LastRun is then saved through the
 * templet's extended settings. The file also declares delegate types for unmanaged functions.
 */
using velleno.Model;
using Microsoft.Practices.EnterpriseLibrary.Data;
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Data.Common;
using System.IO;
using System.Runtime.InteropServices;
using System.Web;
using ICSharpCode.SharpZipLib.Zip;
using System.Net.Http;
using Newtonsoft.Json;
using HtmlAgilityPack;
using System.Net.Http.Headers;
using System.Web.ApplicationServices;
using Newtonsoft.Json.Linq;
using MiniExcelLibs;
using ICSharpCode.SharpZipLib.Core;
using AegisImplicitMail;
using System.Net.Mail;
using Senparc.Weixin.Work.Containers;


namespace velleno
{
    public static partial class Data
    {
        #region 自动结转
        /// <summary>
        /// 需要自动结转的表格
        /// </summary>
        public static ConcurrentDictionary<string, DateTime> CarryoverLastRuns = new ConcurrentDictionary<string, DateTime>();

        /// <summary>
        /// 触发的报错
        /// </summary>
        public static ConcurrentDictionary<string, DateTime> CarryoverErrors = new ConcurrentDictionary<string, DateTime>();
        /// <summary>
        /// 自动结转
        /// </summary>
        public static void TryCarryover(Templet t)
        {
            if (t.ExtSetting.Carryovers == null)
            {
                return;
            }
            foreach (var c in t.ExtSetting.Carryovers)
            {
                // Skips entries whose AsButton is 2 and entries that fire on neither insert nor
                // modify.
                if (c.AsButton == 2 || !(c.FromInsert || c.FromModify))
                {
                    continue;
                }
                var key = c.UniqueKey(t.ID);
                var ran = false;
                try
                {
                    // If the key last ran 10:05 and it is now 10:20, the cutoff is 10:00. Since
                    // 10:05 is later than 10:00, the entry is skipped.
                    if (CarryoverLastRuns.TryGetValue(key, out var d))
                    {
                        if (d > DateTime.Now.AddMinutes(-20))
                        {
                            continue;
                        }
                    }
                    // The timestamp is stored before the work starts, so a run that throws also
                    // waits 20 minutes. The flag tells the finally block to persist LastRun.
                    CarryoverLastRuns[key] = DateTime.Now;
                    ran = true;

                    Util.SetPrincipal(Sys.Identity.UserName);
                    // With a Condition, rows are selected by that filter; without one, the whole
                    // templet is used.
                    var setting = c.Condition != null ? new getData_setting(GettingDataWay.Filter, c.Condition) : new getData_setting(GettingDataWay.Templet, t.ID);
                    var s = Carryover(t, c, setting, Sys.Identity.UserName);
                    var ss = "自动结转|" + t.Name;
                    if (!string.IsNullOrEmpty(s))
                    {
                        ss += "：" + Util.TrimStart(s, "结转：");
                    }
                    Users.SystemLog(ss);
                }
                catch (Exception ex)
                {
                    var ss = $"自动结转|{t.Name}【{c.ButtonText}】出错：{ex.Message}";
                    Users.SystemLog(ss);

                    // TryAdd succeeds only for a key's first recorded failure, and no entry is
                    // removed here, so the notification goes out once per key.
                    if (CarryoverErrors.TryAdd(key, DateTime.Now))
                    {
                        Reminds.ErrorNotify(ss);
                    }
                }
                finally
                {
                    // LastRun is saved after both success and failure, but not when the throttle
                    // skipped the entry.
                    if (ran)
                    {
                        c.LastRun = DateTime.Now;
                        Templets.UpdateExtSetting(t);
                    }
                }
            }
        }

        #endregion

        /// <summary>
        /// Delegate signatures for calling unmanaged functions through function pointers.
        /// </summary>
        private delegate uint OpenKey(ref IntPtr hHandle, byte[] pid, int index);
        private delegate uint GetKeySerial(IntPtr hHandle, [MarshalAs(UnmanagedType.LPArray, SizeParamIndex = 0)] byte[] pucSN);
        private delegate uint CloseKey(IntPtr hHandle);
    }

}
