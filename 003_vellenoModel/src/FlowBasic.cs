/*
 * Serializable settings for what follows saving a record, with separate actions and redirect URLs
 * for add and for edit, plus the byte-backed action enum.
 */
using System;

namespace velleno.Model
{
    [Serializable]
    public struct AfterSaved
    {
        public ActionSaved Action_Add;
        public string RedirectUrl_Add;
        public ActionSaved Action_Edit;
        public string RedirectUrl_Edit;
    }

    [Serializable]
    public enum ActionSaved : byte
    {
        ByUser = 0,
        None = 1,
        New = 2,
        Back = 3, //自动返回到查询结果或子表单的关联查询结果，自动根据查询条件生成
        Browse = 4,
        Redirect = 5,
    }
}
