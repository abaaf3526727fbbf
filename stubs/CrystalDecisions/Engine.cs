// Stand-in for Crystal Reports (CrystalDecisions.CrystalReports.Engine): a plain replacement that lets the programs'
// code run. Crystal is a renderer and is not rebuilt: a report here keeps what the program hands it (its data tables,
// its parameter values, the formats set on its sections and objects) for the stand-in viewer to show. The .rpt
// layouts are not in the repo, so sections, objects and parameters are made on first use and nothing throws.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.IO;
using CrystalDecisions.Shared;

namespace CrystalDecisions.CrystalReports.Engine
{
    public class ReportDocument : Component
    {
        string fileName;

        public Database Database { get; } = new Database();
        public ReportDefinition ReportDefinition { get; } = new ReportDefinition();
        public DataDefinition DataDefinition { get; } = new DataDefinition();

        /// <summary>Keeps the path; a missing file does not throw, the viewer says so.</summary>
        public virtual void Load(string filename) => fileName = filename;

        /// <summary>Lets go of the loaded layout.</summary>
        public void Close() => fileName = null;

        public void SetDataSource(DataSet dataSet)
        {
            foreach (DataTable table in dataSet.Tables)
                Database.Tables[table.TableName].SetDataSource(table);
        }

        public void SetDataSource(DataTable dataTable) =>
            Database.Tables[string.IsNullOrEmpty(dataTable.TableName) ? "Table" : dataTable.TableName].SetDataSource(dataTable);

        public void SetDataSource(IEnumerable enumerable) => Database.Tables[0].SetDataSource(enumerable);

        /// <summary>The layout's name, and whether it can be found (the viewer tells when it can't).</summary>
        internal virtual string LayoutName => fileName;
        internal virtual bool LayoutFound => fileName != null && File.Exists(fileName);
    }

    /// <summary>Base of the typed report classes; their .rpt would be embedded under FullResourceName.</summary>
    public class ReportClass : ReportDocument
    {
        public virtual string ResourceName { get; set; }
        public virtual string FullResourceName { get; set; }
        public virtual bool NewGenerator { get; set; }

        internal override string LayoutName => FullResourceName ?? ResourceName;
        internal override bool LayoutFound => LayoutName != null && GetType().Assembly.GetManifestResourceInfo(LayoutName) != null;
    }

    public class Database
    {
        public Tables Tables { get; } = new Tables();
    }

    public class Tables : IEnumerable
    {
        readonly List<Table> list = new List<Table>();

        public Table this[string name]
        {
            get
            {
                var table = list.Find(t => string.Equals(t.Name, name, StringComparison.OrdinalIgnoreCase));
                if (table == null) list.Add(table = new Table(name));
                return table;
            }
        }

        public Table this[int index]
        {
            get
            {
                while (list.Count <= index) list.Add(new Table("Table" + (list.Count == 0 ? "" : list.Count.ToString())));
                return list[index];
            }
        }

        public IEnumerator GetEnumerator() => list.GetEnumerator();
    }

    public class Table
    {
        internal Table(string name) => Name = name;

        public string Name { get; }

        /// <summary>The rows handed in: a DataTable, or a list of objects.</summary>
        internal object Source { get; private set; }

        public void SetDataSource(DataTable dataTable) => Source = dataTable;
        public void SetDataSource(DataSet dataSet) => Source = dataSet.Tables.Count > 0 ? dataSet.Tables[0] : null;
        public void SetDataSource(IEnumerable enumerable) => Source = enumerable is IList list ? list : new ArrayList(new List<object>(Cast(enumerable)));

        static IEnumerable<object> Cast(IEnumerable items) { foreach (var item in items) yield return item; }
    }

    public class ReportDefinition
    {
        public Sections Sections { get; } = new Sections();
    }

    public class Sections : IEnumerable
    {
        readonly List<Section> list = new List<Section>();

        public Section this[int index]
        {
            get
            {
                while (list.Count <= index) list.Add(new Section("Section" + (list.Count + 1)));
                return list[index];
            }
        }

        public IEnumerator GetEnumerator() => list.GetEnumerator();
    }

    public class Section
    {
        internal Section(string name) => Name = name;

        public string Name { get; }
        public SectionFormat SectionFormat { get; } = new SectionFormat();
        public ReportObjects ReportObjects { get; } = new ReportObjects();
    }

    public class SectionFormat
    {
        public Color BackgroundColor { get; set; } = Color.Transparent;
    }

    public class ReportObjects : IEnumerable
    {
        readonly List<ReportObject> list = new List<ReportObject>();

        /// <summary>A named object of the missing layout: made as a field object on first use.</summary>
        public ReportObject this[string name]
        {
            get
            {
                var item = list.Find(o => o.Name == name);
                if (item == null) list.Add(item = new FieldObject { Name = name });
                return item;
            }
        }

        public IEnumerator GetEnumerator() => list.GetEnumerator();
    }

    public abstract class ReportObject
    {
        public string Name { get; internal set; }
    }

    public class FieldObject : ReportObject
    {
        public Color Color { get; set; } = Color.Black;
        public Font Font { get; private set; }
        public void ApplyFont(Font font) => Font = font;
    }

    public class FieldHeadingObject : ReportObject { }

    public class DataDefinition
    {
        public ParameterFieldDefinitions ParameterFields { get; } = new ParameterFieldDefinitions();
    }

    public class ParameterFieldDefinitions : IEnumerable
    {
        readonly List<ParameterFieldDefinition> list = new List<ParameterFieldDefinition>();

        public ParameterFieldDefinition this[string name]
        {
            get
            {
                var field = list.Find(p => string.Equals(p.Name, name, StringComparison.OrdinalIgnoreCase));
                if (field == null) list.Add(field = new ParameterFieldDefinition(name));
                return field;
            }
        }

        public ParameterFieldDefinition this[int index]
        {
            get
            {
                while (list.Count <= index) list.Add(new ParameterFieldDefinition("Parameter" + (list.Count + 1)));
                return list[index];
            }
        }

        public IEnumerator GetEnumerator() => list.GetEnumerator();
    }

    public class ParameterFieldDefinition : IParameterField
    {
        readonly ParameterValues applied = new ParameterValues();

        internal ParameterFieldDefinition(string name) => Name = name;

        public string Name { get; }

        /// <summary>A copy of the applied values; ApplyCurrentValues makes a changed copy current.</summary>
        public ParameterValues CurrentValues
        {
            get
            {
                var copy = new ParameterValues();
                foreach (var value in applied) copy.Add(value);
                return copy;
            }
        }

        public void ApplyCurrentValues(ParameterValues currentValues)
        {
            var values = new List<ParameterValue>(currentValues);
            applied.Clear();
            foreach (var value in values) applied.Add(value);
        }
    }
}
