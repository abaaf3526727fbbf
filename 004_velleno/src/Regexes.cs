using System.Text.RegularExpressions;

namespace velleno
{
    /// <summary>
    /// The site's regular expressions (002's Regs holds the business layer's): the codes of detail layouts, the
    /// links of tree navigation, the query commands of WeChat messages and the script and style links of a page.
    /// </summary>
    public static class Regexes
    {
        const RegexOptions Options = RegexOptions.IgnoreCase | RegexOptions.Compiled;

        /// <summary>A field code in a layout, [FieldName] or [FieldName{format}].</summary>
        public static readonly Regex FieldCode = new Regex(@"\[(?<field>\w{2,45})(?<format>\{[^{}\[\]]*\})?\]", Options);

        /// <summary>The format in a field code, {format}.</summary>
        public static readonly Regex FieldFormatCode = new Regex(@"\{[^{}\[\]]*\}", Options);

        /// <summary>A code of a related query's result, $D1.[Field], $D1.[Field].R or $D1.Attribute, with its suffix.</summary>
        public static readonly Regex QueryFieldCode = new Regex(@"\$D\d+\.(?:\[(?<field>[A-Za-z0-9_{}|]{2,45})\]|(?<attr>[A-Za-z]\w*))(?<suffix>\.(?:R|sum|avg|max|min|var|stdev|count)\b)?", Options);

        /// <summary>The suffix of a related query's code, .R for a repeated row or a function such as .sum.</summary>
        public static readonly Regex RelatedQuerySuffixCode = new Regex(@"\.(?:R|sum|avg|max|min|var|stdev|count)$", Options);

        /// <summary>A variable of a layout or a report footer: $date$, $my.name$, $creator$, $UserName$, $TID$...</summary>
        public static readonly Regex HtmlVariable = new Regex(@"\$(?<name>[A-Za-z_]\w*)(?:\.(?<attr>\w+))?\$", Options);

        /// <summary>The element of a layout repeated at the top (paging-header) or the bottom (paging-footer) of each printed page.</summary>
        public static readonly Regex pageHeader = new Regex(@"(?<body><(?<tag>\w+)[^>]*\bpaging-header\b[^>]*>.*?</\k<tag>>)", Options | RegexOptions.Singleline);
        public static readonly Regex pageFooter = new Regex(@"(?<body><(?<tag>\w+)[^>]*\bpaging-footer\b[^>]*>.*?</\k<tag>>)", Options | RegexOptions.Singleline);

        /// <summary>A link of a tree navigation block: the arguments f&lt;field id&gt; (or f_&lt;attribute&gt;) carry the values.</summary>
        public static readonly Regex treeNavUrl = new Regex(@"[?&]f(?:\d+|_\w+)=", Options);
        public static readonly Regex treeUrlArg = new Regex(@"^f(?:(?<fid>\d+)|_(?<ba>\w+))$", Options);

        /// <summary>The separator of a range in a tree link's value: {=} with both ends, {-} with the start
        /// only (the group's own bounds).</summary>
        public static readonly Regex betweenMode = new Regex(@"\{(?<mode>[=-])\}", Options);

        /// <summary>
        /// Query commands of a WeChat message: &lt;form id&gt;.&lt;field id&gt;[mode]keyword (mode = != ! &gt; &gt;= &lt; &lt;= -
        /// maxN minN), &lt;form id&gt;[:]keyword, and a command with no keyword yet.
        /// </summary>
        public static readonly Regex regQf = new Regex(@"^(?<tid>\d+)[.．。](?<fid>\d+)(?<mode>[!！<>][=＝]?|[=＝-]|max\d+|min\d+)?", Options);
        public static readonly Regex regQt = new Regex(@"^(?<tid>\d+)(?<mode>[:：]|\s+)?(?=\D|$)", Options);
        public static readonly Regex regQnokey = new Regex(@"^[Qq]?(?<tid>\d+)[.．。](?<fid>\d+)$", Options);

        /// <summary>A bulletin's title marked in a WeChat message: #title#.</summary>
        public static readonly Regex regMarkTitle = new Regex(@"^#[^#\r\n]+#", Options);

        /// <summary>The opening html tag of a page.</summary>
        public static readonly Regex regHtmlTag = new Regex(@"<html\b\s*", Options);

        /// <summary>A script or style sheet that a page links on this site (src or href ending in .js or .css).</summary>
        public static readonly Regex regJscss = new Regex(@"(?<=\s(?:src|href)\s*=\s*[""'])[^""'?#:]+\.(?:js|css)(?=[""'])", Options);
    }
}
