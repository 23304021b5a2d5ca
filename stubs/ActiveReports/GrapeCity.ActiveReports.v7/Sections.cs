// Stand-in for the GrapeCity ActiveReports 7 report sections (namespace SectionReportModel): the section
// classes with their controls and Format event, and the section collection of a report.
using System;
using System.Collections.Generic;

namespace GrapeCity.ActiveReports.SectionReportModel
{
    /// <summary>
    /// Only None and Before exist in this stub, while the ActiveReports NewPage enum also has After
    /// and BeforeAfter.
    /// </summary>
    public enum NewPage
    {
        None,
        Before
    }

    /// <summary>
    /// Only None and OnPageIncludeNoDetail exist in this stub, while the ActiveReports RepeatStyle
    /// enum also has OnPage, OnColumn and All.
    /// </summary>
    public enum RepeatStyle
    {
        None,
        OnPageIncludeNoDetail
    }

    public abstract class Section
    {
        private readonly ControlCollection _controls;

        protected Section()
        {
            _controls = new ControlCollection(this);
        }

        public event EventHandler Format;

        public string Name { get; set; }
        public float Height { get; set; }
        public bool Visible { get; set; } = true;
        public ControlCollection Controls { get { return _controls; } }

        internal SectionReport Report { get; set; }

        internal void OnFormat()
        {
            var handler = Format;
            if (handler != null) handler(this, EventArgs.Empty);
        }
    }

    public class PageHeader : Section
    {
        public bool CanShrink { get; set; }
    }

    public class PageFooter : Section
    {
    }

    public class ReportHeader : Section
    {
    }

    public class ReportFooter : Section
    {
        public bool KeepTogether { get; set; }
    }

    public class Detail : Section
    {
        public bool CanShrink { get; set; }
        public bool KeepTogether { get; set; }
        public NewPage NewPage { get; set; }
        public int ColumnCount { get; set; } = 1;
    }

    public class GroupHeader : Section
    {
        public string DataField { get; set; }
        public bool KeepTogether { get; set; }
        public NewPage NewPage { get; set; }
        public RepeatStyle RepeatStyle { get; set; }
    }

    public class GroupFooter : Section
    {
        public bool CanShrink { get; set; }
        public bool KeepTogether { get; set; }
    }

    public class ControlCollection : IEnumerable<ARControl>
    {
        private readonly Section _section;
        private readonly List<ARControl> _list = new List<ARControl>();

        internal ControlCollection(Section section)
        {
            _section = section;
        }

        /// <summary>The control of that name, or Nothing.</summary>
        public ARControl this[string name]
        {
            get { return _list.Find(c => c.Name == name); }
        }

        public void Add(ARControl control)
        {
            control.Section = _section;
            _list.Add(control);
        }

        public void AddRange(ARControl[] controls)
        {
            foreach (var control in controls) Add(control);
        }

        public IEnumerator<ARControl> GetEnumerator() { return _list.GetEnumerator(); }
        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }
}

namespace GrapeCity.ActiveReports
{
    public class SectionCollection : IEnumerable<SectionReportModel.Section>
    {
        private readonly SectionReport _report;
        private readonly List<SectionReportModel.Section> _list = new List<SectionReportModel.Section>();

        internal SectionCollection(SectionReport report)
        {
            _report = report;
        }

        /// <summary>The section of that name, or Nothing.</summary>
        public SectionReportModel.Section this[string name]
        {
            get { return _list.Find(s => s.Name == name); }
        }

        public void Add(SectionReportModel.Section section)
        {
            section.Report = _report;
            _list.Add(section);
        }

        public IEnumerator<SectionReportModel.Section> GetEnumerator() { return _list.GetEnumerator(); }
        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }
}
