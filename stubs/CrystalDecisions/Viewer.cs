// Stand-in for the Crystal Reports viewer control (CrystalDecisions.Windows.Forms). It shows
// the report's title, its text objects and the rows of its data set in grids, one tab a table,
// with buttons to print and to export (CSV-like text) the report.
using System;
using System.Data;
using System.Linq;
using System.Windows.Forms;
using CrystalDecisions.CrystalReports.Engine;
using CrystalDecisions.ReportSource;
using CrystalDecisions.Shared;

namespace CrystalDecisions.Windows.Forms
{
    public class CrystalReportViewer : UserControl
    {
        private readonly Label titulo = new Label();
        private readonly Label textos = new Label();
        private readonly TabControl tablas = new TabControl();
        private readonly Button imprimir = new Button();
        private readonly Button exportar = new Button();
        private object origen;
        private ReportDocument reporte;

        public CrystalReportViewer()
        {
            var barra = new FlowLayoutPanel { Dock = DockStyle.Top, AutoSize = true, WrapContents = false };
            imprimir.Text = "Imprimir";
            imprimir.AutoSize = true;
            imprimir.Click += Imprimir_Click;
            exportar.Text = "Exportar";
            exportar.AutoSize = true;
            exportar.Click += Exportar_Click;
            titulo.AutoSize = true;
            titulo.Font = new System.Drawing.Font(Font.FontFamily, 11f, System.Drawing.FontStyle.Bold);
            titulo.Padding = new Padding(8, 6, 0, 0);
            barra.Controls.AddRange(new Control[] { imprimir, exportar, titulo });
            textos.Dock = DockStyle.Top;
            textos.AutoSize = true;
            textos.Padding = new Padding(4);
            tablas.Dock = DockStyle.Fill;
            Controls.Add(tablas);
            Controls.Add(textos);
            Controls.Add(barra);
            Mostrar();
        }

        public bool DisplayGroupTree { get; set; }
        public int ActiveViewIndex { get; set; }

        /// <summary>A ReportDocument, or an ICachedReport whose CreateReport gives one.</summary>
        public object ReportSource
        {
            get { return origen; }
            set
            {
                origen = value;
                var cacheado = value as ICachedReport;
                reporte = cacheado != null ? cacheado.CreateReport() : value as ReportDocument;
                Mostrar();
            }
        }

        private void Mostrar()
        {
            tablas.TabPages.Clear();
            imprimir.Enabled = reporte != null;
            exportar.Enabled = reporte != null;
            if (reporte == null)
            {
                titulo.Text = "";
                textos.Text = "";
                return;
            }
            titulo.Text = reporte.Title;
            textos.Text = string.Join(Environment.NewLine, reporte.ReportDefinition.ReportObjects
                .OfType<TextObject>().Select(t => t.Text).Where(t => !string.IsNullOrEmpty(t)));
            foreach (DataTable t in reporte.Tables)
            {
                var grilla = new DataGridView
                {
                    Dock = DockStyle.Fill,
                    ReadOnly = true,
                    AllowUserToAddRows = false,
                    AllowUserToDeleteRows = false,
                    DataSource = t
                };
                var pagina = new TabPage(string.IsNullOrEmpty(t.TableName) ? "Tabla" : t.TableName);
                pagina.Controls.Add(grilla);
                tablas.TabPages.Add(pagina);
            }
        }

        /// <summary>A printing error (no printer installed, say) is told in a message; the viewer stays open.</summary>
        private void Imprimir_Click(object sender, EventArgs e)
        {
            try
            {
                using (var dialogo = new PrintDialog { UseEXDialog = true })
                {
                    if (dialogo.ShowDialog(this) != DialogResult.OK) return;
                    reporte.PrintOptions.PrinterName = dialogo.PrinterSettings.PrinterName;
                    reporte.PrintToPrinter(1, false, 0, 0);
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(this, ex.Message, "Imprimir", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        private void Exportar_Click(object sender, EventArgs e)
        {
            using (var dialogo = new SaveFileDialog { Filter = "Texto separado por ';' (*.csv)|*.csv|Todos (*.*)|*.*", FileName = reporte.Title + ".csv" })
            {
                if (dialogo.ShowDialog(this) != DialogResult.OK) return;
                reporte.ExportToDisk(ExportFormatType.CharacterSeparatedValues, dialogo.FileName);
            }
        }
    }
}
