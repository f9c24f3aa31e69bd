// Stand-in for Crystal Reports (namespace CrystalDecisions.CrystalReports.Engine): not the vendor's renderer.
// A report keeps the data sources and parameter values handed to it; it has no .rpt layout, so tables,
// sections and parameters are slots made on first use. Export/print/view give the held data as plain text.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Drawing.Printing;
using System.IO;
using System.Reflection;
using System.Text;
using CrystalDecisions.Shared;

namespace CrystalDecisions.CrystalReports.Engine
{
    public class ReportDocument : Component
    {
        private readonly Database database = new Database();
        private readonly ParameterFields parameterFields = new ParameterFields();
        private readonly ReportDefinition reportDefinition = new ReportDefinition();
        private readonly DataDefinition dataDefinition;

        public ReportDocument()
        {
            dataDefinition = new DataDefinition(parameterFields);
        }

        public Database Database { get { return database; } }
        public ReportDefinition ReportDefinition { get { return reportDefinition; } }
        public DataDefinition DataDefinition { get { return dataDefinition; } }
        public ParameterFields ParameterFields { get { return parameterFields; } }

        // A DataSet gives one table per DataTable, in order; anything else goes to the first table.
        public void SetDataSource(object dataSource)
        {
            DataSet ds = dataSource as DataSet;
            if (ds != null)
            {
                for (int i = 0; i < ds.Tables.Count; i++) database.Tables[i].SetDataSource(ds.Tables[i]);
                return;
            }
            database.Tables[0].SetDataSource(dataSource);
        }

        public void Export(ExportOptions options)
        {
            if (options == null) throw new ArgumentNullException("options");
            DiskFileDestinationOptions disk = options.DestinationOptions as DiskFileDestinationOptions;
            if (options.ExportDestinationType != ExportDestinationType.DiskFile || disk == null || string.IsNullOrEmpty(disk.DiskFileName))
                throw new NotSupportedException("Crystal stand-in: only a disk file export with DiskFileName is supported.");
            // This writes the UTF-8 plain text whatever ExportFormatType asks for. Crystal Reports
            // writes the chosen format, such as a PDF for PortableDocFormat.
            File.WriteAllText(disk.DiskFileName, PlainText(), Encoding.UTF8);
        }

        /// <summary>
        /// formatType is ignored here, so the stream always holds the UTF-8 plain text. Crystal
        /// Reports gives the report in the asked format.
        /// </summary>
        public Stream ExportToStream(ExportFormatType formatType)
        {
            return new MemoryStream(Encoding.UTF8.GetBytes(PlainText()));
        }

        /// <summary>
        /// startPageN and endPageN are ignored and every page of the text is printed. Crystal
        /// Reports prints only the asked page range.
        /// </summary>
        public void PrintToPrinter(int nCopies, bool collated, int startPageN, int endPageN)
        {
            PrinterSettings settings = new PrinterSettings();
            settings.Copies = (short)nCopies;
            settings.Collate = collated;
            Print(settings, settings.DefaultPageSettings);
        }

        public void PrintToPrinter(PrinterSettings printerSettings, PageSettings pageSettings, bool reformatReportPageSettings)
        {
            Print(printerSettings, pageSettings);
        }

        // Prints the plain text form, one line after another, page by page.
        private void Print(PrinterSettings printerSettings, PageSettings pageSettings)
        {
            string[] lines = PlainText().Split(new[] { Environment.NewLine }, StringSplitOptions.None);
            int next = 0;
            using (PrintDocument doc = new PrintDocument())
            using (Font font = new Font(FontFamily.GenericMonospace, 8f))
            {
                doc.PrinterSettings = printerSettings;
                doc.DefaultPageSettings = pageSettings;
                doc.PrintPage += (s, e) =>
                {
                    float y = e.MarginBounds.Top;
                    float h = font.GetHeight(e.Graphics);
                    while (next < lines.Length && y + h <= e.MarginBounds.Bottom)
                    {
                        e.Graphics.DrawString(lines[next++], font, Brushes.Black, e.MarginBounds.Left, y);
                        y += h;
                    }
                    e.HasMorePages = next < lines.Length;
                };
                doc.Print();
            }
        }

