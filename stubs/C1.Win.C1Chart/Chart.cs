// Stand-in for ComponentOne's C1Chart library, which cannot be had here. C1Chart is a Windows
// Forms control that draws the series of its first chart group as bars (one bar a point, the
// series side by side), with a header, a footer, a legend, a value axis and the X axis's value
// labels, plus the labels the program attaches to points or coordinates. It maps between
// screen and data coordinates for the program's mouse handling and prints itself.
// Only the members that the program calls are here.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Printing;
using System.Globalization;
using System.Linq;
using System.Windows.Forms;

namespace C1.Win.C1Chart
{
    public enum AlignHorzEnum { General = 0, Near = 1, Center = 2, Far = 3 }

    public enum AnnotationMethodEnum { Values = 0, ValueLabels = 1 }

    public enum AttachMethodEnum { Coordinate = 0, DataCoordinate = 1, DataIndex = 2 }

    public enum BorderStyleEnum { None = 0, Solid = 1, Dashed = 2, Raised = 3, Dotted = 4 }

    public enum ChartRegionEnum { Nowhere = 0, Header = 1, Footer = 2, Legend = 3, ChartArea = 4, PlotArea = 8, AxisX = 9, AxisY = 10 }

    public enum CoordinateFocusEnum { XandYCoord = 0, XCoord = 1, YCoord = 2 }

    /// <summary>Where a label sits around its attach point.</summary>
    public enum LabelCompassEnum { Center = 0, North = 1, South = 2, East = 3, West = 4, NorthEast = 5, NorthWest = 6, SouthEast = 7, SouthWest = 8 }

    /// <summary>How a printed chart fits the page.</summary>
    public enum PrintScaleEnum { NoScaling = 0, Zoom = 1, Stretch = 2 }

    /// <summary>The border of a chart element.</summary>
    public class Border
    {
        internal Border()
        {
        }

        public BorderStyleEnum BorderStyle { get; set; } = BorderStyleEnum.None;

        public int Thickness { get; set; } = 1;
    }

    /// <summary>The look of a chart element.</summary>
    public class Style
    {
        internal Style()
        {
        }

        public Color BackColor { get; set; } = Color.Empty;

        public Border Border { get; } = new Border();

        public Font Font { get; set; } = Control.DefaultFont;

        public AlignHorzEnum HorizontalAlignment { get; set; } = AlignHorzEnum.General;
    }

    /// <summary>The header or footer of the chart.</summary>
    public class Title
    {
        internal Title()
        {
        }

        public Style Style { get; } = new Style();

        internal string Text { get; set; } = "";
    }

    /// <summary>The legend: the series' labels with their colours.</summary>
    public class Legend
    {
        internal Legend()
        {
        }

        internal Style Style { get; } = new Style();
    }

    /// <summary>An array of a series' values: points (PointData) or Y values (Y).</summary>
    public class ChartDataArray
    {
        private readonly ChartDataSeries series;
        private readonly bool yOnly;

        internal ChartDataArray(ChartDataSeries series, bool yOnly)
        {
            this.series = series;
            this.yOnly = yOnly;
        }

        public int Length
        {
            get { return series.Points.Count; }
        }

        /// <summary>The point (PointData) or Y value (Y) at the index.</summary>
        public object this[int index]
        {
            get
            {
                if (yOnly)
                    return series.Points[index].Y;
                return series.Points[index];
            }
            set
            {
                var point = series.Points[index];
                if (yOnly)
                    point.Y = Convert.ToSingle(value, CultureInfo.CurrentCulture);
                else
                    point = (PointF)value;
                series.Points[index] = point;
                series.Changed();
            }
        }

        /// <summary>Replaces the series' points by the given ones.</summary>
        public void CopyDataIn(PointF[] points)
        {
            series.Points.Clear();
            series.Points.AddRange(points);
            series.Changed();
        }
    }

    /// <summary>A series of points.</summary>
    public class ChartDataSeries
    {
        private readonly C1Chart chart;
        private string label = "";

        internal ChartDataSeries(C1Chart chart)
        {
            this.chart = chart;
            PointData = new ChartDataArray(this, false);
            Y = new ChartDataArray(this, true);
        }

        internal List<PointF> Points { get; } = new List<PointF>();

        /// <summary>The series' name in the legend.</summary>
        public string Label
        {
            get { return label; }
            set { label = value ?? ""; Changed(); }
        }

        public ChartDataArray PointData { get; }

