using System;
using System.Collections.Generic;

namespace velleno.Model
{
    /// <summary>
    /// Values are explicit integers, so they can be stored or passed as numbers; renumbering would
    /// change the meaning of saved values.
    /// </summary>
    public enum InfoListMode : int
    {
        List = 0,
        Summary = 1,
    }

    public enum CommentTarget : int
    {
        Info = 0,
        Record = 1,
    }

public enum InfoSortMode : int
    {
        PublishTime = 0,
        ClickTimes = 1,
        LastCommentTime = 2,
        CommentCount = 3,
        EditTime = 4,
    }

    /// <summary>
    /// Being a struct, an unset instance has null strings, false flags and null times.
    /// </summary>
    public struct InfoSearchSetting
    {
        public string Keyword;
        public string Category;
        public string Author;
        public bool InTitleOnly;
        public bool InPrivate;
        public bool LimitPublishTime;
        /// <summary>
        /// Nullable, so either bound can be left open when no time is set.
        /// </summary>
        public DateTime? StartTime, EndTime;
    }

}
