/*
 * Sends Feishu messages on behalf of an app and exchanges a login code for a user id. SendMessage
 * first gets a tenant token from GetTenantTokenAsync, which keeps it in a static cache until
 * shortly before it expires. If the HTML message holds an img or a tag, it is sent as rich "post"
 * content; otherwise it is sent as plain text. Rich content comes from walking the HtmlAgilityPack
 * node tree into a list of paragraphs, each a list of text, link and image elements; each image is
 * loaded as bytes and uploaded to get an image key. One recipient uses the im/v1 messages
 * endpoint, and several use batch_send.
 */
using System;
using System.Net.Http;
using System.Text;
using Newtonsoft.Json;
using velleno.Model;
using System.Threading.Tasks;
using System.Collections.Generic;
using Newtonsoft.Json.Linq;
using velleno.Utility;
using HtmlAgilityPack;
using System.Linq;
using System.Net;
using System.Text.RegularExpressions;
using System.Web;
using System.IO;

namespace velleno
{
	public class Feishus
	{
		/// <summary>
		/// Holds the most recent tenant token and the local time after which it must be fetched
		/// again.
		/// </summary>
		private static Tuple<string, DateTime> _cachedToken;
		/// <summary>
		/// At the top level of rich text, each of these tags opens its own paragraph; in plain
		/// text, their closing tags become newlines.
		/// </summary>
		private static readonly string[] _blockTags = new[] {
    "p", "div", "hr", "table", "ul", "ol", "li",
    "h1", "h2", "h3", "h4", "h5", "h6",
    "header", "footer", "section", "article",
    "nav", "aside", "form"
};

		static Feishus()
		{
			// Sets TLS 1.2 for ServicePointManager-based connections, such as WebClient, before
			// this class makes any request.
			System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12;
		}

		/// <summary>
		/// Posts the authorization code with the app credentials and returns data.user_id. It
		/// throws with the raw response when that field is absent, and UploadString itself throws
		/// on an HTTP error status.
		/// </summary>
		public static string GetUserId(string code, FeishuApp app)
		{
			using (var client = new WebClient()
			{
				Encoding = Encoding.UTF8
			})
			{
				var data = JsonConvert.SerializeObject(new
				{
					app_id = app.AppID,
					app_secret = app.Secret,
					grant_type = "authorization_code",
					code = code
				});
				var url = $"https://open.feishu.cn/open-apis/authen/v1/access_token";
				client.Headers[HttpRequestHeader.ContentType] = "application/json";
				string result = client.UploadString(url, data);
				var obj = JObject.Parse(result);
				if (obj["data"] != null)
				{
					if (obj["data"]["user_id"] != null)
					{
						return obj["data"]["user_id"].ToString();
					}
				}
				throw new Exception("从响应中未找到 user_id: " + result);
			}
		}

		private static async Task<string> GetTenantTokenAsync(string appId, string appSecret)
		{
			try
			{
				// The cache is used only while its cutoff is still in the future.
				if (_cachedToken != null && _cachedToken.Item2 > DateTime.Now)
				{
					return _cachedToken.Item1;
				}
				var url = $"https://open.feishu.cn/open-apis/auth/v3/tenant_access_token/internal/";
				using (var httpClient = new HttpClient())
				{
					var content = new StringContent($@"{{""app_id"":""{appId}"",""app_secret"":""{appSecret}""}}",
									Encoding.UTF8,
									"application/json");
					var response = await httpClient.PostAsync(url, content);
					string responseContent = await response.Content.ReadAsStringAsync();

					if (!response.IsSuccessStatusCode)
						throw new Exception($"获取飞书 Access Token 失败: {responseContent}");

					var json = JsonConvert.DeserializeObject<JObject>(responseContent);
					if (json["code"].ToString() != "0")
						throw new Exception($"获取飞书 Access Token 失败: {json["msg"].ToString()}");
					var t = json["tenant_access_token"].ToString();
					int expire = Convert.ToInt32(json["expire"]);
					// The cutoff is set 60 seconds early. For example, expire 7200 caches the
					// token for 7140 seconds, so it is refreshed before the server rejects it.
					var expireTime = DateTime.Now.AddSeconds(expire - 60);
					_cachedToken = new Tuple<string, DateTime>(t, expireTime);
					return t;
				}
			}
			catch (Exception ex)
			{
				throw;
			}
		}