        public ChartDataArray Y { get; }

        internal void Changed()
        {
            chart.Invalidate();
        }
    }

    /// <summary>The series of a chart group.</summary>
    public class ChartDataSeriesCollection : IEnumerable
    {
        private readonly C1Chart chart;
        private readonly List<ChartDataSeries> series = new List<ChartDataSeries>();

        internal ChartDataSeriesCollection(C1Chart chart)
        {
            this.chart = chart;
        }

        public int Count
        {
            get { return series.Count; }
        }

        public ChartDataSeries this[int index]
        {
            get { return series[index]; }
        }

        public ChartDataSeries AddNewSeries()
        {
            var added = new ChartDataSeries(chart);
            series.Add(added);
            chart.Invalidate();
            return added;
        }

        public IEnumerator GetEnumerator()
        {
            return series.GetEnumerator();
        }
    }

    /// <summary>The data of a chart group.</summary>
    public class ChartData
    {
        internal ChartData(C1Chart chart)
        {
            SeriesList = new ChartDataSeriesCollection(chart);
        }

        public ChartDataSeriesCollection SeriesList { get; }

        public ChartDataSeries this[int index]
        {
            get { return SeriesList[index]; }
        }
    }

    /// <summary>A group of series drawn together.</summary>
    public class ChartGroup
    {
        private readonly C1Chart chart;

        internal ChartGroup(C1Chart chart)
        {
            this.chart = chart;
            ChartData = new ChartData(chart);
        }

        public ChartData ChartData { get; }

        /// <summary>The data coordinates of a point of the plot area; False outside it.</summary>
        public bool CoordToDataCoord(int x, int y, ref float dataX, ref float dataY)
        {
            var layout = chart.Measure(this);
            if (layout == null || !layout.Plot.Contains(x, y))
                return false;
            dataX = layout.DataX(x);
            dataY = layout.DataY(y);
            return true;
        }

        /// <summary>The bar nearest to a point: its series and point index and its distance in pixels (0 = on the bar).</summary>
        public bool CoordToDataIndex(int x, int y, CoordinateFocusEnum focus, ref int seriesIndex, ref int pointIndex, ref int distance)
        {
            var layout = chart.Measure(this);
            if (layout == null)
                return false;
            double best = double.MaxValue;
            for (int s = 0; s < ChartData.SeriesList.Count; s++)
            {
                var points = ChartData.SeriesList[s].Points;
                for (int p = 0; p < points.Count; p++)
                {
                    if (float.IsNaN(points[p].Y))
                        continue;
                    var bar = layout.Bar(s, p, points[p]);
                    double dx = x < bar.Left ? bar.Left - x : x > bar.Right ? x - bar.Right : 0;
                    double dy = y < bar.Top ? bar.Top - y : y > bar.Bottom ? y - bar.Bottom : 0;
                    double d = focus == CoordinateFocusEnum.XCoord ? dx : focus == CoordinateFocusEnum.YCoord ? dy : Math.Sqrt(dx * dx + dy * dy);
                    if (d < best)
                    {
                        best = d;
                        seriesIndex = s;
                        pointIndex = p;
                    }
                }
            }
            if (best == double.MaxValue)
                return false;
            distance = (int)Math.Round(best);
            return true;
        }
    }

    /// <summary>The chart groups (a chart has two; the first is drawn).</summary>
    public class ChartGroupsCollection
    {
        private readonly ChartGroup[] groups;

        internal ChartGroupsCollection(C1Chart chart)
        {
            groups = new[] { new ChartGroup(chart), new ChartGroup(chart) };
        }

        public int Count
        {
            get { return groups.Length; }
        }

        public ChartGroup this[int index]
        {
            get { return groups[index]; }
        }
    }

    /// <summary>The labels of the X axis at given values.</summary>
    public class ValueLabelsCollection
    {
        private readonly C1Chart chart;

        internal ValueLabelsCollection(C1Chart chart)
        {
            this.chart = chart;
        }

        internal SortedDictionary<int, string> Labels { get; } = new SortedDictionary<int, string>();

        public void Add(int value, string text)
        {
            Labels[value] = text;
            chart.Invalidate();
        }

        public void Clear()
        {
            Labels.Clear();
            chart.Invalidate();
        }
    }

    /// <summary>An axis of the plot area.</summary>
    public class Axis
    {
        private readonly C1Chart chart;
        private Color foreColor = Color.Black;
        private AnnotationMethodEnum annoMethod = AnnotationMethodEnum.Values;

