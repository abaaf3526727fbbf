/*
 * Small helper classes hold captured state for sort comparisons, list predicates and a regex
 * replacement callback used by Templets. The templet comparers group templets by the position of
 * their folder ID in folderIds, then order them by ID, name or a comma-delimited order string; the
 * folder comparers order folders alone. Public fields must be set before a method is handed to a
 * sort or search. Several methods write intermediate values into fields, so one instance should
 * not serve two comparisons at once, and TempletOrderComparer writes the result field of the
 * TempletComparer referenced by outer.
 */
using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.Text.RegularExpressions;
using System.Web;

using Microsoft.Practices.EnterpriseLibrary.Data;

namespace velleno
{
    public static partial class Templets
    {

        private sealed partial class LambdaHelpers
        {
            /// <summary>
            /// The cast throws InvalidCastException if the argument is not a Templet.
            /// </summary>
            internal static int GetTempletId(object a)
            {
                return ((velleno.Model.Templet)a).ID;
            }

            internal static bool IsAddable(int tid, bool ignoreProtect)
            {
                return Power.Addable(tid, ignoreProtect);
            }

            internal static int GetFolderId(object a)
            {
                return ((velleno.Model.TempletFolder)a).ID;
            }

            internal static bool IsCarryoverEnabled(object a)
            {
                return ((velleno.Model.Carryover)a).Enabled;
            }

            /// <summary>
            /// Both sides are cast to Filter and compared with Filter's == operator, which is
            /// reference equality unless Filter overloads it.
            /// </summary>
            internal static bool FiltersEqual(object a, object b)
            {
                return (velleno.Model.Filter)a == (velleno.Model.Filter)b;
            }
        }

        private sealed class TempletComparer
        {
            public int result;
            public List<int> folderIds;
            /// <summary>
            /// Multiplier for the tie-break only: 1 keeps ascending order, -1 reverses it, while
            /// the folder grouping stays ascending.
            /// </summary>
            public int intDirect;

            public TempletComparer()
            {
            }

            internal int CompareByFolderThenId(Model.Templet x, Model.Templet y)
            {
                // IndexOf returns -1 for an unlisted folder, so such templets sort before all
                // listed ones; with folderIds [5,3], folders 9, 5 and 3 get -1, 0 and 1 and sort
                // in that order.
                this.result = this.folderIds.IndexOf(x.FolderID).CompareTo(this.folderIds.IndexOf(y.FolderID));
                if (this.result == 0)
                {
                    this.result = x.ID.CompareTo(y.ID) * this.intDirect;
                }
                return this.result;
            }

            internal int CompareByFolderThenName(Model.Templet x, Model.Templet y)
            {
                this.result = this.folderIds.IndexOf(x.FolderID).CompareTo(this.folderIds.IndexOf(y.FolderID));
                if (this.result == 0)
                {
                    // String.CompareTo is culture-sensitive, and a null Name on x throws
                    // NullReferenceException.
                    this.result = x.Name.CompareTo(y.Name) * this.intDirect;
                }
                return this.result;
            }

            /// <summary>
            /// Unlike CompareByFolderThenId, intDirect is ignored, so IDs within a folder are
            /// always ascending.
            /// </summary>
            internal int CompareByFolderThenIdAscending(Model.Templet x, Model.Templet y)
            {
                this.result = this.folderIds.IndexOf(x.FolderID).CompareTo(this.folderIds.IndexOf(y.FolderID));
                if (this.result == 0)
                {
                    return x.ID.CompareTo(y.ID);
                }
                return this.result;
            }
        }

        private sealed class TempletOrderComparer
        {

            /// <summary>
            /// IDs are only found when wrapped by commas on both sides, so the string needs a
            /// leading and trailing comma, as in ",7,2,".
            /// </summary>
            public string orders;
            public int xIndex;
            public int yIndex;
            public Templets.TempletComparer outer;

            public TempletOrderComparer()
            {
            }

            internal int CompareByOrder(Model.Templet x, Model.Templet y)
            {
                // Folder grouping is computed into the shared outer.result, and a nonzero value
                // decides the order before the order string is consulted.
                this.outer.result = this.outer.folderIds.IndexOf(x.FolderID).CompareTo(this.outer.folderIds.IndexOf(y.FolderID));
                if (this.outer.result != 0)
                {
                    return this.outer.result;
                }
                // With orders ",7,2,", ID 7 is found at 0 and ID 2 at 2, so 7 sorts first; ID 12
                // is not matched by ",2," because the commas must surround the whole number.
                this.xIndex = this.orders.IndexOf("," + x.ID.ToString() + ",");
                this.yIndex = this.orders.IndexOf("," + y.ID.ToString() + ",");
                // Listed IDs sort before unlisted ones, and two unlisted IDs fall back to
                // ascending ID.
                if (this.xIndex > -1)
                {
                    if (this.yIndex > -1)
                    {
                        return this.xIndex.CompareTo(this.yIndex);
                    }
                    return -1;
                }
                if (this.yIndex > -1)
                {
                    return 1;
                }
                return x.ID.CompareTo(y.ID);
            }
        }

