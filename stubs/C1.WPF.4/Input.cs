// Stand-in for ComponentOne's C1.WPF input controls: C1TextBox over the WPF TextBox, C1ImageButton over Button, C1DateTimePicker over DatePicker.
using System;
using System.Collections.ObjectModel;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Markup;

[assembly: XmlnsDefinition("http://schemas.componentone.com/winfx/2006/xaml", "C1.WPF")]
[assembly: XmlnsDefinition("http://schemas.componentone.com/winfx/2006/xaml", "C1.WPF.DateTimeEditors")]

namespace C1.WPF
{
    /// <summary>A text box with a watermark text and extra content before and buttons after it (kept, not drawn).</summary>
    public class C1TextBox : TextBox
    {
        private readonly ObservableCollection<UIElement> buttons = new ObservableCollection<UIElement>();

        /// <summary>
        /// Only stored: ComponentOne's C1TextBox shows the watermark while the box is empty, but
        /// this stub never draws it.
        /// </summary>
        public string Watermark { get; set; }
        public object Prefix { get; set; }
        public ObservableCollection<UIElement> Buttons { get { return buttons; } }
    }

    public enum ButtonBehavior { DoAction, DropDown }

    public class C1ImageButton : Button
    {
        public string CommandName { get; set; }
        public ButtonBehavior Behavior { get; set; }
    }
}

namespace C1.WPF.DateTimeEditors
{
    public enum C1DateTimePickerEditMode { Date, Time, DateTime }

    public class DateTimeChangedEventArgs : EventArgs
    {
        public DateTimeChangedEventArgs(DateTime? oldValue, DateTime? newValue) { OldValue = oldValue; NewValue = newValue; }
        public DateTime? OldValue { get; private set; }
        public DateTime? NewValue { get; private set; }
    }

    /// <summary>A date picker whose DateTime is the picked date.</summary>
    public class C1DateTimePicker : DatePicker
    {
        public bool AllowNull { get; set; }
        /// <summary>
        /// Only stored: the DatePicker base edits a date alone, so Time and DateTime modes give no
        /// time editor, unlike ComponentOne's picker, which shows one for them.
        /// </summary>
        public C1DateTimePickerEditMode EditMode { get; set; }

        public DateTime? DateTime
        {
            get { return SelectedDate; }
            set { SelectedDate = value; }
        }

        public event EventHandler<DateTimeChangedEventArgs> DateTimeChanged;

        protected override void OnSelectedDateChanged(SelectionChangedEventArgs e)
        {
            base.OnSelectedDateChanged(e);
            var handler = DateTimeChanged;
            if (handler != null)
                handler(this, new DateTimeChangedEventArgs(e.RemovedItems.Count > 0 ? (DateTime?)e.RemovedItems[0] : null,
                                                           e.AddedItems.Count > 0 ? (DateTime?)e.AddedItems[0] : null));
        }
    }
}
