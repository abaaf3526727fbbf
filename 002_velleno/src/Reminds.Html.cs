/*
 * Rewrites message HTML for sending through WeChat apps. RemoveTags drops tags from the text but
 * keeps anchors, minus any target attribute, and turns the listed break and closing tags into
 * newlines. FixImgLocalUrl rewrites each href or src value. When tagCode marks an image and an app
 * is given, it uploads the local file to WeChat and may swap in a hosted URL; otherwise it makes
 * relative URLs absolute, and for work apps it wraps non-image links with OAuth2Api.GetCode. The
 * two methods share no state.
 */
using System;
using System.Data.Common;
using System.Text.RegularExpressions;
using velleno.Model;
using System.Web;
using System.IO;
using Microsoft.Practices.EnterpriseLibrary.Data;
using HtmlAgilityPack;

namespace velleno
{
    /// <summary>
    /// 发文信会提醒
    /// </summary>
    public static partial class Reminds
    {

        #region 消息--正文等

        /// <summary>
        /// 正文去格式
        /// 包括 <>, </>, <.. />, <... ></...>
        /// </summary>
        /// <param name="html"></param>
        /// <returns></returns>
        public static string RemoveTags(this string html)
        {
            // Matches one tag at a time, self-closing or not, so the text between tags is never
            // part of a match.
            return Regex.Replace(html, "<[^<>]+?(\\/>|>)", delegate (Match m)
            {
                // Trimming angle brackets and spaces from both ends turns "<br />" into "br /" and
                // "</p>" into "/p", the forms compared below.
                var tagCode = m.Value.Trim("<> ".ToCharArray());
                // The word boundary keeps "<a href=...>" and "</a>" but not tags such as "<abbr>".
                if (Regex.IsMatch(tagCode, "^\\/?a\\b", RegexOptions.IgnoreCase))
                {
                    // For example, <a href="x" target="_blank"> becomes <a href="x">; the match
                    // stops at whitespace or the closing bracket.
                    return Regex.Replace(m.Value, "\\s+target=[^\\s\\>]+", "", RegexOptions.IgnoreCase);
                }
                else if (Util.Is<string>(tagCode.ToLower(), new string[] { "br /", "hr /", "/p", "/div" }))
                    return "\n";

                // Any tag not handled above is dropped; the text around it stays.
                return "";
            });

        }


        /// <summary>
        /// 更新内容图片URL链接为绝对路径
        ///</summary>
        /// <param name="html"></param>
        /// <param name="app">不为空时，会检测图片是否已经上传到企业号服务器，否则需要上传最到服务器。
        /// 如果为null, 则不检测
        /// </param>
        /// <param name="tagCode">如果为 img开头，则图片标签必须有值</param>
        /// <returns></returns>
        public static string FixImgLocalUrl(this string html, QyApp app, string tagCode = "")
        {
            // Stays null when app is null; the uploads below and the work-app link wrapping are
            // then skipped.
            string accessToken = null;
            // The token source follows the app type, and the same token is used for every upload
            // and call below.
            if (app != null)
            {
                if (app.Type == WeixinAppType.Work)
                    accessToken = Senparc.Weixin.Work.Containers.AccessTokenContainer.TryGetToken(app.CorpID, app.ID);
                else
                    accessToken = Senparc.Weixin.MP.Containers.AccessTokenContainer.TryGetAccessToken(app.CorpID, app.ID);
            }
            // These locals are captured by the delegate, so their values carry over from one match
            // to the next within a call.
            bool asNews = false;
            string oriUrl = null;
            string urlNew = null;
            bool isImg = false;
            string mediaid = null;
            string imgPath = null;
            bool isBase64Img = false;
            // Only tags with an href or src match, and url is that attribute's value.
            return Regex.Replace(html, "<[^<>]+?\\s(href|src)=[\"']?(?<url>[^\"'\\s<>]+)[^<>]*?(\\/>|>)", delegate (Match m)
            {
                oriUrl = m.Groups["url"].Value;
                // isImg depends only on tagCode, not on the matched tag, so it is the same for
                // every match in one call.
                isImg = Regex.IsMatch(tagCode, "^img\\b", RegexOptions.IgnoreCase);
                if (isImg && app != null)
                {
                    asNews = true;
                    //图片，上传到微信服务器
                    if (app.Type == WeixinAppType.Work)
                    {
                        // Once mediaid is set, later matches in the same call skip this whole
                        // block and fall through to the URL handling below.
                        if (string.IsNullOrEmpty(mediaid))
                        {
                            imgPath = GetPhotoFileByUrl(oriUrl, out isBase64Img);
                            if (!string.IsNullOrEmpty(imgPath))
                            {
                                // The path is URL-decoded before the existence check, so encoded
                                // characters such as %20 resolve to the real file name.
                                imgPath = HttpUtility.UrlDecode(imgPath);
                                if (File.Exists(imgPath))
                                {
                                    var r = Senparc.Weixin.Work.AdvancedAPIs.MediaApi.Upload(accessToken, Senparc.Weixin.Work.UploadMediaFileType.image, imgPath);
                                    if (r.errcode == Senparc.Weixin.ReturnCode_Work.请求成功) mediaid = r.media_id;
                                }
                                // A base64 image is pointed at its file under temp/ as an absolute
                                // URL, whether or not the upload succeeded.
                                if (isBase64Img)
                                    return m.Value.Replace(oriUrl, Comm.getFullUrl("temp/" + System.IO.Path.GetFileName(imgPath), true));
                            }
                        }
                    }
                    else
                    {
                        imgPath = GetPhotoFileByUrl(oriUrl, out isBase64Img);
                        if (!string.IsNullOrEmpty(imgPath))
                        {
                            imgPath = HttpUtility.UrlDecode(imgPath);
                            if (File.Exists(imgPath))
                            {
                                // The temporary upload runs only until a mediaid is obtained, but
                                // UploadImg below runs for every existing file.
                                if (string.IsNullOrEmpty(mediaid))
                                {
                                    var r = Senparc.Weixin.MP.AdvancedAPIs.MediaApi.UploadTemporaryMedia(accessToken, Senparc.Weixin.MP.UploadMediaFileType.image, imgPath);
                                    if (r.errcode == Senparc.Weixin.ReturnCode.请求成功) mediaid = r.media_id;
                                }

                                var r1 = Senparc.Weixin.MP.AdvancedAPIs.MediaApi.UploadImg(accessToken, imgPath);
                                // On success, the WeChat-hosted URL replaces the original; on
                                // failure, control falls through to the absolute-URL handling.
                                if (r1.errcode == Senparc.Weixin.ReturnCode.请求成功)
                                    return m.Value.Replace(oriUrl, r1.url);
                            }
                        }
                    }
                }

                // This is reached for non-image tags, for calls without an app and after failed
                // uploads; URLs that are already full are kept as they are.
                if (Util.IsFullUrl(oriUrl)) return m.Value;

                urlNew = Comm.getFullUrl(oriUrl, true);
                if (!isImg)
                {
                    if (app != null && app.Type == WeixinAppType.Work)
                    {
                        // GetCode builds the new link from the corp ID, the absolute target URL,
                        // the app ID and the agent ID.
                        urlNew = Senparc.Weixin.Work.AdvancedAPIs.OAuth2Api.GetCode(app.CorpID, urlNew, app.ID, app.AgentID.ToString());
                    }
                }
                // Replace substitutes every occurrence of the old URL within the matched tag's
                // text.
                return m.Value.Replace(oriUrl, urlNew);
            });
        }
        #endregion
    }
}