        // The held parameters and data, as text: what the viewer shows and Export writes.
        internal string PlainText()
        {
            StringBuilder sb = new StringBuilder();
            sb.AppendLine(GetType().Name);
            foreach (ParameterField p in parameterFields)
            {
                List<string> values = new List<string>();
                foreach (ParameterValue v in p.CurrentValues) values.Add(Convert.ToString(v.Value));
                sb.AppendLine(p.Name + ": " + string.Join(", ", values));
            }
            for (int i = 0; i < database.Tables.Count; i++)
            {
                sb.AppendLine("[" + i + "]");
                foreach (string row in database.Tables[i].Rows()) sb.AppendLine(row);
            }
            return sb.ToString();
        }
    }

    public class ReportClass : ReportDocument
    {
        public virtual string ResourceName { get; set; }
        public virtual bool NewGenerator { get; set; }
        public virtual string FullResourceName { get; set; }
    }

    public class Database
    {
        private readonly Tables tables = new Tables();
        public Tables Tables { get { return tables; } }
    }

    public class Tables : IEnumerable
    {
        private readonly List<Table> items = new List<Table>();

        public int Count { get { return items.Count; } }

        public Table this[int index]
        {
            get
            {
                if (index < 0) throw new ArgumentOutOfRangeException("index");
                while (items.Count <= index) items.Add(new Table());
                return items[index];
            }
        }

        public IEnumerator GetEnumerator() { return items.GetEnumerator(); }
    }

    public class Table
    {
        // What SetDataSource was handed (a list, a DataTable, one object), kept as is.
        public object DataSource { get; private set; }

        public void SetDataSource(object dataSource)
        {
            DataSource = dataSource;
        }

        // One text line per record: "Name=value" for each column or public property.
        internal IEnumerable<string> Rows()
        {
            object source = DataSource;
            if (source == null) yield break;
            DataTable dt = source as DataTable;
            if (dt != null) source = dt.Rows;
            IEnumerable list = source as IEnumerable;
            if (list == null || source is string) list = new[] { source };
            foreach (object item in list) yield return Row(item);
        }

        private static string Row(object item)
        {
            List<string> parts = new List<string>();
            DataRow dr = item as DataRow;
            if (dr != null)
            {
                foreach (DataColumn c in dr.Table.Columns) parts.Add(c.ColumnName + "=" + Convert.ToString(dr[c]));
            }
            else if (item == null || item is string || item.GetType().IsPrimitive)
            {
                parts.Add(Convert.ToString(item));
            }
            else
            {
                foreach (PropertyInfo p in item.GetType().GetProperties(BindingFlags.Public | BindingFlags.Instance))
                {
                    if (!p.CanRead || p.GetIndexParameters().Length > 0) continue;
                    object v;
                    try { v = p.GetValue(item, null); } catch (Exception ex) { v = ex.GetBaseException().Message; }
                    parts.Add(p.Name + "=" + Convert.ToString(v));
                }
            }
            return string.Join("; ", parts);
        }
    }

    public class ReportDefinition
    {
        private readonly Sections sections = new Sections();
        public Sections Sections { get { return sections; } }
    }

    public class Sections
    {
        private readonly List<Section> items = new List<Section>();

        public Section this[int index]
        {
            get
            {
                if (index < 0) throw new ArgumentOutOfRangeException("index");
                while (items.Count <= index) items.Add(new Section());
                return items[index];
            }
        }
    }

    /// <summary>
    /// This class is empty. Crystal Reports' Section carries the section's report objects and
    /// format settings, none of which exist here.
    /// </summary>
    public class Section
    {
    }

    public class DataDefinition
    {
        private readonly ParameterFields parameterFields;
        internal DataDefinition(ParameterFields parameterFields) { this.parameterFields = parameterFields; }
        public ParameterFields ParameterFields { get { return parameterFields; } }
    }
}
