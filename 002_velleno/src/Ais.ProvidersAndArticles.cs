using HtmlAgilityPack;
using Markdig;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using velleno.Dto;
using Field = velleno.Model.Field;
using Templet = velleno.Model.Templet;
using Task = System.Threading.Tasks.Task;
using velleno.Model;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using System.Net.Http;
using System.Text;
using System.Text.RegularExpressions;
using System.Data;
using MiniExcelLibs;

namespace velleno
{
	public static partial class Ais
	{
		#region 指定AI应用，调用AI，返回文本

		private static string AppendKeyParam(string url, string key)
		{
			if (string.IsNullOrEmpty(key))
			{
				return url;
			}
			// A URL that already carries a key parameter is left as it is, so the key is never
			// added twice.
			if (url.IndexOf("key=", StringComparison.OrdinalIgnoreCase) >= 0)
			{
				return url;
			}

			// The key is escaped so characters such as '&' or '=' cannot break the query string.
			return url + (url.Contains("?") ? "&" : "?") + "key=" + Uri.EscapeDataString(key);
		}

		/// <summary>
		/// 智谱：POST /api/paas/v4/chat/completions
		/// </summary>
		/// <param name="app"></param>
		/// <param name="context"></param>
		/// <param name="format">期望的输出格式， 如 JSON 格式</param>
		/// <returns></returns>
		private static async Task<string> CallZhipu(AiApp app, AiContext context, string format)
		{
			var messages = BuildMessages(context);

			var requestBody = new
			{
				model = app.Model,
				temperature = app.Temperature,
				messages = messages
			};

			return (await RequestAsync(app, requestBody, "choices[0].message.content"));
		}

		/// <summary>
		/// Gemini：POST /v1beta/models/{model}:generateContent
		/// </summary>
		/// <param name="app"></param>
		/// <param name="context"></param>
		/// <param name="format">期望的输出格式， 如 JSON 格式</param>
		/// <returns></returns>
		private static async Task<string> CallGemini(AiApp app, AiContext context, string format)
		{
			// 构造 Gemini 的 messages Contents
			// 数组，每个元素 { role, parts: [{ text }] }
			var contents = new List<object>();

			if (!string.IsNullOrWhiteSpace(context.SystemPrompt))
			{
				contents.Add(new {
					role = "user",
					parts = new[] { new {
						text = context.SystemPrompt
					} }
				});
			}

			if (Util.Have(context.History))
			{
				foreach (var m in context.History)
				{
					var role = (m.Role == "assistant") ? "model" : "user";

					contents.Add(new {
						role,
						parts = new[] { new {
							text = m.Content
						} }
					});
				}
			}

			contents.Add(new {
				role = "user",
				parts = new[] { new {
					text = context.Prompt
				} }
			});

			// 请求体结构：
			// 顶层字段：
			// - contents
			// - generationConfig: { temperature, maxOutputTokens }
			// - system_instruction: [ { text } ]
			// - tools（可选）
			var requestBody = new
			{
				contents = contents,
				generationConfig = new
				{
					temperature = app.Temperature,
					maxOutputTokens = context.MaxOutputTokens
				}
			};

			// 路径为 /models/{model}:generateContent
			var modelPath = "/models/" + app.Model + ":generateContent";

			return (await RequestAsync(app, requestBody, "candidates[0].content.parts[0].text", modelPath));
		}

		/// <summary>
		/// 文心：POST /rpc/2.0/ai_custom/v1/wenxinworkshop/chat/completions
		/// </summary>
		/// <param name="app"></param>
		/// <param name="context"></param>
		/// <param name="format">期望的输出格式， 如 JSON 格式</param>
		/// <returns></returns>
		private static async Task<string> CallWenxin(AiApp app, AiContext context, string format)
		{
			var requestBody = new
			{
				model = app.Model,
				temperature = app.Temperature,
				messages = BuildMessages(context)
			};

			return (await RequestAsync(app, requestBody, "result"));
		}

