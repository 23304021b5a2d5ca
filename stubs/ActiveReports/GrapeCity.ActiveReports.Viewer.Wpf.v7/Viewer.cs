// Stand-in for the GrapeCity ActiveReports 7 WPF viewer (assembly GrapeCity.ActiveReports.Viewer.Wpf.v7): a
// plain WPF control whose template holds a MainToolbar part "Toolbar" with a "PrintButton". It takes a report
// document and raises LoadCompleted; it shows no pages and prints nothing.
using System;
using System.Windows;
using System.Windows.Controls;
using GrapeCity.ActiveReports.Document;
using GrapeCity.ActiveReports.Viewer.Wpf.View;

namespace GrapeCity.ActiveReports.Viewer.Wpf
{
    public class Viewer : Control
    {
        public Viewer()
        {
            var panel = new FrameworkElementFactory(typeof(DockPanel));
            var toolbar = new FrameworkElementFactory(typeof(MainToolbar), "Toolbar");
            toolbar.SetValue(DockPanel.DockProperty, Dock.Top);
            panel.AppendChild(toolbar);
            Template = new ControlTemplate(typeof(Viewer)) { VisualTree = panel };
        }

        public event EventHandler LoadCompleted;

        public float Zoom { get; set; }

        public void LoadDocument(SectionDocument document)
        {
            var handler = LoadCompleted;
            if (handler != null) handler(this, EventArgs.Empty);
        }

        public void Print(bool showPrintDialog, bool showPrintProgressDialog, bool usePrintingThread)
        {
        }
    }
}

namespace GrapeCity.ActiveReports.Viewer.Wpf.View
{
    public class MainToolbar : Control
    {
        public MainToolbar()
        {
            var panel = new FrameworkElementFactory(typeof(ToolBar));
            var print = new FrameworkElementFactory(typeof(Button), "PrintButton");
            print.SetValue(ContentControl.ContentProperty, "Print");
            panel.AppendChild(print);
            Template = new ControlTemplate(typeof(MainToolbar)) { VisualTree = panel };
        }
    }
}