		/// <summary>
		/// 发送飞书消息
		/// </summary>
		/// <param name="app">飞书应用</param>
		/// <param name="uids">用户UID列表</param>
		/// <param name="title">消息标题</param>
		/// <param name="msg">消息内容</param>
		/// <param name="sender">消息发送者</param>
		/// <returns>发送结果</returns>
		public static async Task<OperaResult> SendMessage(FeishuApp app, List<string> uids, string title, string msg, string sender)
		{
			try
			{
				// Bad input gives a failed OperaResult instead of an exception.
				if (!Util.Have(uids))
					return new OperaResult()
					{
						Success = false,
						Message = "请至少指定一个目标用户！"
					};

				if (string.IsNullOrEmpty(msg))
					return new OperaResult()
					{
						Success = false,
						Message = "消息内容不能为空！"
					};
				var token = await GetTenantTokenAsync(app.AppID, app.Secret);
				if (string.IsNullOrEmpty(token))
					return new OperaResult()
					{
						Success = false,
						Message = "获取 Access Token 失败"
					};

				// The recipient count picks both the endpoint and the shape of the payload built
				// below.
				bool isMany = uids.Count > 1;
				var url = isMany ? "https://open.feishu.cn/open-apis/message/v4/batch_send/" : "https://open.feishu.cn/open-apis/im/v1/messages?receive_id_type=user_id";
				using (var httpClient = new HttpClient())
				{
					httpClient.DefaultRequestHeaders.Add("Authorization", $"Bearer {token}");
					object parameters;
					//包含图片或链接，则发送富文本消息
					bool isPost = System.Text.RegularExpressions.Regex.IsMatch(msg, @"<img[^>]+>|<a[^>]+>", System.Text.RegularExpressions.RegexOptions.IgnoreCase);
					if (isPost)
					{
						if (!string.IsNullOrEmpty(sender))
						{
							// The sender is appended to the title, e.g. "Notice" with sender "Ops"
							// becomes "Notice【Ops】".
							title += "【" + sender + "】";
						}
						var content = ParseRichTextContent(msg, token);
						if (isMany)
						{
							parameters = new
							{
								user_id_list = uids,
								msg_type = "post",
								content = new
								{
									post = new
									{
										zh_cn = new
										{
											title = title,
											content = content
										}
									}
								}
							};
						}
						else
						{
							// The single-user endpoint takes content as a JSON string, so it is
							// serialized here, while the batch branch nests it as an object.
							parameters = new
							{
								receive_id = uids[0],//单个用户 ID
								msg_type = "post",//消息类型
								content = Util.ToJson(new
								{
									zh_cn = new
									{
										title = title,
										content = content
									}
								})
							};
						}
					}
					else
					{
						msg = ConvertHtmlToPlainText(msg);
						if (!string.IsNullOrEmpty(sender))
						{
							// Prepends a header line with the title and sender, then a dashed
							// separator, then the message body.
							msg = $"{title.NoneAs("消息来自")}【{sender}】\n-----------------------------\n{msg}";
						}
						if (isMany)
						{
							//文本消息
							parameters = new
							{
								user_id_list = uids, //用户ID数组
								msg_type = "text",
								content = new { text = msg }
							};
						}
						else
						{
							parameters = new
							{
								receive_id = uids[0],//单个用户 ID
								msg_type = "text",//消息类型
								content = Util.ToJson(new { text = msg })
							};
						}
					}


					var content_ = new StringContent(Util.ToJson(parameters), Encoding.UTF8, "application/json");
					var response = await httpClient.PostAsync(url, content_);
					var responseString = await response.Content.ReadAsStringAsync();
					var jsonResult = JsonConvert.DeserializeObject<JObject>(responseString);
					// A code of "0" means success; for any other code, the API's msg is returned,
					// or a fallback message that names the code.
					var code = jsonResult["code"].ToString();
					if (code == "0")
						return new OperaResult()
						{
							Success = true,
							Message = "飞书消息发送成功！"
						};
					else
						return new OperaResult()
						{
							Success = false,
							Message = Util.NoneAs(jsonResult["msg"].ToString(), $"飞书消息发送失败，错误代码：{code}")
						};
				}
			}
			catch (Exception ex)
			{
				throw;
			}
		}