		/// <summary>
		/// OpenAI：POST /v1/responses
		/// </summary>
		/// <param name="app"></param>
		/// <param name="context"></param>
		/// <param name="format">期望的输出格式， 如 JSON 格式</param>
		/// <returns></returns>
		private static async Task<string> CallOpenAI(AiApp app, AiContext context, string format)
		{
			// 系统提示词
			var instructions = context.SystemPrompt;

			// 与兼容 OpenAI 的格式不同，text.format 要用如下格式
			/*
			{
				"type": "json_schema",
				"json_schema": {
					"name": "<json_schema_name>",
					"strict": true,
					"schema": {
						"type": "object",
						"properties": {
						"<field_name>": {
							"type": "array",
							"items": { "type": "string" }
						}
						},
						"required": ["<field_name"],
						"additionalProperties": false
					}
				}
			}
			*/
			var textFormat = string.IsNullOrWhiteSpace(format) ? null : new {
				type = "json_schema",
				json_schema = new {
					name = "response",
					strict = true,
					schema = new {
						type = "json_object",
						properties = new{ },
						additionalProperties = false
					}
				}
			};

			// 会话消息
			var input = new List<object>();

			// 有会话历史
			if (context.History != null)
			{
				foreach (var m in context.History)
				{
					input.Add(new
					{
						role = m.Role,    // user / assistant / system
						content = m.Content
					});
				}
			}

			input.Add(new { role = "user", content = context.Prompt });

			// 兼容 OpenAI Responses API
			var requestBody = new
			{
				model = app.Model,
				instructions = instructions,
				temperature = app.Temperature,
				max_output_tokens = context.MaxOutputTokens,
				input = input,
				output_format = textFormat
			};

			return (await RequestAsync(app, requestBody, "output_text"));
		}

		#endregion

		#region OpenAI 兼容 处理器

		/// <summary>
		/// 构造兼容 OpenAI 的会话消息列表
		/// </summary>
		/// <param name="context"></param>
		/// <returns></returns>
		private static IReadOnlyList<object> BuildMessages(AiContext context)
		{
			var msgs = new List<object>();

			// 系统提示词
			if (!string.IsNullOrWhiteSpace(context.SystemPrompt))
			{
				msgs.Add(new
				{
					role = "system",
					content = context.SystemPrompt
				});
			}

			// 会话历史，已经规范化，可直接使用
			// [
			// 	{ "role": "user", "content": "你是谁" },
			// 	{ "role": "assistant", "content": "我是 GPT 助手" }
			// ]
			if (Util.Have(context.History))
			{
				foreach (var m in context.History)
				{
					msgs.Add(new
					{
						role = m.Role,
						content = m.Content
					});
				}
			}

			// 用户提示词
			msgs.Add(new
			{
				role = "user",
				content = context.Prompt
			});

			return msgs;
		}

