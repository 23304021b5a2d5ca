// Stand-in for the AutoGrid layout panel of Microsoft.Expression.Interactions (Blend SDK), which is not served.
// It places its children in order, left to right and row by row, in as many columns as the widest Grid.ColumnSpan
// of its children asks for, with HorizontalSpacing between columns and VerticalSpacing between rows.
using System;
using System.Collections.Generic;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Markup;

[assembly: XmlnsDefinition("http://schemas.microsoft.com/expression/2010/interactions", "Microsoft.Expression.Interactivity.Layout")]

namespace Microsoft.Expression.Interactivity.Layout
{
    /// <summary>
    /// A child takes the next free cell and Grid.ColumnSpan columns, cut to what is left of the row (Grid.RowSpan is not
    /// used: each child takes one row). Each column is as wide as its widest single-column child and the last one takes
    /// the rest of the width; each row is as high as its highest child.
    /// </summary>
    public class AutoGrid : Panel
    {
        public static readonly DependencyProperty HorizontalSpacingProperty = DependencyProperty.Register(
            "HorizontalSpacing", typeof(double), typeof(AutoGrid), new FrameworkPropertyMetadata(0.0, FrameworkPropertyMetadataOptions.AffectsMeasure));

        public static readonly DependencyProperty VerticalSpacingProperty = DependencyProperty.Register(
            "VerticalSpacing", typeof(double), typeof(AutoGrid), new FrameworkPropertyMetadata(0.0, FrameworkPropertyMetadataOptions.AffectsMeasure));

        private readonly List<Cell> _cells = new List<Cell>();
        private double[] _widths = new double[0];
        private double[] _heights = new double[0];

        public double HorizontalSpacing
        {
            get { return (double)GetValue(HorizontalSpacingProperty); }
            set { SetValue(HorizontalSpacingProperty, value); }
        }

        public double VerticalSpacing
        {
            get { return (double)GetValue(VerticalSpacingProperty); }
            set { SetValue(VerticalSpacingProperty, value); }
        }

        protected override Size MeasureOverride(Size availableSize)
        {
            PlaceChildren();
            int columns = _widths.Length;
            var infinite = new Size(double.PositiveInfinity, double.PositiveInfinity);

            // Column widths from the single-column children; the last column takes what is left of the width.
            foreach (Cell cell in _cells)
            {
                cell.Child.Measure(infinite);
                if (cell.Span == 1) _widths[cell.Column] = Math.Max(_widths[cell.Column], cell.Child.DesiredSize.Width);
            }
            if (columns > 0 && !double.IsInfinity(availableSize.Width))
                _widths[columns - 1] = Math.Max(_widths[columns - 1], availableSize.Width - SpannedWidth(0, columns - 1) - (columns > 1 ? HorizontalSpacing : 0.0));

            // Row heights from the children measured at their cell widths.
            foreach (Cell cell in _cells)
            {
                cell.Child.Measure(new Size(SpannedWidth(cell.Column, cell.Span), double.PositiveInfinity));
                _heights[cell.Row] = Math.Max(_heights[cell.Row], cell.Child.DesiredSize.Height);
            }

            double width = SpannedWidth(0, columns);
            if (columns > 0 && !double.IsInfinity(availableSize.Width)) width = Math.Min(width, availableSize.Width);
            return new Size(width, Total(_heights, VerticalSpacing));
        }

        protected override Size ArrangeOverride(Size finalSize)
        {
            int columns = _widths.Length;
            if (columns > 0)
                _widths[columns - 1] = Math.Max(0.0, finalSize.Width - SpannedWidth(0, columns - 1) - (columns > 1 ? HorizontalSpacing : 0.0));

            foreach (Cell cell in _cells)
            {
                double x = SpannedWidth(0, cell.Column) + (cell.Column > 0 ? HorizontalSpacing : 0.0);
                double y = 0.0;
                for (int row = 0; row < cell.Row; row++) y += _heights[row] + VerticalSpacing;
                cell.Child.Arrange(new Rect(x, y, SpannedWidth(cell.Column, cell.Span), _heights[cell.Row]));
            }
            return finalSize;
        }

        // Gives each child its row, column and span, and sizes the width and height arrays.
        private void PlaceChildren()
        {
            _cells.Clear();
            int columns = 1;
            foreach (UIElement child in InternalChildren)
            {
                if (child != null) columns = Math.Max(columns, Grid.GetColumnSpan(child));
            }

            int row = 0;
            int column = 0;
            foreach (UIElement child in InternalChildren)
            {
                if (child == null) continue;
                int span = Math.Min(Grid.GetColumnSpan(child), columns - column);
                _cells.Add(new Cell { Child = child, Row = row, Column = column, Span = span });
                column += span;
                if (column >= columns)
                {
                    column = 0;
                    row++;
                }
            }

            _widths = new double[_cells.Count == 0 ? 0 : columns];
            _heights = new double[column == 0 ? row : row + 1];
        }

        // Width of span columns from column on, with the spacing between them.
        private double SpannedWidth(int column, int span)
        {
            double width = 0.0;
            for (int i = column; i < column + span; i++) width += _widths[i];
            return width + Math.Max(0, span - 1) * HorizontalSpacing;
        }

        private static double Total(double[] sizes, double spacing)
        {
            double total = 0.0;
            foreach (double size in sizes) total += size;
            return total + Math.Max(0, sizes.Length - 1) * spacing;
        }

        private sealed class Cell
        {
            public UIElement Child;
            public int Row;
            public int Column;
            public int Span;
        }
    }
}