		//去除非必要的html标签，当前只判断有没有a(链接)和img(图片)，有则发送 post 消息，否则发送text消息
		private static string ConvertHtmlToPlainText(string html)
		{
			// 解码 HTML 实体
			html = System.Web.HttpUtility.HtmlDecode(html);
			// The last tag name seen by the replacement callback below.
			string tag = null;
			// 保留换行相关块级元素
			html = new Regex(@"<(.[^>]*)>", RegexOptions.IgnoreCase).Replace(html, m =>
			{
				// Opening tags contain no slash and are dropped. A closing or self-closing tag is
				// trimmed of '<', '/', '>' and spaces, so "</p>" gives "p" and becomes "\n", while
				// "<br/>" gives "br" and is removed. Entities are decoded first, so an encoded
				// "&lt;b&gt;" is also stripped as a tag.
				if (!m.Value.Contains("/"))
					return "";
				tag = m.Value.Trim("</> ".ToCharArray());
				if (!_blockTags.ContainsItem(tag))
					return "";
				return "\n";
			});
			return html;
		}

		/// <summary>
		/// Styles the text element from the immediate parent tag only. For example, text in
		/// &lt;strong&gt; gets ["bold"], and &lt;b&gt;&lt;i&gt;x&lt;/i&gt;&lt;/b&gt; gets only
		/// ["italic"].
		/// </summary>
		private static object GetParams(HtmlNode node)
		{
			var text = node.InnerText.Trim();
			var tag = node.ParentNode.Name;
			// The check runs before decoding, because decoding turns "&nbsp;" into a non-breaking
			// space that no longer matches.
			if (tag == "p" && text == "&nbsp;")
			{
				text = "\n";
			}
			text = HttpUtility.HtmlDecode(text);
			string[] style = null;
			if (tag == "b" || tag == "strong")
			{
				style = new[] { "bold" };
			}
			else if (tag == "em" || tag == "i")
			{
				style = new[] { "italic" };
			}
			else if (tag == "u")
			{
				style = new[] { "underline" };
			}
			else if (tag == "del")
			{
				style = new[] { "lineThrough" };
			}
			if (style != null)
				return new { tag = "text", text = text, style = style };
			return new { tag = "text", text = text };
		}

		// 递归解析 HTML 为飞书富文本 JSON
		private static List<object> ParseRichTextContent(string html, string token)
		{
			// Returns the paragraph list as built by TraverseNodes: each entry is itself a list of
			// element objects.
			var doc = new HtmlDocument();
			doc.LoadHtml(html);
			var content = new List<object>();
			TraverseNodes(doc.DocumentNode.ChildNodes, content, token);
			return content;
		}

		/// <summary>
		/// At depth 0, a block node gets its own paragraph, which is filled by recursing at depth
		/// 1; at that depth, elements are appended flat. Inline nodes at depth 0 join the previous
		/// paragraph unless the preceding node was a block or the node comes first. For example,
		/// top-level "x&lt;br&gt;y" gives one paragraph [x, "\n", y].
		/// </summary>
		private static void TraverseNodes(HtmlNodeCollection nodes, List<object> content, string token, int depth = 0)
		{
			var firstNode = true;
			foreach (var node in nodes)
			{
				var isBlock = Feishus._blockTags.ContainsItem(node.Name);
				var stores = new List<object>();
				if (isBlock && depth == 0)
				{
					TraverseNodes(node.ChildNodes, stores, token, depth + 1);
					content.Add(stores);
				}
				else
				{
					if (node.Name == "img")
					{
						stores.Add(new { tag = "text", text = "\n" });
						// A newline text element is placed before each image. The upload is
						// awaited synchronously through Result.
						var imageUrl = node.Attributes["src"].Value;
						stores.Add(new
						{
							tag = "img",
							image_key = GetPhotoByUrl(imageUrl, token).Result
						});
					}
					else if (node.Name == "a")
					{
						// Each link is wrapped in an applink URL that opens the absolute target,
						// URL-encoded, in a window.
						stores.Add(new
						{
							tag = "a",
							href = $"https://applink.feishu.cn/client/web_url/open?url={HttpUtility.UrlEncode(Comm.getFullUrl(node.Attributes["href"].Value))}&mode=window",
							text = node.InnerText
						});
					}
					else if (node.Name == "br")
					{
						stores.Add(new { tag = "text", text = "\n" });
					}
					else if (node.NodeType == HtmlNodeType.Text)
					{
						if (!string.IsNullOrEmpty(node.InnerText.Trim()))
							stores.Add(GetParams(node));
					}
					if (stores.Count > 0)
					{
						if (depth == 0)
						{
							var list = firstNode ? null : content.LastOrDefault() as List<object>;
							if (list != null)
								list.AddRange(stores);
							else
								content.Add(stores);
						}
						else
							content.AddRange(stores);
					}
					// Children of img and a are not walked, because the link text was already
					// taken from InnerText. Nested blocks below depth 0 recurse into the same
					// list, so they are flattened into the current paragraph.
					if (!Util.Is(node.Name, "img", "a") && node.HasChildNodes)
					{
						TraverseNodes(node.ChildNodes, content, token, depth + (isBlock ? 1 : 0));
					}
				}
				// The next inline node at depth 0 starts a new paragraph only if this node was a
				// block.
				firstNode = isBlock;
			}
		}