		/// <summary>
		/// 统一调用 并报告结果
		/// </summary>
		/// <param name="app"></param>
		/// <param name="body"></param>
		/// <param name="jsonPath"></param>
		/// <param name="endpoint"></param>
		/// <returns></returns>
		private static async Task<string> RequestAsync(AiApp app, object body, string jsonPath, string endpoint = null)
		{
			if (app == null)
			{
				return "请求出错：未指定模型";
			}

			try
			{
				using (var client = new HttpClient())
				{
					// 统一请求 URI，兼容如下场景：
					//
					// baseUrl 已是全路径
					// 如：https://api.x.ai/v1/chat/completions
					//
					// baseUrl+endpoint
					// 如：https://api.openai.com + "/v1/responses"
					//
					// Gemini+模型资源定位符+API Key
					// 如：https://generativelanguage.googleapis.com/v1beta + "/models/gemini-2.5-flash:generateContent?key=xxx"
					var finalUrl = endpoint == null ? app.BaseUrl : Util.UriCombine(app.BaseUrl, endpoint);

					// Gemini also gets the key as a query parameter. The Bearer header below is
					// still sent to every provider.
					if (GetProtocol(app) == AiApiProtocol.Gemini)
					{
						finalUrl = AppendKeyParam(finalUrl, app.ApiKey);
					}

					var request = new HttpRequestMessage(HttpMethod.Post, finalUrl);
					request.Content = new StringContent(
						JsonConvert.SerializeObject(body),
						Encoding.UTF8,
						"application/json"
					);
					request.Headers.Add("Authorization", "Bearer " + app.ApiKey);

					var response = await client.SendAsync(request);
					var json = await response.Content.ReadAsStringAsync();

					// 接口调用失败
					// https://docs.bigmodel.cn/cn/guide/develop/http/introduction
					if (!response.IsSuccessStatusCode)
					{
						return ReportError(response, json);
					}

					// 提取结果
					var data = JObject.Parse(json);

					// DeepSeek 返回格式
					// {
					//     "id": "cd45d500-85a7-4efc-971a-b96df8126efa",
					//     "object": "chat.completion",
					//     "created": 1765965042,
					//     "model": "deepseek-v3.1",
					//     "choices": [
					//         {
					//             "index": 0,
					//             "message": {
					//                 "role": "assistant",
					//                 "content": "你好！欢迎打招呼~ 😊 有什么我可以帮你的吗？"
					//             },
					//             "logprobs": null,
					//             "finish_reason": "stop"
					//         }
					//     ]
					// }
					// 智谱返回格式
					// {
					//     "choices": [
					//         {
					//             "finish_reason": "stop",
					//             "index": 0,
					//             "message": {
					//                 "content": "<思考内容>",
					//                 "role": "assistant"
					//             }
					//         }
					//     ],
					//     "created": 1765965657,
					//     "id": "20251217180103299d83e4aed14a34",
					//     "model": "glm-4.6v",
					//     "object": "chat.completion",
					//     "request_id": "20251217180103299d83e4aed14a34",
					//     "usage": {
					//         "completion_tokens": 77,
					//         "completion_tokens_details": {
					//             "reasoning_tokens": 66
					//         },
					//         "prompt_tokens": 7,
					//         "prompt_tokens_details": {
					//             "cached_tokens": 0
					//         },
					//         "total_tokens": 84
					//     }
					// }
					if (jsonPath != null)
					{
						// With a path given, only that token is read. A missing token gives an
						// empty string and the fallbacks below are skipped.
						var token = data.SelectToken(jsonPath);

						// Callers cannot tell apart a reply, an error report and an empty string,
						// because all of them come back as plain text.
						return token == null ? "" : token.Value<string>();
					}

					// Gemini 返回格式
					// {
					//     "candidates": [{
					//         "content": {
					//         "parts": [{
					//             "text": "作为一个语言模型，我没有真实的物理情感系统，我不会像人类一样“厌烦”。"
					//         }],
					//         "role": "model"
					//         },
					//         "finishReason": "STOP",
					//         "index": 0
					//     }],
					//     "usageMetadata": {
					//         "promptTokenCount": 12,
					//         "candidatesTokenCount": 9,
					//         "totalTokenCount": 50,
					//         "promptTokensDetails": [{
					//         "modality": "TEXT",
					//         "tokenCount": 12
					//         }],
					//         "thoughtsTokenCount": 29
					//     },
					//     "modelVersion": "gemini-2.5-flash",
					//     "responseId": "3lY2aaOMA6Ty1MkP646y6Aw"
					// }
					if (data["candidates"] is JArray candidates && candidates.Count > 0)
					{
						var content = candidates[0]["content"];

						if (content != null)
						{
							// Gemini
							var parts = content["parts"] as JArray;

							if (parts != null)
							{
								var sb = new StringBuilder();

								foreach (var p in parts)
								{
									var text = p["text"]?.Value<string>();

									if (!string.IsNullOrEmpty(text))
									{
										sb.Append(text);
									}
								}

								return sb.ToString();
							}
						}
					}

					// Grok 返回格式
					// {
					//   "id": "56ba2d57-a949-1a33-8437-5f921218eadd",
					//   "object": "chat.completion",
					//   "created": 1765966115,
					//   "model": "grok-4-0709",
					//   "choices": [
					//     {
					//       "index": 0,
					//       "message": {
					//         "role": "assistant",
					//         "content": "抱歉，作为Grok AI，根据我的设计，我没有“厌烦”或人类般的娱乐需求这类情感状态。",
					//         "refusal": null
					//       },
					//       "finish_reason": "stop"
					//     }
					//   ],
					//   "usage": {
					//     "prompt_tokens": 48,
					//     "completion_tokens": 19,
					//     "total_tokens": 232,
					//     "prompt_tokens_details": {
					//       "text_tokens": 48,
					//       "audio_tokens": 0,
					//       "image_tokens": 0,
					//       "cached_tokens": 37
					//     },
					//     "num_sources_used": 0,
					//     "completion_tokens_details": {
					//       "reasoning_tokens": 165,
					//       "audio_tokens": 0,
					//       "accepted_prediction_tokens": 0,
					//       "rejected_prediction_tokens": 0
					//     },
					//     "num_server_side_tools_used": 0
					//   },
					//   "system_fingerprint": "fp_b009ad33d3",
					//   "service_tier": "default"
					// }
					return data.SelectToken("choices[0].message.content")?.Value<string>();
				}
			}
			catch (Exception e)
			{
				// Network, timeout and JSON parse failures all come back as text, not exceptions.
				// Callers that parse the reply as JSON will fail on this text.
				return "请求出问题：" + e.Message;
			}
		}

