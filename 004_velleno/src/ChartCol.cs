/*
 * Holds a chart column's display name, source column name and expression string.
 */
namespace velleno
{
    internal class ChartCol
    {
        public string Name;
        public string ColName;
        public string Exp;

        public ChartCol(string name, string col, string exp)
        {
            Name = name;
            ColName = col;
            Exp = exp;
        }
    }
}
