// Stand-in for the Infragistics data chart's series, a commercial library that no registry here
// serves: only the members that DataChartGap uses, each drawn as a plain line through its items.
using System.Collections;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using Infragistics.Portable.Components.UI;

namespace Infragistics.Win.DataVisualization
{
    public class SolidColorBrush
    {
        public SolidColorBrush(Color color) { Color = color; }
        public Color Color { get; }
    }

    public abstract class Series
    {
        internal UltraDataChart Chart;
        private IEnumerable dataSource;

        public string Title { get; set; }
        public SolidColorBrush Brush { get; set; }
        public double Thickness { get; set; } = 1;
        public Visibility LegendItemVisibility { get; set; }

        // The chart repaints when the collection changes or one of its items raises PropertyChanged.
        public IEnumerable DataSource
        {
            get { return dataSource; }
            set
            {
                dataSource = value;
                if (value is INotifyCollectionChanged collection)
                    collection.CollectionChanged += (sender, e) => { Watch(e.NewItems); Changed(); };
                Watch(value);
                Changed();
            }
        }

        private void Watch(IEnumerable items)
        {
            foreach (INotifyPropertyChanged item in items?.OfType<INotifyPropertyChanged>() ?? Enumerable.Empty<INotifyPropertyChanged>())
                item.PropertyChanged += (sender, e) => Changed();
        }

        private void Changed()
        {
            if (Chart != null && Chart.Series.Contains(this)) Chart.OnChanged();
        }

        internal IEnumerable<object> Items() => dataSource?.Cast<object>() ?? Enumerable.Empty<object>();

        internal virtual IEnumerable<PointF> Points() => Enumerable.Empty<PointF>();

        internal void Draw(Graphics g)
        {
            PointF[] points = Points().ToArray();
            if (points.Length < 2) return;
            using (var pen = new Pen(Brush?.Color ?? Color.Black, (float)Thickness))
                g.DrawLines(pen, points);
        }
    }

    public abstract class CategorySeries : Series
    {
        public CategoryAxisBase XAxis { get; set; }
        public NumericYAxis YAxis { get; set; }

        public double GetCategoryWidth() => XAxis.Plot.Width / XAxis.ItemCount;
    }

    // Item i at the X axis's place for item i, at the Y axis's scale of the named property.
    public class LineSeries : CategorySeries
    {
        public string ValueMemberPath { get; set; }

        internal override IEnumerable<PointF> Points() =>
            Items().Select((item, i) => new PointF((float)XAxis.ScaleValue(i), (float)YAxis.ScaleValue(System.Convert.ToDouble(Axis.Member(item, ValueMemberPath)))));
    }

    /// <summary>
    /// Column, waterfall and range column series keep the empty Points of Series, so this stub
    /// draws nothing for them, unlike Infragistics, which draws them as columns.
    /// </summary>
    public class ColumnSeries : CategorySeries { }

    public class WaterfallSeries : CategorySeries { }

    public class RangeColumnSeries : CategorySeries { }

    public class ScatterLineSeries : Series
    {
        public NumericXAxis XAxis { get; set; }
        public NumericYAxis YAxis { get; set; }
        public string XMemberPath { get; set; }
        public string YMemberPath { get; set; }

        internal override IEnumerable<PointF> Points() =>
            Items().Select(item => new PointF((float)XAxis.ScaleValue(System.Convert.ToDouble(Axis.Member(item, XMemberPath))), (float)YAxis.ScaleValue(System.Convert.ToDouble(Axis.Member(item, YMemberPath)))));
    }
}
