// Stand-in for Crystal Reports' Windows Forms viewer (CrystalDecisions.Windows.Forms): a plain replacement that lets
// the programs' code run. It renders no layout: it shows the report's name, says when its .rpt layout is not in this
// build, lists the parameter values and shows the rows of each data table the report was given, one grid under another,
// with the pictures a table holds under its grid.
using System.Collections.Generic;
using System.Windows.Forms;
using CrystalDecisions.CrystalReports.Engine;
using CrystalDecisions.ReportSource;
using CrystalDecisions.Shared;

namespace CrystalDecisions.Windows.Forms
{
    public class CrystalReportViewer : UserControl
    {
        readonly Label header = new Label { Dock = DockStyle.Top, AutoSize = true, Padding = new Padding(4) };
        readonly Panel tables = new Panel { Dock = DockStyle.Fill, AutoScroll = true };
        object reportSource;

        public CrystalReportViewer()
        {
            Controls.Add(tables);
            Controls.Add(header);
        }

        public int ActiveViewIndex { get; set; }
        public bool DisplayGroupTree { get; set; }
        public bool ShowRefreshButton { get; set; } = true;
        public string SelectionFormula { get; set; } = "";
        public string ViewTimeSelectionFormula { get; set; } = "";
        public ParameterFields ParameterFieldInfo { get; set; } = new ParameterFields();

        /// <summary>A ReportDocument, a cached report (ICachedReport) or the path of an .rpt file.</summary>
        public object ReportSource
        {
            get => reportSource;
            set { reportSource = value; ShowReport(); }
        }

        public override void Refresh()
        {
            ShowReport();
            base.Refresh();
        }

        ReportDocument Document()
        {
            switch (reportSource)
            {
                case ReportDocument document: return document;
                case ICachedReport cached: return cached.CreateReport();
                case string path: var loaded = new ReportDocument(); loaded.Load(path); return loaded;
                default: return null;
            }
        }

        void ShowReport()
        {
            var report = Document();
            if (reportSource is ICachedReport) reportSource = report;
            tables.Controls.Clear();
            if (report == null) { header.Text = ""; return; }

            var lines = new List<string> { "Report: " + (report.LayoutName ?? report.GetType().Name) };
            if (!report.LayoutFound)
                lines.Add("Its layout (.rpt) is not in this build: the data and parameter values it was given are shown.");
            foreach (ParameterFieldDefinition field in report.DataDefinition.ParameterFields)
                lines.Add(field.Name + " = " + string.Join(", ", field.CurrentValues));
            foreach (var field in ParameterFieldInfo)
                lines.Add(field.Name + " = " + string.Join(", ", field.CurrentValues));
            header.Text = string.Join("\n", lines);

            // Each table the report was given, under its name, in a grid as high as its rows (up to a
            // limit): all of them are seen at once, as on a printed report.
            var shown = new List<Control>();
            foreach (Table table in report.Database.Tables)
            {
                if (table.Source == null) continue;
                int rows = table.Source is System.Data.DataTable data ? data.Rows.Count : ((System.Collections.IList)table.Source).Count;
                shown.Add(new Label { Dock = DockStyle.Top, AutoSize = true, Padding = new Padding(2, 6, 2, 2), Text = table.Name + " (" + rows + ")" });
                var grid = new DataGridView { Dock = DockStyle.Top, ReadOnly = true, AllowUserToAddRows = false, DataSource = table.Source, Height = System.Math.Min(320, 48 + 22 * rows) };
                grid.DataError += (s, e) => e.ThrowException = false;
                shown.Add(grid);
                // The pictures a table holds (photos, logos: byte[] columns) are shown under its grid.
                if (table.Source is System.Data.DataTable pictures)
                    foreach (System.Data.DataRow row in pictures.Rows)
                        foreach (System.Data.DataColumn column in pictures.Columns)
                            if (row[column] is byte[] bytes && bytes.Length > 0)
                                try { shown.Add(new PictureBox { Dock = DockStyle.Top, Height = 120, SizeMode = PictureBoxSizeMode.Zoom, Image = System.Drawing.Image.FromStream(new System.IO.MemoryStream(bytes)) }); }
                                catch (System.ArgumentException) { }
            }
            // The last control added docks first, so the list goes in from its end.
            for (int i = shown.Count - 1; i >= 0; i--) tables.Controls.Add(shown[i]);
        }
    }
}
