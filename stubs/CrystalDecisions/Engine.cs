// Stand-in for the Crystal Reports runtime, namespace CrystalDecisions.CrystalReports.Engine.
// The report layouts (.rpt) are not rebuilt: a report is its title, its text objects and the
// rows of the data set handed to SetDataSource. Export writes those rows as CSV-like text
// (';'-separated, values in the current culture) whatever format is asked for; printing sends
// the same lines to the printer through PrintDocument.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Drawing.Printing;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using CrystalDecisions.Shared;

namespace CrystalDecisions.CrystalReports.Engine
{
    public class ReportDocument : Component
    {
        /// <summary>Lines of the printed report on one page.</summary>
        public const int LineasPorPagina = 60;

        private readonly List<DataTable> tablas = new List<DataTable>();
        private readonly ReportDefinition definicion = new ReportDefinition();
        private readonly PrintOptions opcionesImpresion = new PrintOptions();
        private readonly ExportOptions opcionesExportacion = new ExportOptions();
        private readonly FormatEngine motor;

        public ReportDocument()
        {
            motor = new FormatEngine(this);
        }

        public ReportDefinition ReportDefinition { get { return definicion; } }
        public PrintOptions PrintOptions { get { return opcionesImpresion; } }
        public ExportOptions ExportOptions { get { return opcionesExportacion; } }
        public FormatEngine FormatEngine { get { return motor; } }

        /// <summary>The tables the report shows, in the order they came.</summary>
        public IList<DataTable> Tables { get { return tablas.AsReadOnly(); } }

        /// <summary>The name shown as the report's title.</summary>
        public virtual string Title { get { return GetType().Name; } }

        public void SetDataSource(object dataSet)
        {
            tablas.Clear();
            if (dataSet is DataSet)
                tablas.AddRange(((DataSet)dataSet).Tables.Cast<DataTable>());
            else if (dataSet is DataTable)
                tablas.Add((DataTable)dataSet);
            else if (dataSet is DataView)
                tablas.Add(((DataView)dataSet).ToTable());
            else if (dataSet != null)
                throw new ArgumentException("Tipo de origen de datos no admitido: " + dataSet.GetType().FullName);
        }

        /// <summary>Releases the loaded data; the report is empty until the next SetDataSource.</summary>
        public void Close()
        {
            tablas.Clear();
        }

        /// <summary>The report as rows of cells: title, text objects, then each table's header and rows.</summary>
        public IList<string[]> Rows()
        {
            var filas = new List<string[]>();
            filas.Add(new[] { Title });
            foreach (ReportObject o in definicion.ReportObjects)
            {
                var texto = o as TextObject;
                if (texto != null && !string.IsNullOrEmpty(texto.Text))
                    filas.Add(new[] { texto.Text });
            }
            foreach (DataTable t in tablas)
            {
                filas.Add(t.Columns.Cast<DataColumn>().Select(c => c.ColumnName).ToArray());
                foreach (DataRow r in t.Rows)
                {
                    if (r.RowState == DataRowState.Deleted) continue;
                    filas.Add(r.ItemArray.Select(v => Convert.ToString(v, CultureInfo.CurrentCulture)).ToArray());
                }
            }
            return filas;
        }

        public void ExportToDisk(ExportFormatType formatType, string fileName)
        {
            opcionesExportacion.ExportFormatType = formatType;
            opcionesExportacion.DiskFileName = fileName;
            Export();
        }

        public void Export()
        {
            if (string.IsNullOrEmpty(opcionesExportacion.DiskFileName))
                throw new InvalidOperationException("ExportOptions.DiskFileName no tiene archivo de destino.");
            var sb = new StringBuilder();
            foreach (var fila in Rows())
                sb.AppendLine(string.Join(";", fila.Select(Campo)));
            File.WriteAllText(opcionesExportacion.DiskFileName, sb.ToString(), Encoding.UTF8);
        }

        private static string Campo(string valor)
        {
            if (valor == null) return "";
            if (valor.IndexOfAny(new[] { ';', '"', '\r', '\n' }) < 0) return valor;
            return "\"" + valor.Replace("\"", "\"\"") + "\"";
        }

