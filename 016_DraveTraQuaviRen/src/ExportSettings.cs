using System;
using System.Windows.Forms;
using DraveTra.QuaviRen.Kernel;

namespace DraveTra.QuaviRen
{
    /// <summary>
    /// The export formats of "translate and export" (PDF, EPS, leaflet EPS, DXF, DWG), each with
    /// its file name format and folder; shown inside the options page by its window handle. Every
    /// change goes straight into the options, which the page saves on OK.
    /// </summary>
    public class ExportSettings : Form
    {
        private cQuaviRen mQuaviRen;
        private TableLayoutPanel table;

        public ExportSettings(cQuaviRen quaviRen)
        {
            mQuaviRen = quaviRen;
            cOptions o = mQuaviRen.getoptions;
            TopLevel = false;
            FormBorderStyle = FormBorderStyle.None;
            table = new TableLayoutPanel { Dock = DockStyle.Fill, ColumnCount = 3, AutoScroll = true };
            Controls.Add(table);
            AddFormat("PDF", o.bPDF, o.PDFfile, o.PDFpath, (b, f, p) => { o.bPDF = b; o.PDFfile = f; o.PDFpath = p; });
            AddFormat("EPS", o.bEPS, o.EPSfile, o.EPSpath, (b, f, p) => { o.bEPS = b; o.EPSfile = f; o.EPSpath = p; });
            AddFormat("Leaflet EPS", o.bLeafletEPS, o.LeafletEPSfile, o.LeafletEPSpath, (b, f, p) => { o.bLeafletEPS = b; o.LeafletEPSfile = f; o.LeafletEPSpath = p; });
            AddFormat("DXF", o.bDXF, o.DXFfile, o.DXFpath, (b, f, p) => { o.bDXF = b; o.DXFfile = f; o.DXFpath = p; });
            AddFormat("DWG", o.bDWG, o.DWGfile, o.DWGpath, (b, f, p) => { o.bDWG = b; o.DWGfile = f; o.DWGpath = p; });
        }

        private void AddFormat(string name, bool used, string file, string path, Action<bool, string, string> store)
        {
            CheckBox check = new CheckBox { Text = name, Checked = used, AutoSize = true };
            TextBox fileBox = new TextBox { Text = file, Width = 120 };
            TextBox pathBox = new TextBox { Text = path, Width = 120 };
            EventHandler changed = (sender, e) => store(check.Checked, fileBox.Text, pathBox.Text);
            check.CheckedChanged += changed;
            fileBox.TextChanged += changed;
            pathBox.TextChanged += changed;
            table.Controls.Add(check);
            table.Controls.Add(fileBox);
            table.Controls.Add(pathBox);
        }
    }
}
