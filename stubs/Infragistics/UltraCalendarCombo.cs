// Stand-in for the Infragistics calendar combo, a commercial library that no registry here
// serves: a DateTimePicker with only the members that DataChartGap uses.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;
using Infragistics.Win.UltraWinSchedule.CalendarCombo;

namespace Infragistics.Win.UltraWinSchedule
{
    public class UltraCalendarCombo : DateTimePicker, ISupportInitialize
    {
        public UltraCalendarCombo()
        {
            Format = DateTimePickerFormat.Short;
        }

        public new object Value
        {
            get { return base.Value; }
            set { base.Value = Convert.ToDateTime(value); }
        }

        public List<DateButton> DateButtons { get; } = new List<DateButton>();
        public int NonAutoSizeHeight { get; set; }

        public void BeginInit() { }
        public void EndInit() { }

        // Mono's DateTimePicker raises only ValueChanged; callers reload on TextChanged.
        protected override void OnValueChanged(EventArgs e)
        {
            base.OnValueChanged(e);
            OnTextChanged(e);
        }
    }
}

namespace Infragistics.Win.UltraWinSchedule.CalendarCombo
{
    public class DateButton { }
}
