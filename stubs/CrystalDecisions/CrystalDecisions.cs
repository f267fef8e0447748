// Stand-in for the Crystal Reports runtime: no report is rendered. ReportDocument keeps the report
// file asked for and the parameter values given by position; the viewer shows them as text.
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace CrystalDecisions.CrystalReports.Engine
{
    /// <summary>A report file and the values of its parameters, by position.</summary>
    public class ReportDocument
    {
        public string FileName { get; private set; }

        public List<object> Parameters { get; } = new List<object>();

        public void Load(string filename) => FileName = filename;

        public void SetParameterValue(int index, object value)
        {
            while (Parameters.Count <= index) Parameters.Add(null);
            Parameters[index] = value;
        }
    }
}

namespace CrystalDecisions.Windows.Forms
{
    using CrystalDecisions.CrystalReports.Engine;

    /// <summary>Shows which report was asked for and the values it was given; the wait cursor while it loads.</summary>
    public class CrystalReportViewer : Control
    {
        private object source;

        public CrystalReportViewer()
        {
            BackColor = Color.White;
        }

        public object ReportSource
        {
            get => source;
            set
            {
                Cursor = Cursors.WaitCursor;
                source = value;
                ReportDocument report = value as ReportDocument;
                Text = report == null ? "" : "Report: " + System.IO.Path.GetFileName(report.FileName) + "\n" +
                    string.Join("\n", report.Parameters.Select((v, i) => i + ": " + v));
                Invalidate();
                Cursor = Cursors.Default;
            }
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            e.Graphics.DrawString(Text, Font, Brushes.Black, new PointF(8, 8));
        }
    }
}