		/// <summary>
		/// 从 Responses API 的返回中提取文本
		/// </summary>
		/// <param name="json"></param>
		/// <returns></returns>
		private static string ParseResponsesText(string json)
		{
			if (string.IsNullOrWhiteSpace(json))
			{
				return string.Empty;
			}

			var data = JObject.Parse(json);

			// 便捷字段
			var text = data.SelectToken("output_text")?.Value<string>();

			if (!string.IsNullOrEmpty(text))
			{
				return text;
			}

			// 逐项查找消息中的文本
			if (data["output"] is JArray output)
			{
				foreach (var item in output)
				{
					// Only message items are read. Other output item types are skipped.
					if (item?["type"]?.Value<string>() != "message")
					{
						continue;
					}

					if (item["content"] is JArray parts)
					{
						foreach (var part in parts)
						{
							if (part?["type"]?.Value<string>() != "output_text")
							{
								continue;
							}

							var value = part["text"]?.Value<string>();

							if (!string.IsNullOrEmpty(value))
							{
								return value;
							}
						}
					}
				}
			}

			// Last fallback. It may return text from a non-message item or one that is not
			// output_text.
			return data.SelectToken("output[0].content[0].text")?.Value<string>() ?? string.Empty;
		}

		/// <summary>
		/// 报告调用出错原因
		/// </summary>
		/// <param name="response"></param>
		/// <param name="json"></param>
		/// <returns></returns>
		private static string ReportError(HttpResponseMessage response, string json)
		{
			var msg = string.Format("调用失败（HTTP {0} - {1}）", (int)response.StatusCode, response.ReasonPhrase);

			// 常见错误码说明
			// https://www.volcengine.com/docs/82379/1298459
			switch ((int)response.StatusCode)
			{
				case 400:
					msg += "\n请求参数错误，可能是模型名称无效或缺少必填字段。";
					break;

				case 401:
					msg += "\n认证失败，请检查 API Key 是否正确。";
					break;

				case 403:
					msg += "\n无权访问此资源，可能是该模型未开通权限。";
					break;

				case 404:
					msg += "\n请求的接口地址无效，或模型不存在。";
					break;

				case 429:
					msg += "\n请求过于频繁或已超出额度限制，请稍后重试。";
					break;

				case 500:
					msg += "\n服务器内部错误，请稍后再试。";
					break;

				case 503:
					msg += "\n服务暂时不可用，服务器繁忙或正在维护。";
					break;
			}

			if (!string.IsNullOrEmpty(json))
			{
				msg += "\n返回内容：" + json;
			}

			return msg;
		}

