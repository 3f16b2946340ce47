// Stand-in for Gravitybox's Schedule library (an appointment calendar control), which cannot
// be had here. The schedule is bound to a DataSet whose "Appointment" table (or first table)
// holds one row an appointment (appointment_guid, start_date, start_time, length, subject);
// appointments added through AppointmentCollection become rows of that table, and the
// appointment's properties write through to its row. The control lists its appointments.
// Only the members that the program calls are here.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Globalization;
using System.Windows.Forms;
using Gravitybox.Objects;

namespace Gravitybox.Objects
{
    /// <summary>The reminder of an appointment.</summary>
    public class Alarm
    {
        internal Alarm()
        {
        }

        public bool IsArmed { get; set; }

        /// <summary>Minutes from the start at which the reminder goes off (negative = before).</summary>
        public int Reminder { get; set; }
    }

    /// <summary>An appointment; where the schedule is bound, its key, start, length and subject live in its row.</summary>
    public class Appointment
    {
        private readonly DataRow row;
        private DateTime startDate;
        private DateTime startTime;
        private int length;
        private string subject = "";

        internal Appointment(string key, DataRow row)
        {
            Key = key;
            this.row = row;
        }

        public string Key { get; }

        public Alarm Alarm { get; } = new Alarm();

        public bool IsFlagged { get; set; }

        public string Notes { get; set; } = "";

        public string Text { get; set; } = "";

        public string ToolTipText { get; set; } = "";

        /// <summary>The day of the appointment; takes a date or a date text (also "#…#").</summary>
        public object StartDate
        {
            get { return startDate; }
            set { startDate = ToDate(value).Date; Write("start_date", startDate); }
        }

        /// <summary>The start of the appointment; takes a date or a date text (also "#…#").</summary>
        public object StartTime
        {
            get { return startTime; }
            set { startTime = ToDate(value); Write("start_time", startTime); }
        }

        /// <summary>The length in minutes.</summary>
        public int Length
        {
            get { return length; }
            set { length = value; Write("length", value); }
        }

        public string Subject
        {
            get { return subject; }
            set { subject = value ?? ""; Write("subject", subject); }
        }

        /// <summary>The appointment a row of the source holds.</summary>
        internal static Appointment Read(DataRow row)
        {
            var appointment = new Appointment(Convert.ToString(row["appointment_guid"], CultureInfo.InvariantCulture), row);
            appointment.startDate = ToDate(row["start_date"]).Date;
            appointment.startTime = ToDate(row["start_time"]);
            appointment.length = Convert.ToInt32(row["length"], CultureInfo.InvariantCulture);
            if (row.Table.Columns.Contains("subject") && !(row["subject"] is DBNull))
                appointment.subject = Convert.ToString(row["subject"], CultureInfo.CurrentCulture);
            return appointment;
        }

        private void Write(string column, object value)
        {
            if (row != null && row.Table.Columns.Contains(column))
                row[column] = value;
        }

        internal static DateTime ToDate(object value)
        {
            if (value is DateTime)
                return (DateTime)value;
            var text = Convert.ToString(value, CultureInfo.CurrentCulture).Trim().Trim('#').Trim();
            return DateTime.Parse(text, CultureInfo.CurrentCulture);
        }
    }

    /// <summary>The appointments of a schedule.</summary>
    public class AppointmentCollection : IEnumerable
    {
        private readonly Gravitybox.Controls.Schedule schedule;
        private readonly List<Appointment> appointments = new List<Appointment>();

        internal AppointmentCollection(Gravitybox.Controls.Schedule schedule)
        {
            this.schedule = schedule;
        }

        public int Count
        {
            get { return appointments.Count; }
        }

        public Appointment this[int index]
        {
            get { return appointments[index]; }
        }

        /// <summary>Adds an appointment (a new key when <paramref name="key"/> is empty) and, where the schedule is bound, its row.</summary>
        public Appointment Add(string key, object startDate, object startTime, int length)
        {
            if (string.IsNullOrEmpty(key))
                key = Guid.NewGuid().ToString();
            var table = schedule.Table;
            DataRow row = null;
            if (table != null)
            {
                row = table.NewRow();
                row["appointment_guid"] = key;
                row["start_date"] = Appointment.ToDate(startDate).Date;
                row["start_time"] = Appointment.ToDate(startTime);
                row["length"] = length;
                table.Rows.Add(row);
            }
            var appointment = new Appointment(key, row);
            appointment.StartDate = startDate;
            appointment.StartTime = startTime;
            appointment.Length = length;
            appointments.Add(appointment);
            schedule.Invalidate();
            return appointment;
        }

        public IEnumerator GetEnumerator()
        {
            return appointments.GetEnumerator();
        }

        internal void Load(DataTable table)
        {
            appointments.Clear();
            if (table == null)
                return;
            foreach (DataRow row in table.Rows)
            {
                if (row.RowState != DataRowState.Deleted)
                    appointments.Add(Appointment.Read(row));
            }
        }
    }
}

namespace Gravitybox.Controls
{
    /// <summary>An appointment schedule bound to a DataSet.</summary>
    public class Schedule : Control
    {
        public Schedule()
        {
            AppointmentCollection = new AppointmentCollection(this);
            SetStyle(ControlStyles.ResizeRedraw | ControlStyles.OptimizedDoubleBuffer, true);
            BackColor = SystemColors.Window;
        }

        public AppointmentCollection AppointmentCollection { get; }

        /// <summary>A DataSet with an "Appointment" table, or a DataTable.</summary>
        public object DataSource { get; set; }

        internal DataTable Table
        {
            get
            {
                var table = DataSource as DataTable;
                var dataSet = DataSource as DataSet;
                if (dataSet != null)
                    table = dataSet.Tables.Contains("Appointment") ? dataSet.Tables["Appointment"] : dataSet.Tables.Count > 0 ? dataSet.Tables[0] : null;
                return table;
            }
        }

        /// <summary>Reads the appointments from the rows of the source.</summary>
        public void Bind()
        {
            AppointmentCollection.Load(Table);
            Invalidate();
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            int y = 4;
            foreach (Appointment appointment in AppointmentCollection)
            {
                var line = string.Format(CultureInfo.CurrentCulture, "{0:g}  ({1} min)  {2}", appointment.StartTime, appointment.Length, appointment.Subject);
                TextRenderer.DrawText(e.Graphics, line, Font, new Point(4, y), ForeColor);
                y += Font.Height + 2;
            }
        }
    }
}
