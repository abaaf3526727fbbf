/*
 * Prints a grid's visible columns as boxed cells under a bold title, through a print preview
 * dialog. Print_Click keeps the grid, the title and a row cursor in fields, and PrintPage reads
 * them on each page. Each page redraws the title and the column headers, then draws rows from the
 * cursor down until the next row would cross the bottom margin. When that happens, PrintPage asks
 * for another page and resumes from the same row.
 */
using System;
using System.Drawing;
using System.Drawing.Printing;
using System.Windows.Forms;

namespace VELLENO.Class
{
    /// <summary>
    /// Prints the visible columns of a grid under a title, page after page, through the print
    /// preview.
    /// </summary>
    class cPrintGrid
    {
        private DataGridView grid;
        private string title;
        /// <summary>
        /// Index of the next grid row to print; it survives between PrintPage calls, so each page
        /// continues where the last one stopped.
        /// </summary>
        private int rowIndex;

        public void Print_Click(object sender, EventArgs e, string documentName, DataGridView dgv, string heading)
        {
            grid = dgv;
            title = heading;
            rowIndex = 0;
            PrintDocument doc = new PrintDocument();
            doc.DocumentName = documentName;
            // The preview renders every page, and printing from the preview runs the document
            // again; resetting here makes each run start at the first row.
            doc.BeginPrint += delegate { rowIndex = 0; };
            doc.PrintPage += PrintPage;
            using (PrintPreviewDialog preview = new PrintPreviewDialog())
            {
                preview.Document = doc;
                preview.ShowDialog();
            }
        }

        private void PrintPage(object sender, PrintPageEventArgs e)
        {
            Font font = grid.Font;
            Font bold = new Font(font, FontStyle.Bold);
            int left = e.MarginBounds.Left, top = e.MarginBounds.Top;
            e.Graphics.DrawString(title, new Font(font.FontFamily, 12, FontStyle.Bold), Brushes.Black, left, top);
            top += 30;
            int visibleWidth = 0;
            foreach (DataGridViewColumn c in grid.Columns)
                if (c.Visible) visibleWidth += c.Width;
            // Columns are shrunk together only when they are wider than the margins: visible
            // widths totalling 800 inside a 650 margin give 0.8125, so a 200-wide column prints
            // 162.5 wide.
            float scale = visibleWidth > e.MarginBounds.Width ? (float)e.MarginBounds.Width / visibleWidth : 1f;
            // Every row gets the same height, the grid font's line height plus 6, with the text
            // placed 3 below each cell top.
            int rowHeight = (int)font.GetHeight(e.Graphics) + 6;
            float x = left;
            foreach (DataGridViewColumn c in grid.Columns)
            {
                if (!c.Visible) continue;
                e.Graphics.DrawRectangle(Pens.Black, x, top, c.Width * scale, rowHeight);
                e.Graphics.DrawString(c.HeaderText, bold, Brushes.Black, new RectangleF(x + 2, top + 3, c.Width * scale - 4, rowHeight));
                x += c.Width * scale;
            }
            top += rowHeight;
            while (rowIndex < grid.Rows.Count)
            {
                DataGridViewRow row = grid.Rows[rowIndex];
                // The grid's blank new row for adding data is skipped, but the cursor still moves
                // past it.
                if (!row.IsNewRow)
                {
                    // The row that does not fit is not printed here, and rowIndex stays on it, so
                    // it opens the next page.
                    if (top + rowHeight > e.MarginBounds.Bottom)
                    {
                        e.HasMorePages = true;
                        return;
                    }
                    x = left;
                    foreach (DataGridViewColumn c in grid.Columns)
                    {
                        if (!c.Visible) continue;
                        e.Graphics.DrawRectangle(Pens.Black, x, top, c.Width * scale, rowHeight);
                        e.Graphics.DrawString(Convert.ToString(row.Cells[c.Index].FormattedValue), font, Brushes.Black, new RectangleF(x + 2, top + 3, c.Width * scale - 4, rowHeight));
                        x += c.Width * scale;
                    }
                    top += rowHeight;
                }
                rowIndex++;
            }
            e.HasMorePages = false;
        }
    }
}