		#endregion

		#region 替换任务提示词中的栏目引用

		/// <summary>
		/// 替换提示词中的栏目引用为内容
		/// </summary>
		/// <param name="tid">模板ID</param>
		/// <param name="obj">栏目</param>
		/// <param name="str">原始 prompt</param>
		/// <returns>替换后的 prompt</returns>
		private static string ReplaceFieldCodes(int tid, ObjItem obj, string str)
		{
			// 使用正则表达式进行替换
			return Regs.HasFieldCode.Replace(str, match =>
			{
				// The field code is the match with its surrounding brackets removed. It is
				// resolved against template tid.
				var code = match.Value.Trim('[', ']');

				// 获取字段值
				var f = Fields.getField(tid, code);
				var value = f == null ? match.Value : Data.getValueString(f, Data.getFieldValue(obj, f));

				// 返回替换后的内容
				return value;
			});
		}

		#endregion

		#region 审核 JSON 数据

		/// <summary>
		/// 获取 JSON 中的中文字段
		/// </summary>
		/// <param name="tid"></param>
		/// <param name="ai"></param>
		/// <returns></returns>
		private static List<Field> GetPromptFields(int tid, AiTask ai)
		{
			// 匹配并去重
			var codes = new HashSet<string>();

			// Role and Prompt are both scanned, and the HashSet removes codes that appear in both.
			foreach (var s in new[] { ai.Role, ai.Prompt })
			{
				foreach (Match m in Regs.HasFieldCode.Matches(s))
				{
					codes.Add(m.Value.Trim('[', ']'));
				}
			}

			// 合成中文字段信息
			var fields = new List<Field>();

			foreach (var name in codes)
			{
				var field = Fields.getField(tid, name);

				// Codes that the template does not know are left out silently.
				if (field != null)
				{
					fields.Add(field);
				}
			}

			return fields;
		}

		/// <summary>
		/// 保存为文档
		/// </summary>
		/// <param name="aiArticle"></param>
		/// <param name="ai"></param>
		/// <returns></returns>
		private static void SaveAsInfo(AiArticle aiArticle, AiTask ai)
		{
			// 文章内容
			var content = aiArticle.Content;

			// 内容为空
			// 如：markdown 转 html 时语法有误
			if (string.IsNullOrWhiteSpace(content))
			{
				// An empty body is saved with a placeholder and no source mark.
				content = "无正文";
			}
			// AI 来源提示
			else if (!string.IsNullOrWhiteSpace(ai.AiIdentify))
			{
				var identify = ai.AiIdentify;

				// 以 _ 开头时
				// 标识置于正文之前
				var atTop = identify.StartsWith("_");

				if (atTop)
				{
					identify = identify.TrimStart('_');
				}

				// 来源标识
				var mark = string.Format(Ais.SourceMarkFormat, identify);

				if (atTop)
				{
					content = string.Concat("<div style='margin-bottom:10px'>", mark, "</div>", content);
				}
				else
				{
					content += ("<div style='text-align:right;margin-top:12px'>" + mark + "</div>");
				}
			}

			// 存储为临时文档
			var info = new Info
			{
				Author = Util.NoneAs(ai.Author, Sys.Identity.UserName),
				Title = aiArticle.Title,
				Category = ai.Category,
				Summary = aiArticle.Summary,
				Tags = ai.Tags
			};

			info.SecLevel = ai.SecLevel;
			info.AllowComment = ai.AllowComment;
			info.Locked = false;

			// 现在审核
			// 或不需要审核时
			info.Status = !Comm.IsWriter(Sys.Identity) || !ai.NeedAudit;
			info.Value = content;
			Infos.saveInfo(info, ai.SendWeixin, true);
		}