        internal Axis(C1Chart chart)
        {
            this.chart = chart;
            ValueLabels = new ValueLabelsCollection(chart);
        }

        /// <summary>Whether the axis shows its values or its value labels.</summary>
        public AnnotationMethodEnum AnnoMethod
        {
            get { return annoMethod; }
            set { annoMethod = value; chart.Invalidate(); }
        }

        public Color ForeColor
        {
            get { return foreColor; }
            set { foreColor = value; chart.Invalidate(); }
        }

        public ValueLabelsCollection ValueLabels { get; }
    }

    /// <summary>The area of the axes and the plot.</summary>
    public class ChartArea
    {
        internal ChartArea(C1Chart chart)
        {
            AxisX = new Axis(chart);
        }

        public Axis AxisX { get; }
    }

    /// <summary>What a label is attached to.</summary>
    public class AttachMethodData
    {
        internal AttachMethodData()
        {
        }

        public int GroupIndex { get; set; }

        public int SeriesIndex { get; set; }

        public int PointIndex { get; set; }

        public float X { get; set; }

        public float Y { get; set; }
    }

    /// <summary>A text drawn at a point of the chart.</summary>
    public class Label
    {
        internal Label()
        {
        }

        public string Name { get; set; } = "";

        public string Text { get; set; } = "";

        public bool Visible { get; set; }

        /// <summary>Whether a line joins the label to its attach point.</summary>
        public bool Connected { get; set; }

        /// <summary>The distance in pixels from the attach point.</summary>
        public int Offset { get; set; }

        public LabelCompassEnum Compass { get; set; } = LabelCompassEnum.North;

        public AttachMethodEnum AttachMethod { get; set; } = AttachMethodEnum.Coordinate;

        public AttachMethodData AttachMethodData { get; } = new AttachMethodData();

        public Style Style { get; } = new Style();
    }

    /// <summary>The labels of the chart.</summary>
    public class LabelsCollection : IEnumerable
    {
        private readonly C1Chart chart;

        internal LabelsCollection(C1Chart chart)
        {
            this.chart = chart;
        }

        internal List<Label> Labels { get; } = new List<Label>();

        public Label AddNewLabel()
        {
            var label = new Label();
            Labels.Add(label);
            chart.Invalidate();
            return label;
        }

        public void Remove(Label label)
        {
            Labels.Remove(label);
            chart.Invalidate();
        }

        public IEnumerator GetEnumerator()
        {
            return Labels.GetEnumerator();
        }
    }

    /// <summary>The labels of the chart, by name.</summary>
    public class ChartLabels
    {
        internal ChartLabels(C1Chart chart)
        {
            LabelsCollection = new LabelsCollection(chart);
        }

        public LabelsCollection LabelsCollection { get; }

        /// <summary>The label of that name; Nothing if there is none.</summary>
        public Label this[string name]
        {
            get { return LabelsCollection.Labels.FirstOrDefault(l => l.Name == name); }
        }
    }

    /// <summary>A chart control.</summary>
    public class C1Chart : Control
    {
        private static readonly Color[] Palette = { Color.SteelBlue, Color.IndianRed, Color.SeaGreen, Color.Goldenrod, Color.MediumPurple, Color.Chocolate, Color.CadetBlue, Color.OliveDrab };

        public C1Chart()
        {
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw | ControlStyles.UserPaint, true);
            BackColor = Color.White;
            ChartGroups = new ChartGroupsCollection(this);
            ChartArea = new ChartArea(this);
            ChartLabels = new ChartLabels(this);
        }

        public ChartGroupsCollection ChartGroups { get; }

        public ChartArea ChartArea { get; }

        public ChartLabels ChartLabels { get; }

        public Title Header { get; } = new Title();

        public Title Footer { get; } = new Title();

        public Legend Legend { get; } = new Legend();

