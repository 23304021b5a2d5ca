// Stand-in for GrapeCity ActiveReports 7 SectionReport (assembly GrapeCity.ActiveReports.v7): the base class
// of the program's section reports. Run raises the events the reports handle and walks the DataSource rows,
// filling Fields and bound controls, so that the reports' own code computes their values. It lays out,
// draws and prints nothing.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using GrapeCity.ActiveReports.Document;
using GrapeCity.ActiveReports.SectionReportModel;

namespace GrapeCity.ActiveReports
{
    public enum LayoutAction
    {
        MoveLayout,
        NextRecord
    }

    public class SectionReport : Component, ISupportInitialize
    {
        private readonly SectionDocument _document = new SectionDocument();
        private readonly PageSettings _pageSettings = new PageSettings();
        private readonly DDCssLib.StyleSheet _styleSheet = new DDCssLib.StyleSheet();
        private readonly SectionCollection _sections;
        private FieldCollection _fields = new FieldCollection();
        private Document.Section.Page _currentPage = new Document.Section.Page();

        public SectionReport()
        {
            _sections = new SectionCollection(this);
        }

        public event EventHandler ReportStart;
        public event EventHandler DataInitialize;

        public SectionDocument Document { get { return _document; } }
        public PageSettings PageSettings { get { return _pageSettings; } }
        public DDCssLib.StyleSheet StyleSheet { get { return _styleSheet; } }
        public SectionCollection Sections { get { return _sections; } }
        public FieldCollection Fields { get { return _fields; } }
        public Document.Section.Page CurrentPage { get { return _currentPage; } }
        public object DataSource { get; set; }
        public float PrintWidth { get; set; }
        public bool MasterReport { get; set; }
        public LayoutAction LayoutAction { get; set; }

        public static float CmToInch(float cm)
        {
            return cm / 2.54f;
        }

        void ISupportInitialize.BeginInit() { }
        void ISupportInitialize.EndInit() { }

        /// <summary>
        /// ReportStart, DataInitialize, then the rows of the DataSource (a DataTable): group footers with the
        /// last row of the group, group headers on a change of their DataField, Detail for each row. With no
        /// rows the sections are formatted once with empty fields.
        /// </summary>
        public void Run(bool syncDocument)
        {
            var start = ReportStart;
            if (start != null) start(this, EventArgs.Empty);
            var init = DataInitialize;
            if (init != null) init(this, EventArgs.Empty);

            _currentPage = new Document.Section.Page();
            var table = DataSource as DataTable;
            // Run makes a new field collection after DataInitialize has run, and Add is internal.
            // In ActiveReports, by contrast, a report adds unbound fields with Fields.Add in
            // DataInitialize and fills them in FetchData, an event this stub does not have.
            _fields = new FieldCollection();
            var rows = new List<DataRow>();
            if (table != null)
            {
                foreach (DataColumn column in table.Columns) _fields.Add(column.ColumnName);
                foreach (DataRow row in table.Rows)
                {
                    if (row.RowState != DataRowState.Deleted) rows.Add(row);
                }
            }
            else if (DataSource != null)
            {
                // Only a DataTable is read here, whereas ActiveReports also takes other sources,
                // such as a DataView or a list of objects.
                throw new NotSupportedException("DataSource must be a DataTable.");
            }

            var headers = new List<GroupHeader>();
            var footers = new List<GroupFooter>();
            var summaries = new List<TextBox>();
            foreach (Section section in _sections)
            {
                if (section is GroupHeader) headers.Add((GroupHeader)section);
                if (section is GroupFooter) footers.Add((GroupFooter)section);
                foreach (ARControl control in section.Controls)
                {
                    var textBox = control as TextBox;
                    if (textBox != null && (textBox.SummaryType == SummaryType.SubTotal || textBox.SummaryType == SummaryType.GrandTotal))
                    {
                        textBox.Sum = 0m;
                        summaries.Add(textBox);
                    }
                }
            }

            FormatAll<ReportHeader>();
            FormatAll<PageHeader>();
            if (rows.Count == 0)
            {
                foreach (var header in headers) Format(header);
                FormatAll<Detail>();
            }
            for (int i = 0; i < rows.Count; i++)
            {
                int level = 0;
                if (i > 0)
                {
                    while (level < headers.Count && SameGroup(headers[level], rows[i - 1], rows[i])) level++;
                    // Footers of the groups that end, innermost first, still see the previous row.
                    for (int j = 0; j < footers.Count; j++)
                    {
                        if (headers.Count - 1 - j >= level) Format(footers[j]);
                    }
                }
                foreach (Field field in _fields) field.Value = rows[i][field.Name];
                foreach (var textBox in summaries)
                {
                    int group = headers.FindIndex(h => h.Name == textBox.SummaryGroup);
                    if (textBox.SummaryType == SummaryType.SubTotal && textBox.SummaryRunning != SummaryRunning.All
                        && group >= level)
                    {
                        textBox.Sum = 0m;
                    }
                    Field field;
                    if (textBox.DataField != null && _fields.TryGet(textBox.DataField, out field)) textBox.Sum += ToDecimal(field.Value);
                }
                for (int j = level; j < headers.Count; j++) Format(headers[j]);
                FormatAll<Detail>();
            }
            foreach (var footer in footers) Format(footer);
            FormatAll<PageFooter>();
            FormatAll<ReportFooter>();
        }

