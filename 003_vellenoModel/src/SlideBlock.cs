/*
 * Settings for a slide home block: a source, an info category, a Templet with a filter and field,
 * and a height class. The source defaults to Infos and the height class to "medium".
 */
using System;

namespace velleno.Model
{
    [Serializable]
    public class SlideBlock : HomeBlock
    {
        public SlideSource Source;
        public string InfoCat;
        public int TempletID;
        public string Filter;
        public string Field;
        public string HeightClass;

        public SlideBlock()
        {
            this.Source = SlideSource.Infos;
            this.InfoCat = null;
            this.TempletID = 0;
            this.Filter = null;
            this.Field = null;
            this.HeightClass = "medium";
        }
    }
}