        /// <summary>The part of the chart at a point.</summary>
        public ChartRegionEnum ChartRegionFromCoord(int x, int y)
        {
            var layout = Measure(ChartGroups[0], ClientRectangle);
            if (layout == null)
                return ClientRectangle.Contains(x, y) ? ChartRegionEnum.ChartArea : ChartRegionEnum.Nowhere;
            if (layout.HeaderArea.Contains(x, y))
                return ChartRegionEnum.Header;
            if (layout.FooterArea.Contains(x, y))
                return ChartRegionEnum.Footer;
            if (layout.LegendArea.Contains(x, y))
                return ChartRegionEnum.Legend;
            if (layout.Plot.Contains(x, y))
                return ChartRegionEnum.PlotArea;
            // The X and Y axis regions are fixed bands here: one font height plus 6 pixels below
            // the plot, and 50 pixels to its left. They do not follow the extent of the labels
            // that are drawn.
            if (x >= layout.Plot.Left && x <= layout.Plot.Right && y > layout.Plot.Bottom && y <= layout.Plot.Bottom + Font.Height + 6)
                return ChartRegionEnum.AxisX;
            if (y >= layout.Plot.Top && y <= layout.Plot.Bottom && x < layout.Plot.Left && x >= layout.Plot.Left - 50)
                return ChartRegionEnum.AxisY;
            return ClientRectangle.Contains(x, y) ? ChartRegionEnum.ChartArea : ChartRegionEnum.Nowhere;
        }

        /// <summary>Prints the chart on the default printer, fitted to the page as the scale says.</summary>
        public void PrintChart(PrintScaleEnum scale)
        {
            using (var document = new PrintDocument())
            {
                document.DocumentName = string.IsNullOrEmpty(Header.Text) ? Name : Header.Text;
                document.PrintPage += (sender, e) =>
                {
                    var bounds = e.MarginBounds;
                    var size = ClientSize;
                    if (scale == PrintScaleEnum.NoScaling)
                    {
                        bounds.Size = size;
                    }
                    else if (scale == PrintScaleEnum.Zoom && size.Width > 0 && size.Height > 0)
                    {
                        float ratio = Math.Min((float)bounds.Width / size.Width, (float)bounds.Height / size.Height);
                        bounds.Size = new Size((int)(size.Width * ratio), (int)(size.Height * ratio));
                    }
                    Draw(e.Graphics, bounds);
                };
                document.Print();
            }
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            Draw(e.Graphics, ClientRectangle);
        }

        internal Layout Measure(ChartGroup group)
        {
            return Measure(group, ClientRectangle);
        }

        private Layout Measure(ChartGroup group, Rectangle bounds)
        {
            var series = group.ChartData.SeriesList;
            var values = series.Cast<ChartDataSeries>().SelectMany(s => s.Points).Where(p => !float.IsNaN(p.Y)).ToList();
            var layout = new Layout(this, bounds, series.Count);
            if (values.Count == 0)
                return layout.Plot.Width > 0 && layout.Plot.Height > 0 ? layout : null;
            layout.Scale(values.Min(p => p.X), values.Max(p => p.X), Math.Min(0, values.Min(p => p.Y)), Math.Max(0, values.Max(p => p.Y)));
            return layout;
        }

        private void Draw(Graphics g, Rectangle bounds)
        {
            g.SmoothingMode = SmoothingMode.AntiAlias;
            var group = ChartGroups[0];
            var layout = Measure(group, bounds);
            if (layout == null)
                return;
            DrawTitle(g, Header, layout.HeaderArea);
            DrawTitle(g, Footer, layout.FooterArea);
            using (var axisPen = new Pen(ForeColor))
            {
                // Both axis lines and the Y values use the chart's ForeColor and black.
                // Axis.ForeColor colours only the X axis labels in this stub.
                g.DrawLine(axisPen, layout.Plot.Left, layout.Plot.Top, layout.Plot.Left, layout.Plot.Bottom);
                g.DrawLine(axisPen, layout.Plot.Left, layout.Plot.Bottom, layout.Plot.Right, layout.Plot.Bottom);
                foreach (var tick in layout.YTicks())
                {
                    int y = layout.ScreenY(tick);
                    g.DrawLine(axisPen, layout.Plot.Left - 4, y, layout.Plot.Left, y);
                    var text = tick.ToString("0.##", CultureInfo.CurrentCulture);
                    var size = g.MeasureString(text, Font);
                    g.DrawString(text, Font, Brushes.Black, layout.Plot.Left - 6 - size.Width, y - size.Height / 2);
                }
            }
            var axisX = ChartArea.AxisX;
            using (var brush = new SolidBrush(axisX.ForeColor))
            {
                IEnumerable<KeyValuePair<int, string>> xLabels = axisX.AnnoMethod == AnnotationMethodEnum.ValueLabels
                    ? axisX.ValueLabels.Labels
                    : layout.XValues().Select(v => new KeyValuePair<int, string>(v, v.ToString(CultureInfo.CurrentCulture)));
                foreach (var pair in xLabels)
                {
                    var size = g.MeasureString(pair.Value, Font);
                    g.DrawString(pair.Value, Font, brush, layout.ScreenX(pair.Key) - size.Width / 2, layout.Plot.Bottom + 3);
                }
            }
            for (int s = 0; s < group.ChartData.SeriesList.Count; s++)
            {
                var points = group.ChartData.SeriesList[s].Points;
                using (var brush = new SolidBrush(Palette[s % Palette.Length]))
                {
                    for (int p = 0; p < points.Count; p++)
                    {
                        if (!float.IsNaN(points[p].Y))
                            g.FillRectangle(brush, layout.Bar(s, p, points[p]));
                    }
                }
            }
            DrawLegend(g, group, layout.LegendArea);
            foreach (var label in ChartLabels.LabelsCollection.Labels)
            {
                if (label.Visible)
                    DrawLabel(g, label, layout);
            }
        }

