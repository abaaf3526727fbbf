/*
 * Manages saved sidebar layouts and the shortcut buttons they use. Add and UpdateLayout store a
 * FullClone of the given layout and register the supplied shortcuts by ID, overwriting any
 * existing shortcut with the same ID. Remove deletes a layout and then drops every shortcut that
 * no remaining layout mentions. GetLayout and GetDefaultLayout look layouts up by name, and the
 * latter has a built-in fallback.
 */
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Text.RegularExpressions;

namespace velleno.Model
{
    [Serializable]
    public class Sidebars
    {
        /// <summary>登记的快捷按钮</summary>
        public SerializableDictionary<string, Shortcut> Shortcuts;
        /// <summary>布局</summary>
        public List<SidebarLayout> Layouts;
        /// <summary>默认布局名称</summary>
        public string DefaultLayout { get; set; }
        /// <summary>默认布局规则：以部门为条件的规则</summary>
        public List<DefaultLayoutRule> DefaultLayoutRules { get; set; }

        public Sidebars()
        {
            this.Shortcuts = new SerializableDictionary<string, Shortcut>();
            this.Layouts = new List<SidebarLayout>();
            this.DefaultLayout = null;
            this.DefaultLayoutRules = null;
        }

        public string Add(SidebarLayout layout, string inputName, List<Shortcut> scs)
        {
            string layoutName = inputName;
            int inc = 1;
            // Appends a growing number until the name is free. For example, if "Main" and "Main1"
            // are taken, the result is "Main2".
            while (this.Layouts.Exists(sl => sl.Name == layoutName))
            {
                layoutName = inputName + inc;
                inc++;
            }
            layout = Util.FullClone(layout);
            // The timestamp and name are written to the object returned by FullClone, which is the
            // object that gets stored.
            layout.SavedAt = DateTime.Now;
            layout.Name = layoutName;
            this.Layouts.Add(layout);
            foreach (Shortcut sc in scs)
            {
                this.Shortcuts[sc.ID] = sc;
            }
            return layoutName;
        }

        /// <summary>
        /// 替换同名快捷菜单布局，并登记其快捷按钮
        /// </summary>
        public void UpdateLayout(SidebarLayout layout, List<Shortcut> scs)
        {
            // Every layout with the same name is removed before the add, so this acts as a plain
            // add when there is no match. SavedAt is not restamped.
            this.Layouts.RemoveAll(sl => sl.Name == layout.Name);
            this.Layouts.Add(Util.FullClone(layout));
            foreach (Shortcut sc in scs)
            {
                this.Shortcuts[sc.ID] = sc;
            }
        }

        /// <summary>
        /// 删除指定名称的快捷菜单布局
        /// </summary>
        public void Remove(string layoutName)
        {
            this.Layouts.RemoveAll(sl => sl.Name == layoutName);
            // 对快捷按钮的使用情况进行重新计算，仅保留被使用的快捷按钮
            string xml = Util.XmlSerialiaze(this.Layouts);
            // Captures the run of word characters directly after "shortcut=" in the XML of the
            // remaining layouts. These are taken as the IDs still in use.
            Regex regex = new Regex(@"\bshortcut\=\b(?<sc>\w+)\b", RegexOptions.IgnoreCase);
            StringCollection retainIds = new StringCollection();
            foreach(Match match in regex.Matches(xml))
            {
                retainIds.Add(match.Groups["sc"].Value);
            }
            // The keys are copied first, because removing from a dictionary while enumerating it
            // throws.
            foreach(string id in new List<string>(this.Shortcuts.Keys))
            {
                // StringCollection.Contains compares case-sensitively, so a shortcut is kept only
                // if its ID matches a captured ID exactly.
                if (!retainIds.Contains(id)) this.Shortcuts.Remove(id);
            }
        }
        
        public SidebarLayout GetLayout(string layoutName)
        {
            return this.Layouts.Find(sl => sl.Name == layoutName);
        }

        /// <summary>
        /// 获取默认快捷菜单布局
        /// </summary>
        public SidebarLayout GetDefaultLayout()
        {
            SidebarLayout layout = this.Layouts.Find(
                item => item.Name == this.DefaultLayout
                );
            // The fallback layout is built on each call and is not added to Layouts.
            if (null == layout)
            {
                layout = new SidebarLayout();
                layout.BlockIds.AddRange(new string[]{
                    "Starts", "Worktable", "Dirs", "CurrentInfo"
                });
                layout.UnusedBlockIds.Add("MsgCenter");
            }
            return layout;
        }
    }
}
