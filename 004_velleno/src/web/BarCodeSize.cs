using velleno.Model;

namespace velleno.web
{
    /// <summary>
    /// Members are ordered by size, smallest first, so numeric comparison follows size.
    /// </summary>
    public enum BarCodeSize
    { 
        //微小
        small=0,
        //小
        smaller=1,
        //中
        medium=2,
        //大
        larger=3,
        //超大
        large=4
    }
}