		/// <summary>
		/// Returns null when no bytes are found, which leaves that image element's image_key null.
		/// It otherwise uploads the bytes with image_type "message" and throws on an HTTP or API
		/// error.
		/// </summary>
		private static async Task<string> GetPhotoByUrl(string imageUrl, string token)
		{
			var imageBytes = GetPhotoByUrl(imageUrl);
			if (imageBytes == null)
				return null;
			using (var client = new HttpClient())
			using (var form = new MultipartFormDataContent("---7MA4YWxkTrZu0gW"))
			{
				client.DefaultRequestHeaders.Add("Authorization", $"Bearer {token}");
				var fileName = Path.GetFileName(imageUrl);
				form.Add(new StringContent("message"), "image_type");
				form.Add(new ByteArrayContent(imageBytes), "image", fileName); //文件名
				var response = await client.PostAsync("https://open.feishu.cn/open-apis/im/v1/images", form);
				if (!response.IsSuccessStatusCode)
				{
					throw new Exception("图片上传失败：" + response.StatusCode);
				}
				var resultStr = await response.Content.ReadAsStringAsync();

				var result = JObject.Parse(resultStr);
				if (result["code"].ToString() != "0")
				{
					throw new Exception($"图片上传失败：{result["msg"].ToString()}");
				}
				return result["data"]["image_key"].ToString();
			}
		}

		/// <summary>
		/// Resolves an image URL to bytes from a data URL, a thumbnail file, a known upload folder,
		/// or a download into Temp. It returns null when no file path is found or the file does not
		/// exist.
		/// </summary>
		public static byte[] GetPhotoByUrl(string url)
		{
			if (url.IsBase64Url())
			{
				// Takes everything after the first comma, e.g. "data:image/png;base64,AAAA" yields
				// "AAAA".
				return Convert.FromBase64String(Regex.Match(url, @"data:image/(?<type>.+?),(?<data>.+)").Groups["data"].Value);
			}
			string file = null;
			var t = url.IndexOf("thumb.ashx", StringComparison.OrdinalIgnoreCase);
			if (t > -1)
			{
				// Looks after the 10 characters of "thumb.ashx" for the last name.ext with no
				// slash after it. For example, "?f=a/b/pic.jpg&w=80" maps to
				// AppPath\Thumbs\pic.jpg.
				var match = Regex.Match(url.Substring(t + 10), @"(?<file>[^\./=]+\.\w+)[^/]*$");
				if (match.Success)
					file = $"{Sys.AppPath}Thumbs\\{match.Groups["file"].Value}";
			}
			else
			{
				// Allows at most one subfolder, e.g. "UploadPicts/img/a.png" maps to
				// AppPath\UploadPicts\img\a.png.
				var m = Regex.Match(url, @"\b(UploadPicts|UserFiles|Temp)/(\w+/)?[^/]+\.\w+$", RegexOptions.IgnoreCase);
				if (m.Success)
				{
					file = Sys.AppPath + m.Value.TrimStart('/').Replace("/", @"\");
				}
				else if (url.IsFullUrl())
				{
					//下载到Temp文件夹
					var match = Regex.Match(url, @"[^\./=]+\.(jpg|jpeg|gif|png|bmp)");
					if (match.Success)
					{
						// The downloaded file is named after the matched file name, so two URLs
						// with the same name share one Temp path.
						var path = $"{Sys.AppPath}Temp\\{match.Value}";
						url.Download(path);//下载文件
						file = path;
					}
				}
			}
			if (string.IsNullOrEmpty(file))
				return null;
			if (!System.IO.File.Exists(file))
			{
				return null;
			}
			return System.IO.File.ReadAllBytes(file);
		}
	}
}
