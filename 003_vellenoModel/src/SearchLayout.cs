/*
 * Serializable, named search layout that combines a Filter, a list of integer placeholders and a
 * SearchMode; its constructor sets nothing, so Filter and PlaceHolders start out null.
 */
using System;
using System.Collections.Generic;

namespace velleno.Model
{
    /// <summary>
    /// 描述单个查询布局
    /// </summary>
    [Serializable]
    public class SearchLayout
    {
        public string Name {
            get;
            set;
        }

        public Filter Filter {
            get;
            set;
        }

        public List<int> PlaceHolders {
            get;
            set;
        }

        public SearchMode Mode {
            get;
            set;
        }

        public SearchLayout()
        {
        }
    }
}
