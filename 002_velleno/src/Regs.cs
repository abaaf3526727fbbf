/*
 * Holds precompiled regular expressions, built once in the static constructor, for recognizing
 * user placeholders, bracketed field codes, SQL statement shapes, date text, contact formats and
 * HTML fragments.
 */
using System.Text.RegularExpressions;

namespace velleno
{
	public static class Regs
	{
		/// <summary>
		/// Matches dollar-delimited placeholders such as $UserUnit2$ or $UserAttr5$. UserUnit takes
		/// optional digits, while UserAttr requires at least one.
		/// </summary>
		public static readonly Regex CondVar;

		public static readonly Regex Select;
		public static readonly Regex FieldCode;
		public static readonly Regex VarOrCode;
		public static readonly Regex HasFieldCode;
		internal static readonly Regex SqlKey;
		internal static readonly Regex SqlParam;
		internal static readonly Regex SelectAll;
		internal static readonly Regex selectCount;
		internal static readonly Regex SelectAllFromQuery;
		internal static readonly Regex ClearSql;
		internal static readonly Regex Pair;
		internal static readonly Regex orderBy;
		internal static readonly Regex TimeChars;
		internal static readonly Regex SingleDigit;
		public static readonly Regex UnionField;
		public static readonly Regex Now;
		public static readonly Regex FieldInFormula;
		public static readonly Regex isnullKey;
		public static readonly Regex oneLetter;
		public static readonly Regex linkInHtml;
		public static readonly Regex mailAddr;
		public static readonly Regex mobilePhone;
		public static readonly Regex bracketed;
		public static readonly Regex acUser;
		public static readonly Regex formalHtml;
		public static readonly Regex formulaBtn;
		public static readonly Regex html;
		static Regs()
		{
			CondVar = new Regex(@"\$(UserName|UserUnit\d*|Now|UserRealName|UserIP|UserPhone|UserMail|UserAttr\d+)\$", RegexOptions.IgnoreCase | RegexOptions.Compiled);
			Select = new Regex(@"^select\b", RegexOptions.IgnoreCase | RegexOptions.Compiled);
			// The whole string must be 2 to 20 word characters in square brackets, so [ab] matches
			// but [a] does not.
			FieldCode = new Regex(@"^\[\w{2,20}\]$", RegexOptions.IgnoreCase | RegexOptions.Compiled);
			VarOrCode = new Regex(@"^(\$(UserName|(UserUnit\d*)|Now|UserRealName|UserIP)\$)|(\[\w{2,20}\])$", RegexOptions.IgnoreCase | RegexOptions.Compiled);
			HasFieldCode = new Regex(@"\[\w{2,20}\]", RegexOptions.IgnoreCase | RegexOptions.Compiled);
			// Finds a FROM clause. The table group is either a plain or bracketed name or a whole
			// parenthesized subquery. Balancing groups push DEPTH on each inner open paren and pop
			// it on each close, and the match fails if any stay open. The alias and the nolock
			// hint are optional named groups.
			SqlKey = new Regex(@"\s+from\s+(?<table>\[?\w+\]?|\((?>[^()]+|\((?<DEPTH>)|\)(?<-DEPTH>))*(?(DEPTH)(?!))\))(\s+as\s+(?<alias>\w+))?(?<nolock>\s+with\s*\(nolock\))?", RegexOptions.IgnoreCase | RegexOptions.Compiled);
			// Matches either an @-prefixed name, captured as key, or a balanced parenthesized span
			// that is consumed whole, so parameters inside parentheses are not returned as key.
			SqlParam = new Regex(@"(?<key>\@\w+)|(\((?>[^()]+|\((?<DEPTH>)|\)(?<-DEPTH>))*(?(DEPTH)(?!))\))", RegexOptions.IgnoreCase | RegexOptions.Compiled);
			SelectAll = new Regex(@"^select\s+\*", RegexOptions.IgnoreCase | RegexOptions.Compiled);
			selectCount = new Regex(@"^select\s+count\(\*\)", RegexOptions.IgnoreCase | RegexOptions.Compiled);
			SelectAllFromQuery = new Regex(@"^select\s+\*\s+from\s+\(", RegexOptions.IgnoreCase | RegexOptions.Compiled);
			// Matches a trivial where 1=1 followed by order, and, end of text or a closing paren,
			// as in " where 1=1 and x=2".
			ClearSql = new Regex(@"\s+where\s+1\s?=\s?1\s*(order|and|$|\))", RegexOptions.IgnoreCase | RegexOptions.Compiled);
			Pair = new Regex(@"\((?>[^()]+|\((?<DEPTH>)|\)(?<-DEPTH>))*(?(DEPTH)(?!))\)", RegexOptions.IgnoreCase | RegexOptions.Compiled);
			// Detects text ending in an order by with nothing after it.
			orderBy = new Regex(@"\border\s+by\s+$", RegexOptions.IgnoreCase | RegexOptions.Compiled);
			TimeChars = new Regex(@"[年月日时分\/\.]", RegexOptions.Compiled);
			SingleDigit = new Regex(@"\b\d\b", RegexOptions.Compiled);
			// Splits a name like t3_Amount into tid 3 and fname Amount.
			UnionField = new Regex(@"^t(?<tid>\d+)_(?<fname>\w+)", RegexOptions.IgnoreCase | RegexOptions.Compiled);
			Now = new Regex(@"^(now|\$now\$)$", RegexOptions.IgnoreCase | RegexOptions.Compiled);
			FieldInFormula = new Regex(@"\[(?<fn>\w+)\]", RegexOptions.IgnoreCase | RegexOptions.Compiled);
			isnullKey = new Regex(@"\b(is\s*(not\s+)?null|nullif)\b", RegexOptions.IgnoreCase | RegexOptions.Compiled);
			oneLetter = new Regex(@"^[a-zA-Z]$", RegexOptions.Compiled);
			// Captures href or src values preceded by whitespace. The url must start with a word
			// character or slash and contain a dot followed by word characters, and the
			// surrounding quotes are optional.
			linkInHtml = new Regex(@"\s(?<attr>href|src)=[""']?(?<url>(\w+|/)[^\f\n\r\t\v""']*\.\w+[^""']*)[""']?", RegexOptions.IgnoreCase | RegexOptions.Compiled);
			mailAddr = new Regex(@"^\w+([\-+.]\w+)*@\w+([\-.]\w+)*\.\w+([\-.]\w+)*$", RegexOptions.IgnoreCase | RegexOptions.Compiled);
			// Accepts 1 followed by ten digits, optionally prefixed with 0.
			mobilePhone = new Regex(@"^0?1\d{10}$", RegexOptions.Compiled);
			bracketed = new Regex(@"^\(.+\)$", RegexOptions.IgnoreCase | RegexOptions.Compiled);
			acUser = new Regex(@"^UserName(?<fid>\d+)$", RegexOptions.IgnoreCase | RegexOptions.Compiled);
			// Matches an opening tag whose name is letters only. Closing tags fail because / is
			// not a letter.
			formalHtml = new Regex(@"<[a-z]+\b[^>]*>", RegexOptions.IgnoreCase | RegexOptions.Compiled | RegexOptions.Singleline);
			formulaBtn = new Regex(@"<(input|button|a)\s+.+\bbtn\b", RegexOptions.IgnoreCase | RegexOptions.Compiled);
			html = new Regex(@"^<.+>$", RegexOptions.IgnoreCase | RegexOptions.Compiled | RegexOptions.Singleline);
		}
	}
}
