// Stand-in for Crystal Reports (namespace CrystalDecisions.Shared): not the vendor's library.
// Export options, parameter fields and values, and the request context, with the members the parts call.
using System;
using System.Collections;
using System.Collections.Generic;

namespace CrystalDecisions.Shared
{
    public enum ExportDestinationType
    {
        /// <summary>
        /// Only DiskFile is defined here. Crystal Reports also defines other destinations.
        /// </summary>
        DiskFile
    }

    public enum ExportFormatType
    {
        /// <summary>
        /// Only the PDF member exists here. Crystal Reports' ExportFormatType also has others, such
        /// as Excel and Word, and this ReportDocument exports plain text whichever is chosen.
        /// </summary>
        PortableDocFormat
    }

    public class ExportOptions
    {
        public ExportDestinationType ExportDestinationType { get; set; }
        public ExportFormatType ExportFormatType { get; set; }
        public object DestinationOptions { get; set; }
    }

    public class DiskFileDestinationOptions
    {
        public string DiskFileName { get; set; }
    }

    public class RequestContext
    {
    }

    public interface IParameterField
    {
        string Name { get; }
        ParameterValues CurrentValues { get; }
    }

    public class ParameterField : IParameterField
    {
        private readonly ParameterValues currentValues = new ParameterValues();
        public ParameterField(string name) { Name = name; }
        public string Name { get; private set; }
        public ParameterValues CurrentValues { get { return currentValues; } }
    }

    // The report has no .rpt telling its parameters, so a field asked for by name is made then.
    public class ParameterFields : IEnumerable
    {
        private readonly List<ParameterField> items = new List<ParameterField>();

        public int Count { get { return items.Count; } }

        public ParameterField this[int index] { get { return items[index]; } }

        public ParameterField this[string name]
        {
            get
            {
                foreach (ParameterField p in items)
                    if (string.Equals(p.Name, name, StringComparison.OrdinalIgnoreCase)) return p;
                ParameterField field = new ParameterField(name);
                items.Add(field);
                return field;
            }
        }

        public IEnumerator GetEnumerator() { return items.GetEnumerator(); }
    }

    public class ParameterValues : IEnumerable
    {
        private readonly List<ParameterValue> items = new List<ParameterValue>();

        public int Count { get { return items.Count; } }

        public ParameterValue this[int index] { get { return items[index]; } }

        public void AddValue(object value)
        {
            ParameterDiscreteValue v = new ParameterDiscreteValue();
            v.Value = value;
            items.Add(v);
        }

        public IEnumerator GetEnumerator() { return items.GetEnumerator(); }
    }

    public abstract class ParameterValue
    {
        public object Value { get; set; }
    }

    public class ParameterDiscreteValue : ParameterValue
    {
    }
}
