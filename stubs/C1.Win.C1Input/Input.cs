// Stand-in for ComponentOne's C1Input library (numeric, date and text boxes, picture box),
// which cannot be had here. Each control is the Windows Forms control that does the same
// work (TextBox, PictureBox) with the typed Value that the program reads and sets.
// Only the members that the program calls are here.
using System;
using System.ComponentModel;
using System.Globalization;
using System.Windows.Forms;

namespace C1.Win.C1Input
{
    /// <summary>The buttons an edit box shows beside its text.</summary>
    [Flags]
    public enum DropDownControlButtonFlags
    {
        None = 0,
        DropDown = 1,
        UpDown = 2
    }

    /// <summary>A text box.</summary>
    public class C1TextBox : TextBox, ISupportInitialize
    {
        public void BeginInit()
        {
        }

        public void EndInit()
        {
        }
    }

    /// <summary>A picture box.</summary>
    public class C1PictureBox : PictureBox
    {
    }

    /// <summary>The calculator of a numeric edit box.</summary>
    public class Calculator
    {
        internal Calculator()
        {
        }

        /// <summary>The format of the number shown while the calculator is open.</summary>
        public string DisplayFormat { get; set; } = "";
    }

    /// <summary>A text box that holds a number of <see cref="DataType"/>; the Up and Down keys step it by one when <see cref="VisibleButtons"/> has UpDown.</summary>
    public class C1NumericEdit : C1TextBox
    {
        private bool settingText;

        public event EventHandler ValueChanged;

        public C1NumericEdit()
        {
            TextAlign = HorizontalAlignment.Right;
        }

        public Calculator Calculator { get; } = new Calculator();

        /// <summary>The .NET format string of the shown value ("" = general).</summary>
        public string CustomFormat { get; set; } = "";

        /// <summary>The type of <see cref="Value"/>.</summary>
        public Type DataType { get; set; } = typeof(decimal);

        public DropDownControlButtonFlags VisibleButtons { get; set; }

        /// <summary>The number in the box, of <see cref="DataType"/>; DBNull when the box is empty.</summary>
        public object Value
        {
            get
            {
                var text = Text.Trim();
                if (text.Length == 0)
                    return DBNull.Value;
                return Convert.ChangeType(decimal.Parse(text, NumberStyles.Any, CultureInfo.CurrentCulture), DataType, CultureInfo.CurrentCulture);
            }
            set
            {
                settingText = true;
                try
                {
                    Text = value == null || value is DBNull ? "" : Format(Convert.ToDecimal(value, CultureInfo.CurrentCulture));
                }
                finally
                {
                    settingText = false;
                }
                OnValueChanged(EventArgs.Empty);
            }
        }

        private string Format(decimal number)
        {
            return string.IsNullOrEmpty(CustomFormat) ? number.ToString(CultureInfo.CurrentCulture) : number.ToString(CustomFormat, CultureInfo.CurrentCulture);
        }

        protected virtual void OnValueChanged(EventArgs e)
        {
            ValueChanged?.Invoke(this, e);
        }

        protected override void OnTextChanged(EventArgs e)
        {
            base.OnTextChanged(e);
            if (!settingText)
                OnValueChanged(e);
        }

        protected override void OnKeyDown(KeyEventArgs e)
        {
            if ((VisibleButtons & DropDownControlButtonFlags.UpDown) != 0 && (e.KeyCode == Keys.Up || e.KeyCode == Keys.Down))
            {
                decimal number;
                decimal.TryParse(Text, NumberStyles.Any, CultureInfo.CurrentCulture, out number);
                Value = number + (e.KeyCode == Keys.Up ? 1 : -1);
                e.Handled = true;
            }
            base.OnKeyDown(e);
        }

        protected override void OnKeyPress(KeyPressEventArgs e)
        {
            var separator = CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator;
            if (!char.IsControl(e.KeyChar) && !char.IsDigit(e.KeyChar) && e.KeyChar != '-' && separator.IndexOf(e.KeyChar) < 0)
                e.Handled = true;
            base.OnKeyPress(e);
        }
    }

    /// <summary>A text box that holds a date, shown in the short date format.</summary>
    public class C1DateEdit : C1TextBox
    {
        /// <summary>The date in the box (a DateTime); DBNull when the box is empty. Takes a DateTime or a date string.</summary>
        public object Value
        {
            get
            {
                DateTime date;
                if (DateTime.TryParse(Text, CultureInfo.CurrentCulture, DateTimeStyles.None, out date))
                    return date;
                return DBNull.Value;
            }
            set
            {
                Text = value == null || value is DBNull ? "" : Convert.ToDateTime(value, CultureInfo.CurrentCulture).ToShortDateString();
            }
        }
    }
}
