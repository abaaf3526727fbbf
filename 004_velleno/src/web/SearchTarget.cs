/*
 * Chooses where a search runs: model data, two web engines, or files.
 */
using velleno.Model;

namespace velleno.web
{
    public enum SearchTarget
    {
        /// <summary>
        /// Because Data is zero, an unset Target means Data.
        /// </summary>
        Data = 0,
        //在默认模型中搜索
        Info = 1,
        //用谷歌搜索
        Google = 2,
        //通过百度搜索
        Baidu = 3,
        //搜索单据文件
        File = 4
    }
}