		#endregion

		#region DTO

		/// <summary>
		/// 从 AI 返回的 JSON 消息解析为文章
		/// 并保存文章
		/// </summary>
		/// <param name="ai"></param>
		/// <param name="json">文章同样是 `序列化的JSON` 格式</param>
		/// <param name="maxTitleLen"></param>
		/// <param name="maxContentLen"></param>
		/// <returns></returns>
		private static AiArticle ParseArticle(AiTask ai, string json, int maxTitleLen, int maxContentLen, ReplyFormat format)
		{
			try
			{
				// 如果未指定标题或正文长度上限
				// 则取得允许的最大值
				if (maxTitleLen < 1)
				{
					// A limit of zero or less means unlimited. This also keeps Substring from
					// getting a negative length below.
					maxTitleLen = int.MaxValue;
				}
				if (maxContentLen < 1)
				{
					maxContentLen = int.MaxValue;
				}

				// 解析为 Content Article 对象
				var article = JsonAiFixer.Deserialize<AiArticle>(json, false, out string _) ?? throw new Exception("解析失败");

				// 如果没有正文
				if (string.IsNullOrWhiteSpace(article.Content))
				{
					throw new Exception("AI 返回的正文为空！");
				}

				// 确保标题不会超过允许的最大长度
				if (string.IsNullOrWhiteSpace(article.Title))
				{
					article.Title = "无标题";
				}
				else if (article.Title.Length > maxTitleLen)
				{
					// Keeps maxTitleLen - 1 characters and appends the ellipsis, so the result is
					// exactly maxTitleLen long. Example: a limit of 20 keeps 19 characters plus
					// "…".
					article.Title = article.Title.Substring(0, maxTitleLen - 1) + "…";
				}

				// 取得内容
				var content = article.Content;

				// 如果按 Markdown 格式返回
				if (format == ReplyFormat.markdown)
				{
					// Markdown is turned into HTML before images are inserted and before the
					// length check, so the limits apply to the final HTML.
					content = Comm.MarkdownHtml(content);
				}

				// 如果需要插入图片
				if (format != ReplyFormat.text)
				{
					content = Ais.InsertRandomImages(content, ai);
				}

				// 如果 Content 字段长度超过设置中的最大长度
				// 则进行分段选择
				if (content.Length > maxContentLen)
				{
					// 纯文本时直接截断
					if (format == ReplyFormat.text)
					{
						// Same rule as the title: maxContentLen - 1 characters plus "…" equals the
						// limit.
						content = content.Substring(0, maxContentLen - 1) + "…";
					}
					else // Html 和 Markdown
					{
						// 用正则将 HTML 分割成多个“块”
						var blocks = Regex.Split(content, @"(?=<p)|(?=<img)|(?=<ul)|(?=<ol)|(?=<h[1-6])", RegexOptions.IgnoreCase).Where(s => !string.IsNullOrWhiteSpace(s)).ToList();

						var buffer = new System.Text.StringBuilder();

						foreach (var blk in blocks)
						{
							// 如果加上这个块会超限
							// 则退出循环
							if (buffer.Length + blk.Length > maxContentLen)
							{
								break;
							}

							buffer.Append(blk);
						}

						content = buffer.ToString();

						// 回退：如果只吐出一半文本就被切了
						// 则至少保留前面足够长的内容
						if (content.Length == 0)
						{
							// 尝试提取纯文本再截断
							content = Util.ClearHtmlTags(blocks[0], false);

							if (content.Length == 0)
							{
								// The placeholder is 5 characters, so it is used only when the
								// limit can hold it. Otherwise a single character is used.
								content = (maxContentLen > 4 ? "内容超限…" : "无");
							}
							else
							{
								// 截断纯文本，留出标签余量
								content = content.Substring(0, Math.Min(content.Length, Math.Max(0, maxContentLen - 8))) + "…";

								// 包裹 <p> 以避免破坏 HTML
								content = "<p>" + content + "</p>";

								// 还是超限就只放“超限…”
								if (content.Length > maxContentLen)
								{
									content = (maxContentLen > 4 ? "内容超限…" : "无");
								}
							}
						}
					}
				}

				// 替换为新的正文
				article.Content = content;

				// 截短摘要
				// 在常规数据表上仅支持截取 300
				if (!string.IsNullOrWhiteSpace(article.Summary) && article.Summary.Length > 300)
				{
					// 299 characters plus "…" gives exactly 300, the length the existing comment
					// says the table supports.
					article.Summary = article.Summary.Substring(0, 299) + "…";
				}

				return article;
			}
			catch (Exception ex)
			{
				// The full reply is logged before the message is shortened, so the log keeps the
				// complete text while the exception carries at most 200 characters.
				Util.Log(Sys.AppPath + @"Temp\ai.log", ex.Message + "：\n------------------------\n" + json + "\n");

				// 剪短以免占用过多日志空间
				if (json.Length > 200)
				{
					json = json.Substring(0, 200) + "…";
				}

				throw new Exception("解析出错：" + ex.Message + "\n原始消息：" + json);
			}
		}

