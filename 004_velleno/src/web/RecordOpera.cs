/*
 * Four operations on a record: edit and open, each in an in-place and a normal form.
 */
using velleno.Model;

namespace velleno.web
{
    /// <summary>
    /// 记录可以执行的操作
    /// </summary>
    public enum RecordOpera
    {
        InPlaceEdit,
        InPlaceOpen,
        Edit,
        Open  
    }
}
