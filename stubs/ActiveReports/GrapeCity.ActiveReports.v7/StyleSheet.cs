// Stand-in for the GrapeCity ActiveReports 7 style sheet (namespace DDCssLib): named CSS-like rules a report
// adds in its designer code. Controls take the font parts of their Style from the "Normal" rule.
using System.Collections.Generic;

namespace DDCssLib
{
    public class StyleSheetRule
    {
        public StyleSheetRule(string css, string name)
            : this(css, name, null)
        {
        }

        public StyleSheetRule(string css, string name, string basedOn)
        {
            Css = css;
            Name = name;
        }

        internal string Css { get; private set; }
        internal string Name { get; private set; }
    }

    public class StyleSheet
    {
        private readonly List<StyleSheetRule> _rules = new List<StyleSheetRule>();

        public void Add(StyleSheetRule rule)
        {
            _rules.Add(rule);
        }

        internal StyleSheetRule Find(string name)
        {
            return _rules.Find(r => r.Name == name);
        }
    }
}