        private void DrawTitle(Graphics g, Title title, Rectangle area)
        {
            if (area.Height == 0)
                return;
            if (!title.Style.BackColor.IsEmpty)
            {
                using (var back = new SolidBrush(title.Style.BackColor))
                    g.FillRectangle(back, area);
            }
            // Titles are always centred. Style.HorizontalAlignment and Style.Border of the header
            // and footer are not drawn in this stub.
            TextRenderer.DrawText(g, title.Text, title.Style.Font, area, ForeColor, TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter);
        }

        private void DrawLegend(Graphics g, ChartGroup group, Rectangle area)
        {
            int y = area.Top;
            for (int s = 0; s < group.ChartData.SeriesList.Count; s++)
            {
                using (var brush = new SolidBrush(Palette[s % Palette.Length]))
                    g.FillRectangle(brush, area.Left, y + 3, 10, 10);
                // Legend.Style is not used here: entries are drawn with the chart's Font in black,
                // with no back colour or border.
                g.DrawString(group.ChartData.SeriesList[s].Label, Font, Brushes.Black, area.Left + 14, y);
                y += Font.Height + 4;
            }
        }

        private void DrawLabel(Graphics g, Label label, Layout layout)
        {
            PointF anchor;
            var data = label.AttachMethodData;
            if (label.AttachMethod == AttachMethodEnum.DataIndex)
            {
                // Only group 0 is laid out, so a label attached to a point of group 1 is placed
                // with group 0's scale and slot widths.
                var series = ChartGroups[data.GroupIndex].ChartData.SeriesList;
                if (data.SeriesIndex < 0 || data.SeriesIndex >= series.Count || data.PointIndex < 0 || data.PointIndex >= series[data.SeriesIndex].Points.Count)
                    return;
                var bar = layout.Bar(data.SeriesIndex, data.PointIndex, series[data.SeriesIndex].Points[data.PointIndex]);
                anchor = new PointF(bar.Left + bar.Width / 2f, bar.Top);
            }
            else if (label.AttachMethod == AttachMethodEnum.DataCoordinate)
            {
                anchor = new PointF(layout.ScreenX(data.X), layout.ScreenY(data.Y));
            }
            else
            {
                anchor = new PointF(data.X, data.Y);
            }
            var size = g.MeasureString(label.Text, label.Style.Font);
            float dx = 0, dy = 0;
            var compass = label.Compass;
            if (compass == LabelCompassEnum.North || compass == LabelCompassEnum.NorthEast || compass == LabelCompassEnum.NorthWest)
                dy = -label.Offset - size.Height;
            else if (compass == LabelCompassEnum.South || compass == LabelCompassEnum.SouthEast || compass == LabelCompassEnum.SouthWest)
                dy = label.Offset;
            else
                dy = -size.Height / 2;
            if (compass == LabelCompassEnum.East || compass == LabelCompassEnum.NorthEast || compass == LabelCompassEnum.SouthEast)
                dx = label.Offset;
            else if (compass == LabelCompassEnum.West || compass == LabelCompassEnum.NorthWest || compass == LabelCompassEnum.SouthWest)
                dx = -label.Offset - size.Width;
            else
                dx = -size.Width / 2;
            var box = new RectangleF(anchor.X + dx, anchor.Y + dy, size.Width, size.Height);
            if (label.Connected)
                g.DrawLine(Pens.Gray, anchor, new PointF(box.Left + box.Width / 2, box.Top + box.Height / 2));
            if (!label.Style.BackColor.IsEmpty && label.Style.BackColor.A > 0)
            {
                using (var back = new SolidBrush(label.Style.BackColor))
                    g.FillRectangle(back, box);
            }
            if (label.Style.Border.BorderStyle != BorderStyleEnum.None)
            {
                // Every border style other than None, including Dashed, Dotted and Raised, is
                // drawn here as a plain solid rectangle of the given thickness.
                using (var pen = new Pen(ForeColor, label.Style.Border.Thickness))
                    g.DrawRectangle(pen, box.X, box.Y, box.Width, box.Height);
            }
            g.DrawString(label.Text, label.Style.Font, Brushes.Black, box.Location);
        }