		/// <summary>
		/// 在文章中自动插入配图
		/// </summary>
		/// <param name="htmlContent"></param>
		/// <param name="writer"></param>
		/// <returns></returns>
		public static string InsertRandomImages(string htmlContent, AiTask writer)
		{
			// 没有可用图片
			if (!Util.Have(writer.Picts))
			{
				return htmlContent;
			}

			var doc = new HtmlDocument();
			doc.LoadHtml(htmlContent);

			var paragraphs = doc.DocumentNode.SelectNodes("//p");

			if (paragraphs == null)
			{
				return htmlContent;
			}

			var paragraphCount = paragraphs.Count;

			// 插图数量：基础 4 张，每 10 段再加 1 张
			// 不超过图片总数
			var baseCount = 4;
			var extraCount = paragraphCount / 10;
			// Image count is 4 plus one per full 10 paragraphs, capped by the pool size. Example:
			// 25 paragraphs and 10 pictures give 4 + 2 = 6 images; 25 paragraphs and 3 pictures
			// give 3.
			var maxCount = Math.Min(baseCount + extraCount, writer.Picts.Count);
			var numImagesToInsert = Math.Min(writer.Picts.Count, maxCount);

			if (numImagesToInsert == 0)
			{
				return htmlContent;
			}

			// 待选图片池
			var pool = new List<string>(writer.Picts);

			// 段落间距
			var spacing = paragraphCount / (double)numImagesToInsert;

			// 各图片的插入位置（带随机偏移）
			var positions = new List<double>();

			for (var n = 0; n < numImagesToInsert; n++)
			{
				// Each target position is n * spacing shifted by a random amount in [-0.5, 0.5).
				// Example: 24 paragraphs and 6 images give spacing 4, so the targets lie near 0,
				// 4, 8, 12, 16 and 20.
				positions.Add(n * spacing + Ais.random.NextDouble() - 0.5);
			}

			// 已插入的图片数
			var inserted = 0;

			// 最后一段之后不插图
			for (var p = 0; p < paragraphCount - 1; p++)
			{
				if (inserted >= numImagesToInsert || pool.Count == 0)
				{
					break;
				}

				// 未到图片存放段落
				if (p < positions[inserted])
				{
					continue;
				}

				var paragraph = paragraphs[p];

				// 文本太短
				if (paragraph.InnerText.Length < 50)
				{
					continue;
				}

				// 构造权重轮盘：越靠前的图片权重越大
				var weights = new List<int>();
				var total = 0;

				for (var v = 0; v < pool.Count; v++)
				{
					// Linear weights from pool.Count down to 1, so earlier pictures in the list
					// are picked more often. Example: a pool of 4 gives weights 4,3,2,1 out of 10.
					var weight = pool.Count - v;
					weights.Add(weight);
					total += weight;
				}

				var index = PickWeightedIndex(weights, total);

				// 构造图片元素
				var img = doc.CreateElement("img");
				img.SetAttributeValue("src", (writer.Pict + pool[index]));

				// 在段落所在层级插入图片
				paragraph.ParentNode.InsertAfter(img, paragraph);

				// 选中的图片从图片池中删除
				pool.RemoveAt(index);
				inserted++;
			}

			return doc.DocumentNode.OuterHtml;
		}

