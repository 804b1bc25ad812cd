// Stand-in for the Infragistics data chart and legend, a commercial library that no registry here
// serves: only the members that DataChartGap uses, drawn plainly with System.Drawing. Zoom,
// animation, tooltips and styling are not rebuilt.
using System;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using Infragistics.Portable.Components.UI;

namespace Infragistics.Win.DataVisualization
{
    public struct Point
    {
        public Point(double x, double y) { X = x; Y = y; }
        public double X { get; set; }
        public double Y { get; set; }
    }

    public struct Rectangle
    {
        public Rectangle(double x, double y, double width, double height) { X = x; Y = y; Width = width; Height = height; }
        public double X { get; set; }
        public double Y { get; set; }
        public double Width { get; set; }
        public double Height { get; set; }
    }

    public enum TimeAxisDisplayType { Auto }

    public enum AxisLabelsLocation { OutsideBottom }

    public class UltraDataChart : Control, ISupportInitialize
    {
        // Room left above the plot, and four times as much right of it, so that the top label and
        // the last date label are not cut.
        private const float Gap = 10;
        private UltraLegend legend;

        public UltraDataChart()
        {
            DoubleBuffered = true;
            ResizeRedraw = true;
            Axes.CollectionChanged += (sender, e) =>
            {
                foreach (Axis axis in e.NewItems?.OfType<Axis>() ?? Enumerable.Empty<Axis>()) axis.Chart = this;
                OnChanged();
            };
            Series.CollectionChanged += (sender, e) =>
            {
                foreach (Series series in e.NewItems?.OfType<Series>() ?? Enumerable.Empty<Series>()) series.Chart = this;
                OnChanged();
            };
        }

        public ObservableCollection<Axis> Axes { get; } = new ObservableCollection<Axis>();
        public ObservableCollection<Series> Series { get; } = new ObservableCollection<Series>();
        public bool HorizontalZoomable { get; set; }
        public bool VerticalZoomable { get; set; }
        public Point CrosshairPoint { get; set; }
        public Rectangle PreviewRect { get; set; }
        public double TitleFontSize { get; set; }

        public UltraLegend Legend
        {
            get { return legend; }
            set
            {
                legend = value;
                if (value != null) value.Chart = this;
                OnChanged();
            }
        }

        public event EventHandler RefreshCompleted;

        public void BeginInit() { }
        public void EndInit() { }

        internal void OnChanged()
        {
            Invalidate();
            legend?.Invalidate();
        }

        // Shared by all axes: the control less the label room of each axis that draws labels.
        internal RectangleF PlotArea
        {
            get
            {
                float left = 0, bottom = 0;
                foreach (Axis axis in Axes.Where(a => a.LabelsVisible))
                {
                    if (axis is NumericYAxis) left += (float)axis.LabelExtent;
                    else bottom += (float)axis.LabelExtent;
                }
                return new RectangleF(left, Gap, Math.Max(0, ClientSize.Width - left - 4 * Gap), Math.Max(0, ClientSize.Height - bottom - Gap));
            }
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            RectangleF plot = PlotArea;
            foreach (Axis axis in Axes) axis.Draw(e.Graphics, plot);
            e.Graphics.SetClip(plot);
            foreach (Series series in Series) series.Draw(e.Graphics);
            e.Graphics.ResetClip();
            RefreshCompleted?.Invoke(this, EventArgs.Empty);
        }
    }

    // Lists a swatch and the title of each series of its chart, less those whose legend item is collapsed.
    public class UltraLegend : Panel
    {
        internal UltraDataChart Chart;

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            if (Chart == null) return;
            int y = 4;
            foreach (Series series in Chart.Series.Where(s => s.LegendItemVisibility != Visibility.Collapsed))
            {
                using (var swatch = new SolidBrush(series.Brush?.Color ?? ForeColor))
                    e.Graphics.FillRectangle(swatch, 4, y + (Font.Height - 10) / 2, 10, 10);
                using (var text = new SolidBrush(ForeColor))
                    e.Graphics.DrawString(series.Title, Font, text, 18, y);
                y += Font.Height + 4;
            }
        }
    }
}