        private static bool SameGroup(GroupHeader header, DataRow previous, DataRow current)
        {
            if (string.IsNullOrEmpty(header.DataField)) return true;
            return Equals(previous[header.DataField], current[header.DataField]);
        }

        private static decimal ToDecimal(object value)
        {
            if (value == null || value is DBNull) return 0m;
            decimal result;
            if (value is string) return decimal.TryParse((string)value, out result) ? result : 0m;
            return Convert.ToDecimal(value);
        }

        private void FormatAll<T>() where T : Section
        {
            foreach (Section section in _sections)
            {
                if (section is T) Format(section);
            }
        }

        private void Format(Section section)
        {
            foreach (ARControl control in section.Controls)
            {
                if (string.IsNullOrEmpty(control.DataField)) continue;
                var textBox = control as TextBox;
                Field field;
                if (textBox != null && (textBox.SummaryType == SummaryType.SubTotal || textBox.SummaryType == SummaryType.GrandTotal))
                {
                    textBox.Value = textBox.Sum;
                }
                else if (textBox == null || textBox.SummaryType == SummaryType.None)
                {
                    if (_fields.TryGet(control.DataField, out field)) control.Bind(field.Value);
                }
            }
            section.OnFormat();
        }
    }

    public class Field
    {
        internal Field(string name)
        {
            Name = name;
        }

        public string Name { get; private set; }
        public object Value { get; set; }
    }

    public class FieldCollection : IEnumerable<Field>
    {
        private readonly List<Field> _list = new List<Field>();
        private readonly Dictionary<string, Field> _byName = new Dictionary<string, Field>(StringComparer.OrdinalIgnoreCase);

        internal void Add(string name)
        {
            var field = new Field(name);
            _list.Add(field);
            _byName[name] = field;
        }

        internal bool TryGet(string name, out Field field)
        {
            return _byName.TryGetValue(name, out field);
        }

        public Field this[string name]
        {
            get
            {
                Field field;
                if (!_byName.TryGetValue(name, out field)) throw new ArgumentException("No field named " + name + " in the DataSource.", "name");
                return field;
            }
        }

        public IEnumerator<Field> GetEnumerator() { return _list.GetEnumerator(); }
        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }

    public class Margins
    {
        public float Left { get; set; } = 1f;
        public float Right { get; set; } = 1f;
        public float Top { get; set; } = 1f;
        public float Bottom { get; set; } = 1f;
    }

    /// <summary>Page setup of a report, in inches.</summary>
    public class PageSettings
    {
        private readonly Margins _margins = new Margins();

        public Margins Margins { get { return _margins; } }
        public Document.Section.PageOrientation Orientation { get; set; }
        public float PaperWidth { get; set; } = 8.5f;
        public float PaperHeight { get; set; } = 11f;
        public System.Drawing.Printing.PaperKind PaperKind { get; set; }
        public string PaperName { get; set; }
        public System.Drawing.Printing.PaperSourceKind PaperSource { get; set; }
        public string PaperSourceName { get; set; }
        public bool DefaultPaperSize { get; set; } = true;
        public bool DefaultPaperSource { get; set; } = true;
    }
}
