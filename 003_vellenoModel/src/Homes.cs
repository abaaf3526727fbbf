/*
 * Keeps named home layouts, the shortcuts they refer to, and a default layout name. Add stores a
 * copy of a layout under a unique name and registers its shortcuts. Remove deletes a layout and
 * then drops any shortcut no remaining layout mentions, found by serializing Layouts to XML.
 * GetDefaultLayout falls back to a built-in two-zone layout when DefaultLayout matches no stored
 * name.
 */
using System.Collections.Generic;
using System.Text.RegularExpressions;
using System.Collections.Specialized;

namespace velleno.Model
{
    [System.Serializable]
    public class Homes
    {
        public string DefaultLayout { get; set; }

        public SerializableDictionary<string, Shortcut> Shortcuts;
        public List<HomeLayout> Layouts;
        public List<DefaultLayoutRule> DefaultLayoutRules { get; set; }

        public Homes()
        {
            Shortcuts = new SerializableDictionary<string, Shortcut>();
            Layouts = new List<HomeLayout>();

            DefaultLayout = null;
            DefaultLayoutRules = null;
        }

        public string Add(HomeLayout layout, string inputName, List<Shortcut> scs)
        {
            string layoutName = inputName;
            int q = 1;
            // The counter is appended to the original input, not the last attempt: if "Main" and
            // "Main1" exist, the result is "Main2".
            while (Layouts.Exists(delegate(HomeLayout hl) { return hl.Name == layoutName; })) // Ensure no same layoutname.
            {
                layoutName = inputName + q.ToString();
                q++;
            }
            layout = Util.FullClone(layout);
            layout.Name = layoutName;
            Layouts.Add(layout);

            // Shortcuts are keyed by ID, so an incoming shortcut with an existing ID replaces the
            // stored one.
            foreach (Shortcut i in scs)
                Shortcuts[i.ID] = i;

            return layoutName;
        }

        public void Remove(string layoutName)
        {
            Layouts.RemoveAll(delegate(HomeLayout hl) { return hl.Name == layoutName; });

            // Remove unused Shortcuts.
            string xml = Util.XmlSerialiaze(Layouts);
            // Collects each shortcut=word value in the serialized XML; Shortcuts keys absent from
            // it are removed in a separate pass afterwards.
            MatchCollection mc = new Regex(@"\bshortcut\=\b(?<sc>\w+)\b").Matches(xml);
            StringCollection scIDs = new StringCollection();
            foreach (Match m in mc)
                scIDs.Add(m.Groups["sc"].Value);
            List<string> removeScIDs = new List<string>();
            foreach (string id in Shortcuts.Keys)
                if (!scIDs.Contains(id))
                    removeScIDs.Add(id);
            foreach (string id in removeScIDs)
                Shortcuts.Remove(id);
        }

        public HomeLayout GetLayout(string layoutName)
        {
            return Layouts.Find(delegate(HomeLayout hl) { return hl.Name == layoutName; });
        }

        public HomeLayout GetDefaultLayout()
        {
            HomeLayout hl = Layouts.Find(delegate(HomeLayout item) { return item.Name == DefaultLayout; });
            // The fallback layout is unnamed, rebuilt on every call and never added to Layouts.
            if (hl == null)
            {
                hl = new HomeLayout();
                hl.ZoneLayouts.Add(new HomeZone(0, new List<string>(new string[] { "personal", "infos", "lastMsgs" })));
                hl.ZoneLayouts.Add(new HomeZone(1, new List<string>(new string[] { "dataOpera", "dataUpdate", "shortcuts", "favs", "memo" })));
            }
            return hl;
        }
    }
}