        /// <summary>Prints pages startPageN to endPageN (both 0: every page).</summary>
        public void PrintToPrinter(int nCopies, bool collated, int startPageN, int endPageN)
        {
            var lineas = Rows().Select(f => string.Join("\t", f)).ToList();
            int paginas = FormatEngine.PaginasDe(lineas.Count);
            int desde = startPageN <= 0 ? 1 : startPageN;
            int hasta = endPageN <= 0 ? paginas : Math.Min(endPageN, paginas);
            if (desde > hasta) return;

            using (var doc = new PrintDocument())
            {
                if (!string.IsNullOrEmpty(opcionesImpresion.PrinterName))
                    doc.PrinterSettings.PrinterName = opcionesImpresion.PrinterName;
                doc.PrinterSettings.Copies = (short)Math.Max(1, nCopies);
                doc.PrinterSettings.Collate = collated;
                doc.DocumentName = Title;
                int pagina = desde;
                doc.PrintPage += (s, e) =>
                {
                    float alto = e.MarginBounds.Height / (float)LineasPorPagina;
                    using (var fuente = new Font(FontFamily.GenericMonospace, Math.Max(4f, alto * 0.7f), GraphicsUnit.Pixel))
                    using (var formato = new StringFormat())
                    {
                        formato.SetTabStops(0, new float[] { 110f });
                        int primera = (pagina - 1) * LineasPorPagina;
                        for (int i = 0; i < LineasPorPagina && primera + i < lineas.Count; i++)
                            e.Graphics.DrawString(lineas[primera + i], fuente, Brushes.Black,
                                new PointF(e.MarginBounds.Left, e.MarginBounds.Top + i * alto), formato);
                    }
                    pagina++;
                    e.HasMorePages = pagina <= hasta;
                };
                doc.Print();
            }
        }
    }

    public class ReportClass : ReportDocument
    {
        public virtual string ResourceName { get; set; }
        public virtual string FullResourceName { get; set; }
        public virtual bool NewGenerator { get; set; }

        public override string Title
        {
            get
            {
                string nombre = ResourceName;
                return string.IsNullOrEmpty(nombre) ? base.Title : Path.GetFileNameWithoutExtension(nombre);
            }
        }
    }

    public class ReportDefinition
    {
        private readonly Sections secciones = new Sections();

        public Sections Sections { get { return secciones; } }

        /// <summary>The objects of every section.</summary>
        public ReportObjects ReportObjects
        {
            get
            {
                var todos = new ReportObjects();
                foreach (Section s in secciones)
                    foreach (ReportObject o in s.ReportObjects)
                        todos.Add(o);
                return todos;
            }
        }
    }

    public class Section
    {
        private readonly ReportObjects objetos = new ReportObjects();

        public Section(string name)
        {
            Name = name;
        }

        public string Name { get; private set; }
        public ReportObjects ReportObjects { get { return objetos; } }
    }

    public class Sections : IEnumerable
    {
        private readonly List<Section> lista = new List<Section>();

        public int Count { get { return lista.Count; } }
        public Section this[int index] { get { return lista[index]; } }

        public Section this[string name]
        {
            get
            {
                var s = lista.FirstOrDefault(x => string.Equals(x.Name, name, StringComparison.OrdinalIgnoreCase));
                if (s == null) throw new ArgumentException("No existe la sección " + name);
                return s;
            }
        }

        internal void Add(Section section)
        {
            lista.Add(section);
        }

        public IEnumerator GetEnumerator()
        {
            return lista.GetEnumerator();
        }
    }

    public class ReportObject
    {
        public string Name { get; set; }
    }

    public class TextObject : ReportObject
    {
        public string Text { get; set; }
    }

    public class ReportObjects : IEnumerable
    {
        private readonly List<ReportObject> lista = new List<ReportObject>();

        public int Count { get { return lista.Count; } }
        public ReportObject this[int index] { get { return lista[index]; } }

        public ReportObject this[string name]
        {
            get
            {
                var o = lista.FirstOrDefault(x => string.Equals(x.Name, name, StringComparison.OrdinalIgnoreCase));
                if (o == null) throw new ArgumentException("No existe el objeto " + name);
                return o;
            }
        }

        internal void Add(ReportObject reportObject)
        {
            lista.Add(reportObject);
        }

        public IEnumerator GetEnumerator()
        {
            return lista.GetEnumerator();
        }
    }

    public class FormatEngine
    {
        private readonly ReportDocument reporte;

        internal FormatEngine(ReportDocument reporte)
        {
            this.reporte = reporte;
        }

        public int GetLastPageNumber(ReportPageRequestContext reqContext)
        {
            return PaginasDe(reporte.Rows().Count);
        }

        internal static int PaginasDe(int lineas)
        {
            return Math.Max(1, (lineas + ReportDocument.LineasPorPagina - 1) / ReportDocument.LineasPorPagina);
        }
    }

    public class PrintOptions
    {
        public string PrinterName { get; set; }
    }
}
