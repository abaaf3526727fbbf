/*
 * Ranks templates against a user message and returns the IDs of the best-scoring ones.
 * TopMatchTids runs the message and each template name through NormalizeForMatching, which keeps
 * only lowercased letters, digits and CJK ideographs. It then adds points when one text contains
 * the other and for the 2-gram Jaccard overlap computed by LongestCommonSubsequenceLength. It
 * subtracts points from detail-type names when the message has no detail words, and from names
 * with parentheses. IsDetailIntent checks the raw, un-normalized text, and no state is shared
 * between calls.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using velleno.Model;

namespace velleno
{
    /// <summary>
    /// 模板匹配器
    /// 将用户消息与模板名称进行匹配，返回最相关的模板ID
    /// </summary>
    public static class TempletMatcher
    {
        /// <summary>
        /// 消息是否命中明细/详情/记录等复杂类目类词汇
        /// </summary>
        private static bool IsDetailIntent(string a)
        {
            // Null or empty text never counts as detail intent.
            if (string.IsNullOrEmpty(a)) return false;
            string[] k = { "明细", "详情", "记录", "日志", "历史", "流水", "子表" };
            for (int i = 0; i < k.Length; i++)
                if (a.IndexOf(k[i], StringComparison.OrdinalIgnoreCase) >= 0) return true;
            return false;
        }

        /// <summary>
        /// 根据用户消息从模板列表中匹配最相关的模板ID
        /// </summary>
        /// <param name="userMessage">用户发送的消息内容</param>
        /// <param name="templets">可用的模板列表</param>
        /// <param name="count">返回的匹配数量</param>
        /// <returns>匹配的模板ID列表，按相关性从高到低排序</returns>
        public static List<int> TopMatchTids(string userMessage, List<Templet> templets, int count = 3)
        {
            // A blank message or null list gives an empty result rather than an exception.
            if (string.IsNullOrWhiteSpace(userMessage) || templets == null)
                return new List<int>();

            bool detailIntent = IsDetailIntent(userMessage);
            var normalizedUser = NormalizeForMatching(userMessage);
            // A message made only of punctuation or symbols normalizes to nothing, so nothing can
            // match.
            if (normalizedUser.Length == 0)
                return new List<int>();
            var scored = new List<(int tid, double score, int nameLength)>();

            foreach (var t in templets)
            {
                // A null entry becomes an empty name and is skipped below, so t.ID is never read
                // from a null template.
                var name = t?.Name ?? "";
                var normalizedName = NormalizeForMatching(name);
                if (normalizedName.Length == 0) continue;

                double score = 0;

                // 精确匹配：模板名称完整包含在用户消息中
                if (normalizedUser.IndexOf(normalizedName, StringComparison.OrdinalIgnoreCase) >= 0)
                {
                    // 完全匹配给予最高分
                    score += 10.0;
                }
                // 反向匹配：用户消息包含在模板名称中
                if (normalizedUser.Length >= 2 && normalizedName.IndexOf(normalizedUser, StringComparison.OrdinalIgnoreCase) >= 0)
                {
                    // 部分匹配给予较低分
                    score += 3.0;
                }

                // 相似度匹配（基于 2-gram 的重合度）
                var lcs = LongestCommonSubsequenceLength(normalizedUser, normalizedName);
                // The Jaccard ratio lies in [0,1], so this adds at most 8. For example, "考试登记表"
                // against "考试明细表" shares only "考试" out of 7 distinct pairs, giving about 0.143, or
                // about 1.14 points.
                score += lcs * 8.0;

                // 明细类意图与消息不符时，弱化「明细/详情/日志」类模板
                if (!detailIntent && IsDetailIntent(name))
                {
                    // A detail-type name that overlaps little with the message goes negative and
                    // then fails the threshold.
                    score -= 2.0;
                }

                // 带括号的名称可能是备用名称，略微降低权重
                if (name.IndexOf("(") >= 0 || name.IndexOf("（") >= 0)
                    score -= 0.3;

                // Names with almost no overlap are dropped here. Ties are later broken by the
                // shorter raw name.
                if (score > 0.2)
                    scored.Add((t.ID, score, name.Length));
            }

            // 按分数降序排序，分数相同时优先选择名称更短的模板
            return scored
                .OrderByDescending(x => x.score)
                .ThenBy(x => x.nameLength)
                .Take(count)
                .Select(x => x.tid)
                .ToList();
        }


        /// <summary>
        /// 标准化文本用于匹配（移除标点符号，保留字母数字和中文字符）
        /// </summary>
        private static string NormalizeForMatching(string text)
        {
            if (string.IsNullOrEmpty(text))
                return "";

            var chars = new char[text.Length];
            int index = 0;

            foreach (char c in text)
            {
                // 保留字母、数字、中文字符（基本汉字 U+4E00-U+9FFF，扩展 A U+3400-U+4DBF）
                if (char.IsLetterOrDigit(c) || IsCjkIdeograph(c))
                {
                    // Lowercasing here, one character per input character, keeps index within the
                    // buffer and makes later comparisons case-blind.
                    chars[index++] = char.ToLowerInvariant(c);
                }
            }

            return new string(chars, 0, index);
        }

        private static bool IsCjkIdeograph(char c)
        {
            // These are range checks on single UTF-16 code units.
            return (c >= '\u4E00' && c <= '\u9FFF') || (c >= '\u3400' && c <= '\u4DBF');
        }

        /// <summary>
        /// 基于 2-gram（相邻字符对）的相似度计算
        /// 比逐字符集合匹配更准确，能区分 (XX明细表) 和 (XX考试登记表) 这种同前缀不同尾的情况：
        /// - 逐字符集合：算不出区别（集合只存唯一字符）
        /// - 2-gram：精确区分（"明细表"和"登记表"对不同）
        /// </summary>
        private static double LongestCommonSubsequenceLength(string a, string b)
        {
            var ga = GenerateNgrams(a);
            var gb = GenerateNgrams(b);
            if (ga.Count == 0) return 0;
            if (gb.Count == 0) return 0;

            int common = 0;
            foreach (var g in ga)
                if (gb.Contains(g)) common++;
            // This is the size of the union of both sets: |A| + |B| − |A∩B|.
            int denom = ga.Count + gb.Count - common;
            return denom == 0 ? 0 : (double)common / denom;
        }

        /// <summary>
        /// 生成 2-gram 集合（相邻字符对）
        /// 例："明细表" → {"明细","细表"}
        /// 单字符串直接返回原串作为单一 gram（兜底短词）
        /// </summary>
        private static HashSet<string> GenerateNgrams(string s)
        {
            var set = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
            if (string.IsNullOrEmpty(s)) return set;

            // A one-character name becomes its own single gram, so it overlaps only with a
            // one-character message equal to it.
            if (s.Length == 1)
            {
                set.Add(s);
                return set;
            }

            // Repeated pairs collapse in the set, so repeated text does not raise the overlap
            // count.
            for (int i = 0; i < s.Length - 1; i++)
                set.Add(s.Substring(i, 2));

            return set;
        }
    }
}