		#endregion

		#region 按权重随机选取下标

		/// <summary>
		/// 按权重随机选取下标
		/// </summary>
		/// <param name="weights"></param>
		/// <param name="total"></param>
		/// <returns></returns>
		private static int PickWeightedIndex(List<int> weights, int total)
		{
			// Draws in [0, total); each weight is subtracted in turn, so index i is hit with
			// probability weights[i]/total. Example: weights 3,2,1 (total 6) give index 0 for
			// draws 0–2, index 1 for 3–4 and index 2 for 5. The final return is reached only if
			// total exceeds the sum of the weights.
			var value = velleno.Ais.random.Next(total);

			for (int i = 0; i < weights.Count; i++)
			{
				if (value < weights[i])
				{
					return i;
				}

				value -= weights[i];
			}

			return weights.Count - 1;
		}

		#endregion

		#region 设计模板

		/// <summary>
		/// 由 AI 辅助设计模板
		/// </summary>
		/// <param name="folderid"></param>
		/// <param name="appid"></param>
		/// <param name="userPrompt"></param>
		/// <returns></returns>
		public static bool DesignTemplets(int folderid, string appid, string userPrompt, out string msg)
		{
			msg = null;

			try
			{
				//AI 应用
				var app = Sys.Ai.getApp(appid);

				// AI 应用不存在
				if (app == null)
				{
					throw new Exception("未找到指定的 AI 应用！");
				}

				velleno.Model.AiContext context = new velleno.Model.AiContext();

				context.SystemPrompt = Ais.Prompts.TempletDesign;
				context.Prompt = userPrompt;

				// 调用 AI 生成文本
				var text = Task.Run(() =>
					{
						// Zhipu is used whatever the app's provider is. Task.Run with GetResult
						// blocks the caller until the reply arrives.
						return Ais.CallZhipu(app, context, string.Empty);
					}
				).GetAwaiter().GetResult();

				Util.Log(
					Sys.AppPath + @"Temp\ai.log",
					userPrompt +
					"\n------------------------\n" +
					text
				);

				Design d;

				try
				{
					// An error string returned by RequestAsync fails to parse here and is reported
					// as a format error. The raw text stays in the log above.
					d = Util.ParseJson<Design>(text, false);
				}
				catch
				{
					throw new Exception("AI 返回的数据格式不正确，无法解析！");
				}

				var success = Templets.CreateTemplets(folderid, d);

				if (success > 0)
				{
					// msg is still null here, so += starts from an empty string.
					msg += "设计了 " + success + " 个模板。";
				}
				else
				{
					msg = "未创建模板。";
				}

				if (!string.IsNullOrEmpty(d.Description))
				{
					msg += ("AI 说明：\n" + d.Description);
				}

				if (!string.IsNullOrEmpty(d.ErrorMsg))
				{
					msg += ("\nAI 报错：\n" + d.ErrorMsg);
				}

				// 模板和字段有可能已经生成
				// 即使此时发生异常（如数据库超时）
				// 模板存在时需要重载模板集
				return success > 0;
			}
			catch (Exception e)
			{
				msg = e.Message;

				return false;
			}
		}

		#endregion
	}
}