        private sealed class FilterMatcher
        {
            public Model.Filter filter;
            public string oldName;

            public FilterMatcher()
            {
            }

            /// <summary>
            /// String == compares ordinally and case-sensitively.
            /// </summary>
            internal bool MatchesFilterName(Model.Filter item)
            {
                return item.Name == this.filter.Name;
            }

            internal bool MatchesOldName(Model.Filter item)
            {
                return item.Name == this.oldName;
            }
        }

        private sealed class FolderIdReplacer
        {
            public Dictionary<int, int> dictMap;
            public int newfid;
            public string strOldFid;
            public MatchEvaluator evaluator;

            public FolderIdReplacer()
            {
            }

            /// <summary>
            /// The match must carry a named group "fid" with a numeric value, since int.Parse
            /// throws on non-digits or values beyond int range.
            /// </summary>
            internal string ReplaceFolderId(Match m)
            {
                this.strOldFid = m.Groups["fid"].Value;
                if (this.dictMap.TryGetValue(int.Parse(this.strOldFid), out this.newfid))
                {
                    // String.Replace substitutes every occurrence of the old ID text inside the
                    // whole match; with dictMap {4→10}, "id=4" becomes "id=10", and unmapped IDs
                    // leave the match unchanged.
                    return m.Value.Replace(this.strOldFid, this.newfid.ToString());
                }
                return m.Value;
            }
        }

        private sealed class TempletHolder
        {
            public Model.Templet t;

            public TempletHolder()
            {
            }

            /// <summary>
            /// Both arguments are ignored, so every call returns the same stored templet.
            /// </summary>
            internal Model.Templet GetTemplet(int key, Model.Templet value)
            {
                return this.t;
            }
        }

        private sealed class FolderOrderComparer
        {

            public string orders;
            public int xIndex;
            public int yIndex;

            public FolderOrderComparer()
            {
            }

            /// <summary>
            /// Same rule as TempletOrderComparer but without folder grouping: with orders ",3,8,",
            /// folder 3 precedes 8 and both precede unlisted folders, which sort by ascending ID.
            /// </summary>
            internal int CompareByOrder(Model.TempletFolder x, Model.TempletFolder y)
            {
                this.xIndex = this.orders.IndexOf("," + x.ID.ToString() + ",");
                this.yIndex = this.orders.IndexOf("," + y.ID.ToString() + ",");
                if (this.xIndex > -1)
                {
                    if (this.yIndex > -1)
                    {
                        return this.xIndex.CompareTo(this.yIndex);
                    }
                    return -1;
                }
                if (this.yIndex > -1)
                {
                    return 1;
                }
                return x.ID.CompareTo(y.ID);
            }
        }

        private sealed class FolderComparer
        {
            /// <summary>
            /// Sign multiplier for both comparisons: 1 gives ascending, -1 descending, and 0 would
            /// make every pair compare equal.
            /// </summary>
            public int xs;

            public FolderComparer()
            {
            }

            internal int CompareById(Model.TempletFolder x, Model.TempletFolder y)
            {
                return x.ID.CompareTo(y.ID) * this.xs;
            }

            internal int CompareByName(Model.TempletFolder x, Model.TempletFolder y)
            {
                // Culture-sensitive name comparison, and a null Name on x throws
                // NullReferenceException.
                return x.Name.CompareTo(y.Name) * this.xs;
            }
        }

        private sealed class FolderFilter
        {
            public int folderid;

            public FolderFilter()
            {
            }

            internal bool IsInFolder(Model.Templet item)
            {
                // Matches templets whose FolderID equals the captured folderid.
                return item.FolderID == this.folderid;
            }
        }

        private sealed class RelationMatcher
        {
            public Model.Templet main;
            public Model.Templet item;

            public RelationMatcher()
            {
            }

            internal bool MatchesMainTable(Model.Relation r)
            {
                // Compares a relation's TempletTable with the main templet's TableName using
                // ordinal string equality.
                return r.TempletTable == this.main.TableName;
            }

            internal bool MatchesItemTable(Model.Relation r)
            {
                return r.TempletTable == this.item.TableName;
            }
        }

        private sealed class PowerAsFilter
        {
            public int intPowerAs;

            public PowerAsFilter()
            {
            }

            internal bool MatchesPowerAs(Model.Templet item)
            {
                // Matches the single templet whose ID equals intPowerAs.
                return item.ID == this.intPowerAs;
            }
        }
    }
}