        /// <summary>Where the parts of the chart go and how data maps to the plot area.</summary>
        internal class Layout
        {
            private readonly int seriesCount;
            private float minX, maxX, minY, maxY = 1;

            internal Layout(C1Chart chart, Rectangle bounds, int seriesCount)
            {
                this.seriesCount = Math.Max(seriesCount, 1);
                int titleHeight = chart.Font.Height + 8;
                HeaderArea = string.IsNullOrEmpty(chart.Header.Text) ? new Rectangle(bounds.Left, bounds.Top, bounds.Width, 0) : new Rectangle(bounds.Left, bounds.Top, bounds.Width, titleHeight);
                FooterArea = string.IsNullOrEmpty(chart.Footer.Text) ? new Rectangle(bounds.Left, bounds.Bottom, bounds.Width, 0) : new Rectangle(bounds.Left, bounds.Bottom - titleHeight, bounds.Width, titleHeight);
                int legendWidth = 0;
                var series = chart.ChartGroups[0].ChartData.SeriesList;
                foreach (ChartDataSeries s in series)
                    legendWidth = Math.Max(legendWidth, TextRenderer.MeasureText(s.Label, chart.Font).Width + 24);
                LegendArea = new Rectangle(bounds.Right - legendWidth, HeaderArea.Bottom + 10, legendWidth, series.Count * (chart.Font.Height + 4));
                Plot = Rectangle.FromLTRB(bounds.Left + 60, HeaderArea.Bottom + 10, bounds.Right - legendWidth - 10, FooterArea.Top - chart.Font.Height - 10);
            }

            internal Rectangle HeaderArea { get; }

            internal Rectangle FooterArea { get; }

            internal Rectangle LegendArea { get; }

            internal Rectangle Plot { get; }

            internal void Scale(float lowX, float highX, float lowY, float highY)
            {
                minX = lowX;
                maxX = highX;
                minY = lowY;
                maxY = highY > lowY ? highY : lowY + 1;
            }

            private float SlotWidth
            {
                get { return Plot.Width / (maxX - minX + 1); }
            }

            internal int ScreenX(float x)
            {
                return (int)(Plot.Left + (x - minX + 0.5f) * SlotWidth);
            }

            internal int ScreenY(float y)
            {
                return (int)(Plot.Bottom - (y - minY) / (maxY - minY) * Plot.Height);
            }

            internal float DataX(int x)
            {
                return (x - Plot.Left) / SlotWidth + minX - 0.5f;
            }

            internal float DataY(int y)
            {
                return (Plot.Bottom - y) / (float)Plot.Height * (maxY - minY) + minY;
            }

            /// <summary>The bar of point <paramref name="p"/> of series <paramref name="s"/>: the series share the point's slot.</summary>
            internal Rectangle Bar(int s, int p, PointF point)
            {
                float slot = SlotWidth * 0.8f;
                float width = slot / seriesCount;
                float left = ScreenX(point.X) - slot / 2 + s * width;
                int zero = ScreenY(0);
                int top = ScreenY(point.Y);
                return Rectangle.FromLTRB((int)left, Math.Min(zero, top), (int)(left + width) - 1, Math.Max(zero, top));
            }

            internal IEnumerable<float> YTicks()
            {
                float range = maxY - minY;
                double step = Math.Pow(10, Math.Floor(Math.Log10(range / 5)));
                if (range / step > 10)
                    step *= range / step > 25 ? 5 : 2;
                for (double tick = Math.Ceiling(minY / step) * step; tick <= maxY + step / 1000; tick += step)
                    yield return (float)tick;
            }

            internal IEnumerable<int> XValues()
            {
                for (int x = (int)Math.Ceiling(minX); x <= maxX; x++)
                    yield return x;
            }
        }
    }
}
