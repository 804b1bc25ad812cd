// Stand-in for the Infragistics data chart's axes, a commercial library that no registry here
// serves: only the members that DataChartGap uses.
using System;
using System.Collections;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace Infragistics.Win.DataVisualization
{
    public abstract class Axis
    {
        internal UltraDataChart Chart;

        public bool LabelsVisible { get; set; } = true;
        public double LabelExtent { get; set; }
        public Color LabelTextColor { get; set; } = Color.Black;
        public FontStyle LabelTextStyle { get; set; }
        public string LabelFontFamily { get; set; } = Control.DefaultFont.FontFamily.Name;
        public double LabelFontSize { get; set; } = Control.DefaultFont.Size;
        public AxisLabelsLocation LabelLocation { get; set; }
        public object Label { get; set; }
        public string Title { get; set; }
        /// <summary>
        /// MajorStroke and MinorStroke are stored but never read in this stub, so no gridlines are
        /// drawn, unlike Infragistics, where these brushes paint the axis's major and minor
        /// gridlines.
        /// </summary>
        public Brush MajorStroke { get; set; }
        public Brush MinorStroke { get; set; }
        public Brush Stroke { get; set; }
        public double StrokeThickness { get; set; } = 1;
        public Axis CrossingAxis { get; set; }
        public double CrossingValue { get; set; }

        internal RectangleF Plot => Chart?.PlotArea ?? RectangleF.Empty;

        internal Font LabelFont() => new Font(LabelFontFamily, (float)LabelFontSize, LabelTextStyle);

        // The axis line: a Y axis on the plot's left edge, an X axis across where its crossing axis
        // takes the crossing value, else at the bottom.
        internal virtual void Draw(Graphics g, RectangleF plot)
        {
            if (Stroke == null || Stroke is SolidBrush solid && solid.Color.A == 0) return;
            using (var pen = new Pen(Stroke, (float)StrokeThickness))
            {
                if (this is NumericYAxis)
                {
                    g.DrawLine(pen, plot.Left, plot.Top, plot.Left, plot.Bottom);
                    return;
                }
                float y = CrossingAxis is NumericYAxis crossing ? (float)crossing.ScaleValue(CrossingValue) : plot.Bottom;
                g.DrawLine(pen, plot.Left, y, plot.Right, y);
            }
        }

        internal static object Member(object item, string path) => item.GetType().GetProperty(path).GetValue(item, null);
    }

    public abstract class NumericAxis : Axis
    {
        public double MinimumValue { get; set; }
        public double MaximumValue { get; set; }

        internal double Fraction(double value) => (value - MinimumValue) / (MaximumValue - MinimumValue);
    }

    public class NumericXAxis : NumericAxis
    {
        public double ScaleValue(double value) => Plot.Left + Fraction(value) * Plot.Width;
        public double UnscaleValue(double pixel) => MinimumValue + (pixel - Plot.Left) / Plot.Width * (MaximumValue - MinimumValue);
    }

    public class NumericYAxis : NumericAxis
    {
        public double ScaleValue(double value) => Plot.Bottom - Fraction(value) * Plot.Height;

        internal override void Draw(Graphics g, RectangleF plot)
        {
            base.Draw(g, plot);
            if (!LabelsVisible) return;
            using (Font font = LabelFont())
            using (var brush = new SolidBrush(LabelTextColor))
            using (var format = new StringFormat { Alignment = StringAlignment.Far, LineAlignment = StringAlignment.Center })
            {
                // A label goes at each whole number from the minimum up, for example 1, 2 and 3
                // for a range of 0.5 to 3; Infragistics instead picks a label interval suited to
                // the range.
                for (double value = Math.Ceiling(MinimumValue); value <= MaximumValue; value++)
                    g.DrawString(value.ToString(), font, brush, new RectangleF(0, (float)ScaleValue(value) - font.Height, plot.Left - 4, 2 * font.Height), format);
            }
        }
    }

    public abstract class CategoryAxisBase : Axis
    {
        public IEnumerable DataSource { get; set; }

        internal int ItemCount => DataSource?.Cast<object>().Count() ?? 0;

        // The place of item i.
        public abstract double ScaleValue(double value);
    }

    // One slot per item across the plot; item i sits at the left edge of its slot.
    public class CategoryXAxis : CategoryAxisBase
    {
        public override double ScaleValue(double value) => Plot.Left + value * Plot.Width / ItemCount;
    }

    public class AxisLabelInfo
    {
        public object DateValue { get; internal set; }
    }

    public delegate string AxisFormatLabelHandler(AxisLabelInfo info);

    // Each item sits at its date, linear from the first date (left edge) to the last (right edge).
    public class CategoryDateTimeXAxis : CategoryAxisBase
    {
        public string DateTimeMemberPath { get; set; }
        public TimeAxisDisplayType DisplayType { get; set; }
        public TimeSpan Interval { get; set; } = TimeSpan.FromDays(1);

        public event AxisFormatLabelHandler FormatLabel;

        private DateTime[] Dates() => (DataSource?.Cast<object>() ?? Enumerable.Empty<object>()).Select(item => Convert.ToDateTime(Member(item, DateTimeMemberPath))).ToArray();

        private double Place(DateTime date, DateTime[] dates)
        {
            long span = (dates[dates.Length - 1] - dates[0]).Ticks;
            return Plot.Left + (span == 0 ? 0 : (date - dates[0]).Ticks * (double)Plot.Width / span);
        }

        public override double ScaleValue(double value)
        {
            DateTime[] dates = Dates();
            return Place(dates[(int)value], dates);
        }

        internal override void Draw(Graphics g, RectangleF plot)
        {
            base.Draw(g, plot);
            DateTime[] dates = Dates();
            if (!LabelsVisible || dates.Length == 0) return;
            using (Font font = LabelFont())
            using (var brush = new SolidBrush(LabelTextColor))
            using (var format = new StringFormat { Alignment = StringAlignment.Center })
            {
                for (DateTime date = dates[0]; date <= dates[dates.Length - 1]; date += Interval)
                {
                    string text = FormatLabel?.Invoke(new AxisLabelInfo { DateValue = date }) ?? date.ToShortDateString();
                    g.DrawString(text, font, brush, (float)Place(date, dates), plot.Bottom + 4, format);
                }
                if (Title != null)
                    g.DrawString(Title, font, brush, plot.Left + plot.Width / 2, plot.Bottom + 8 + font.Height, format);
            }
        }
    }
}
