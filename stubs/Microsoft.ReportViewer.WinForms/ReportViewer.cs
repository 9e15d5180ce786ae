// Stand-in for Microsoft ReportViewer (Microsoft.Reporting.WinForms): a plain viewer that lists the report file, its parameters and its data tables; it renders no .rdlc layout.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Data;
using System.Drawing.Printing;
using System.IO;
using System.Linq;
using System.Windows.Forms;

namespace Microsoft.Reporting.WinForms
{
    public enum DisplayMode { Normal, PrintLayout }

    public enum ZoomMode { FullPage, PageWidth, Percent }

    public class ReportParameter
    {
        public ReportParameter(string name, string value) { Name = name; Value = value; }
        public string Name { get; set; }
        public string Value { get; set; }
    }

    public class ReportDataSource
    {
        public ReportDataSource(string name, DataTable dataSourceValue) { Name = name; Value = dataSourceValue; }
        public string Name { get; set; }
        public object Value { get; set; }
    }

    public class ReportDataSourceCollection : Collection<ReportDataSource> { }

    public class SubreportProcessingEventArgs : EventArgs
    {
        private readonly ReportDataSourceCollection dataSources = new ReportDataSourceCollection();
        public SubreportProcessingEventArgs(string reportPath) { ReportPath = reportPath; }
        public string ReportPath { get; private set; }
        public ReportDataSourceCollection DataSources { get { return dataSources; } }
    }

    public delegate void SubreportProcessingEventHandler(object sender, SubreportProcessingEventArgs e);

    public class ReportPrintEventArgs : CancelEventArgs { }

    public delegate void ReportPrintEventHandler(object sender, ReportPrintEventArgs e);

    /// <summary>A report definition file with its data and parameter values.</summary>
    public class LocalReport : IDisposable
    {
        private readonly ReportDataSourceCollection dataSources = new ReportDataSourceCollection();
        internal readonly Dictionary<string, string> Parameters = new Dictionary<string, string>();

        public string ReportPath { get; set; }
        public ReportDataSourceCollection DataSources { get { return dataSources; } }

        /// <summary>Raised by a renderer for each subreport; this stand-in renders none.</summary>
        public event SubreportProcessingEventHandler SubreportProcessing;

        public void SetParameters(ReportParameter parameter) { SetParameters(new[] { parameter }); }

        public void SetParameters(IEnumerable<ReportParameter> parameters)
        {
            // Names are not checked against any report definition here, and a later value for a
            // name replaces the earlier one; the Microsoft viewer reports an error for a parameter
            // the report does not define.
            foreach (var p in parameters) Parameters[p.Name] = p.Value;
        }

        public void Dispose() { dataSources.Clear(); Parameters.Clear(); SubreportProcessing = null; }
    }

    /// <summary>The viewer control (a WinForms control, hosted in WindowsFormsHost).</summary>
    public class ReportViewer : UserControl
    {
        public ReportViewer() { LocalReport = new LocalReport(); }

        public LocalReport LocalReport { get; private set; }
        /// <summary>
        /// ZoomMode and ZoomPercent are only stored, as are the button flags below; nothing here
        /// reads them, whereas the Microsoft control applies them to the rendered report and its
        /// toolbar.
        /// </summary>
        public ZoomMode ZoomMode { get; set; }
        public int ZoomPercent { get; set; }
        public bool ShowExportButton { get; set; }
        public bool ShowPrintButton { get; set; }
        public DisplayMode DisplayMode { get; private set; }
        public PrinterSettings PrinterSettings { get; set; } = new PrinterSettings();

        /// <summary>Raised before printing; this stand-in does not print.</summary>
        public event ReportPrintEventHandler PrintingBegin;

        /// <summary>
        /// Only records the mode; the Microsoft control redraws the report as printed pages when
        /// switched to PrintLayout.
        /// </summary>
        public void SetDisplayMode(DisplayMode mode) { DisplayMode = mode; }

        public void Reset()
        {
            LocalReport.Dispose();
            LocalReport = new LocalReport();
            Controls.Clear();
        }

        /// <summary>Shows the report file (or that it is missing), the parameter values and each data table.</summary>
        public void RefreshReport()
        {
            Controls.Clear();
            var path = LocalReport.ReportPath ?? "";
            var text = (File.Exists(path) ? path : "report file not found: " + path) + Environment.NewLine +
                       string.Join(Environment.NewLine, LocalReport.Parameters.Select(p => p.Key + " = " + p.Value));
            var tabs = new TabControl { Dock = DockStyle.Fill };
            foreach (var source in LocalReport.DataSources)
            {
                var page = new TabPage(source.Name);
                page.Controls.Add(new DataGridView { Dock = DockStyle.Fill, ReadOnly = true, DataSource = source.Value });
                tabs.TabPages.Add(page);
            }
            Controls.Add(tabs);
            Controls.Add(new Label { Dock = DockStyle.Top, AutoSize = true, Text = text });
        }
    }
}
