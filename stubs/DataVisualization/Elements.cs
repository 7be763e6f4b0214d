// Stand-in for the framework's chart control (System.Windows.Forms.DataVisualization.Charting), written
// because Mono's copy is a non-working stub. This file holds the chart's elements: areas, axes, series,
// points, legends and their collections, with only the members the program uses. Chart.cs draws them.
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Drawing;
using System.Linq;

namespace System.Windows.Forms.DataVisualization.Charting
{
    public enum SeriesChartType { Point, FastPoint, Line, Spline, FastLine, Column, Bar, StackedBar, StackedColumn, RangeColumn, Candlestick, Pie, Polar }
    public enum MarkerStyle { None, Square, Circle, Diamond, Triangle, Cross }
    public enum LegendImageStyle { Rectangle, Line, Marker }
    public enum LegendCellType { Text, SeriesSymbol, Image }
    public enum LegendStyle { Column, Row, Table }
    public enum LegendTableStyle { Auto, Wide, Tall }
    public enum Docking { Top, Right, Bottom, Left }
    [Flags] public enum AntiAliasingStyles { None = 0, Text = 1, Graphics = 2, All = 3 }
    public enum GradientStyle { None, LeftRight, TopBottom, Center, DiagonalLeft, DiagonalRight, HorizontalCenter, VerticalCenter }
    public enum ChartDashStyle { NotSet, Dash, DashDot, DashDotDot, Dot, Solid }
    public enum DateTimeIntervalType { Auto, Number, Years, Months, Weeks, Days, Hours, Minutes, Seconds, Milliseconds, NotSet }
    public enum IntervalType { Number, Years, Months, Weeks, Days, Hours, Minutes, Seconds, Milliseconds }
    public enum TextOrientation { Auto, Horizontal, Rotated90, Rotated270, Stacked }
    [Flags] public enum LabelAutoFitStyles { None = 0, IncreaseFont = 1, DecreaseFont = 2, StaggeredLabels = 4, LabelsAngleStep30 = 8, LabelsAngleStep45 = 16, LabelsAngleStep90 = 32, WordWrap = 64 }
    public enum ChartValueType { Auto, Double, Single, Int32, Int64, UInt32, UInt64, String, DateTime, Date, Time, DateTimeOffset }
    public enum LabelMarkStyle { None, SideMark, LineSideMark, Box }
    [Flags] public enum GridTickTypes { None = 0, TickMark = 1, Gridline = 2, All = 3 }

    /// <summary>Something with a name, kept in a collection that can be indexed by that name.</summary>
    public abstract class ChartNamedElement
    {
        public virtual string Name { get; set; } = "";
        internal Chart Owner;
    }

    public class ChartNamedElementCollection<T> : Collection<T> where T : ChartNamedElement
    {
        internal Chart Owner;
        internal ChartNamedElementCollection(Chart owner) { Owner = owner; }

        public T this[string name]
        {
            get
            {
                T found = this.FirstOrDefault(e => e.Name == name);
                if (found == null) throw new ArgumentException("No chart element named '" + name + "'.");
                return found;
            }
        }

        public T FindByName(string name) => this.FirstOrDefault(e => e.Name == name);

        public int IndexOf(string name) { for (int i = 0; i < Count; i++) if (this[i].Name == name) return i; return -1; }

        protected override void InsertItem(int index, T item)
        {
            if (IndexOf(item.Name) >= 0) throw new ArgumentException("A chart element named '" + item.Name + "' already exists.");
            item.Owner = Owner;
            base.InsertItem(index, item);
        }

        protected T AddNew(string name, T item) { item.Name = name; Add(item); return item; }
    }

    public class ChartAreaCollection : ChartNamedElementCollection<ChartArea>
    {
        internal ChartAreaCollection(Chart owner) : base(owner) { }
        public ChartArea Add(string name) => AddNew(name, new ChartArea());
    }

    public class SeriesCollection : ChartNamedElementCollection<Series>
    {
        internal SeriesCollection(Chart owner) : base(owner) { }
        public Series Add(string name) => AddNew(name, new Series());
    }

    public class LegendCollection : ChartNamedElementCollection<Legend>
    {
        internal LegendCollection(Chart owner) : base(owner) { }
        public Legend Add(string name) => AddNew(name, new Legend());
    }

    /// <summary>A rectangle in percent of its container; Auto until a value is set.</summary>
    public class ElementPosition
    {
        float x, y, w, h;
        public bool Auto { get; set; } = true;
        public float X { get => x; set { x = value; Auto = false; } }
        public float Y { get => y; set { y = value; Auto = false; } }
        public float Width { get => w; set { w = value; Auto = false; } }
        public float Height { get => h; set { h = value; Auto = false; } }
        internal RectangleF Of(RectangleF r) => new RectangleF(r.X + r.Width * x / 100, r.Y + r.Height * y / 100, r.Width * w / 100, r.Height * h / 100);
    }

    public class Area3DStyle
    {
        public bool Enable3D { get; set; }
        public int Inclination { get; set; }
        public int Rotation { get; set; }
        public int WallWidth { get; set; }
        public int PointGapDepth { get; set; }
        public int PointDepth { get; set; }
        public bool IsClustered { get; set; }
    }

    public class Cursor
    {
        public bool IsUserSelectionEnabled { get; set; }
        public double Interval { get; set; } = 1;
    }

    public class ChartArea : ChartNamedElement
    {
        public ChartArea() : this("") { }
        public ChartArea(string name)
        {
            Name = name;
            AxisX = new Axis(true); AxisY = new Axis(false); AxisX2 = new Axis(true); AxisY2 = new Axis(false);
        }
        public Axis AxisX { get; }
        public Axis AxisY { get; }
        public Axis AxisX2 { get; }
        public Axis AxisY2 { get; }
        public Color BackColor { get; set; } = Color.Empty;
        public GradientStyle BackGradientStyle { get; set; }
        public Color BackSecondaryColor { get; set; } = Color.Empty;
        public int ShadowOffset { get; set; }
        public Area3DStyle Area3DStyle { get; } = new Area3DStyle();
        public ElementPosition Position { get; } = new ElementPosition();
        public ElementPosition InnerPlotPosition { get; } = new ElementPosition();
        public Cursor CursorX { get; } = new Cursor();
        public Cursor CursorY { get; } = new Cursor();
    }

    public class Grid
    {
        internal Grid(bool enabled) { Enabled = enabled; }
        public bool Enabled { get; set; }
        public Color LineColor { get; set; } = Color.Black;
        public double Interval { get; set; } = double.NaN;
        public double IntervalOffset { get; set; }
        public ChartDashStyle LineDashStyle { get; set; } = ChartDashStyle.Solid;
    }

    public class TickMark
    {
        public bool Enabled { get; set; } = true;
        public double Interval { get; set; } = double.NaN;
    }

    public class LabelStyle
    {
        public bool Enabled { get; set; } = true;
        public string Format { get; set; } = "";
        public double Interval { get; set; } = double.NaN;
        public DateTimeIntervalType IntervalType { get; set; } = DateTimeIntervalType.NotSet;
        public DateTimeIntervalType IntervalOffsetType { get; set; } = DateTimeIntervalType.NotSet;
    }

    public class CustomLabel
    {
        public CustomLabel() { }
        public CustomLabel(double fromPosition, double toPosition, string text, int rowIndex, LabelMarkStyle markStyle)
        { FromPosition = fromPosition; ToPosition = toPosition; Text = text; RowIndex = rowIndex; LabelMark = markStyle; }
        public double FromPosition { get; set; }
        public double ToPosition { get; set; }
        public string Text { get; set; } = "";
        public int RowIndex { get; set; }
        public LabelMarkStyle LabelMark { get; set; }
        public GridTickTypes GridTicks { get; set; }
        internal bool Generated;   // made by the chart for one drawing (see Chart.Customize), not by the program
    }

    public class CustomLabelsCollection : Collection<CustomLabel>
    {
        public CustomLabel Add(double fromPosition, double toPosition, string text)
            => Add(fromPosition, toPosition, text, 0, LabelMarkStyle.None, GridTickTypes.None);
        public CustomLabel Add(double fromPosition, double toPosition, string text, int rowIndex, LabelMarkStyle markStyle, GridTickTypes gridTick)
        {
            var label = new CustomLabel(fromPosition, toPosition, text, rowIndex, markStyle) { GridTicks = gridTick };
            Add(label);
            return label;
        }
    }

    /// <summary>Zoom state of an axis: a stack of views; empty means the whole axis is shown.</summary>
    public class AxisScaleView
    {
        internal readonly Axis Axis;
        internal readonly Stack<(double Min, double Max)> Views = new Stack<(double, double)>();
        internal AxisScaleView(Axis axis) { Axis = axis; }
        public DateTimeIntervalType SmallScrollMinSizeType { get; set; }
        public DateTimeIntervalType SizeType { get; set; }
        public bool IsZoomed => Views.Count > 0;
        public double ViewMinimum => IsZoomed ? Views.Peek().Min : Axis.ShownMin;
        public double ViewMaximum => IsZoomed ? Views.Peek().Max : Axis.ShownMax;
        public void Zoom(double viewStart, double viewEnd) => Views.Push((Math.Min(viewStart, viewEnd), Math.Max(viewStart, viewEnd)));
        /// <summary>Undoes that many zoom steps; 0 undoes them all.</summary>
        public void ZoomReset(int numberOfViews)
        {
            if (numberOfViews <= 0) Views.Clear();
            for (int i = 0; i < numberOfViews && Views.Count > 0; i++) Views.Pop();
        }
    }

    public class Axis
    {
        internal readonly bool IsX;
        internal double ShownMin = 0, ShownMax = 100;   // range of the last drawing (axis units)
        internal Axis(bool isX) { IsX = isX; ScaleView = new AxisScaleView(this); }
        public string Title { get; set; } = "";
        public StringAlignment TitleAlignment { get; set; } = StringAlignment.Center;
        public Font TitleFont { get; set; } = new Font("Microsoft Sans Serif", 8);
        public double Minimum { get; set; } = double.NaN;
        public double Maximum { get; set; } = double.NaN;
        public double Interval { get; set; }
        public double IntervalOffset { get; set; }
        public DateTimeIntervalType IntervalType { get; set; } = DateTimeIntervalType.Auto;
        public Grid MajorGrid { get; } = new Grid(true);
        public Grid MinorGrid { get; } = new Grid(false);
        public TickMark MajorTickMark { get; } = new TickMark();
        public LabelStyle LabelStyle { get; } = new LabelStyle();
        public CustomLabelsCollection CustomLabels { get; } = new CustomLabelsCollection();
        public bool IsLabelAutoFit { get; set; } = true;
        public int LabelAutoFitMinFontSize { get; set; } = 6;
        public int LabelAutoFitMaxFontSize { get; set; } = 10;
        public LabelAutoFitStyles LabelAutoFitStyle { get; set; }
        public TextOrientation TextOrientation { get; set; }
        public bool IsLogarithmic { get; set; }
        public bool IsStartedFromZero { get; set; } = true;
        public bool IsMarginVisible { get; set; } = true;
        public double Crossing { get; set; } = double.NaN;
        public Color LineColor { get; set; } = Color.Black;
        public AxisScaleView ScaleView { get; }
    }

    /// <summary>Named values set through CustomProperties ("A=1,B=2") or the indexer.</summary>
    public abstract class DataPointCustomProperties : ChartNamedElement
    {
        readonly Dictionary<string, string> props = new Dictionary<string, string>();
        public string CustomProperties
        {
            get => string.Join(",", props.Select(p => p.Key + "=" + p.Value));
            set
            {
                props.Clear();
                foreach (string part in (value ?? "").Split(','))
                {
                    int eq = part.IndexOf('=');
                    if (eq > 0) props[part.Substring(0, eq).Trim()] = part.Substring(eq + 1).Trim();
                }
            }
        }
        public string this[string name]
        {
            get => props.TryGetValue(name, out string v) ? v : "";
            set => props[name] = value;
        }
        public Color Color { get; set; } = Color.Empty;
        public int BorderWidth { get; set; } = 1;
        public Color BorderColor { get; set; } = Color.Empty;
        public MarkerStyle MarkerStyle { get; set; }
        public int MarkerSize { get; set; } = 5;
        public Color MarkerColor { get; set; } = Color.Empty;
        public string Label { get; set; } = "";
        public Color LabelForeColor { get; set; } = Color.Black;
        public string LegendText { get; set; } = "";
    }

    public class DataPoint : DataPointCustomProperties
    {
        public DataPoint() { YValues = new double[] { 0 }; }
        public DataPoint(double xValue, double yValue) { XValue = xValue; YValues = new[] { yValue }; }
        public double XValue { get; set; }
        public double[] YValues { get; set; }
        public bool IsEmpty { get; set; }
    }

    public class DataPointCollection : Collection<DataPoint>
    {
        readonly Series series;
        internal DataPointCollection(Series series) { this.series = series; }

        // As the framework's chart does, a change of the points redraws the chart.
        protected override void InsertItem(int index, DataPoint item) { base.InsertItem(index, item); series.Owner?.Invalidate(); }
        protected override void SetItem(int index, DataPoint item) { base.SetItem(index, item); series.Owner?.Invalidate(); }
        protected override void RemoveItem(int index) { base.RemoveItem(index); series.Owner?.Invalidate(); }
        protected override void ClearItems() { base.ClearItems(); series.Owner?.Invalidate(); }

        /// <summary>Adds a point with these Y values (none: Y = 0).</summary>
        public DataPoint Add(params double[] y)
        {
            var p = new DataPoint { YValues = y.Length > 0 ? y : new double[] { 0 } };
            Add(p);
            return p;
        }
        public int AddXY(object xValue, params object[] yValue)
        {
            Add(new DataPoint { XValue = Series.ToDouble(xValue), YValues = yValue.Select(Series.ToDouble).ToArray() });
            return Count - 1;
        }
        public int AddY(params object[] yValue)
        {
            Add(new DataPoint { YValues = yValue.Select(Series.ToDouble).ToArray() });
            return Count - 1;
        }
    }

    public class Series : DataPointCustomProperties
    {
        public Series() { Points = new DataPointCollection(this); }
        public Series(string name) : this() { Name = name; }
        public string ChartArea { get; set; } = "";
        public string Legend { get; set; } = "";
        public SeriesChartType ChartType { get; set; } = SeriesChartType.Column;
        public bool IsVisibleInLegend { get; set; } = true;
        public bool Enabled { get; set; } = true;
        public int ShadowOffset { get; set; }
        public object Tag { get; set; }
        public string XValueMember { get; set; } = "";
        public string YValueMembers { get; set; } = "";
        public ChartValueType XValueType { get; set; }
        public DataPointCollection Points { get; }

        internal static double ToDouble(object v)
        {
            if (v == null || v is DBNull) return 0;
            if (v is DateTime d) return d.ToOADate();
            return Convert.ToDouble(v);
        }
    }

    public class Margins
    {
        public int Top { get; set; }
        public int Bottom { get; set; }
        public int Left { get; set; }
        public int Right { get; set; }
    }

    public class LegendCell : ChartNamedElement
    {
        public LegendCellType CellType { get; set; }
        public string Text { get; set; } = "";
        public ContentAlignment Alignment { get; set; } = ContentAlignment.MiddleCenter;
        public Color ForeColor { get; set; } = Color.Black;
        public object Tag { get; set; }
        public Margins Margins { get; } = new Margins();
    }

    public class LegendCellCollection : Collection<LegendCell>
    {
        public LegendCell this[string name] => this.FirstOrDefault(c => c.Name == name) ?? throw new ArgumentException("No legend cell named '" + name + "'.");
        public int Add(LegendCellType cellType, string text, ContentAlignment alignment)
        {
            Add(new LegendCell { CellType = cellType, Text = text, Alignment = alignment });
            return Count - 1;
        }
    }

    public class LegendItem : ChartNamedElement
    {
        public LegendImageStyle ImageStyle { get; set; }
        public MarkerStyle MarkerStyle { get; set; }
        public int MarkerSize { get; set; } = 5;
        public Color MarkerColor { get; set; } = Color.Empty;
        public Color MarkerBorderColor { get; set; } = Color.Empty;
        public int BorderWidth { get; set; } = 1;
        public Color Color { get; set; } = Color.Empty;
        public bool Enabled { get; set; } = true;
        public LegendCellCollection Cells { get; } = new LegendCellCollection();
    }

    public class Legend : ChartNamedElement
    {
        public Legend() { }
        public Legend(string name) { Name = name; }
        public Color BackColor { get; set; } = Color.Empty;
        public Color BorderColor { get; set; } = Color.Empty;
        public int BorderWidth { get; set; } = 1;
        public Color ShadowColor { get; set; } = Color.Empty;
        public int ShadowOffset { get; set; }
        public LegendStyle LegendStyle { get; set; } = LegendStyle.Table;
        public LegendTableStyle TableStyle { get; set; }
        public int TextWrapThreshold { get; set; } = 25;
        public StringAlignment Alignment { get; set; } = StringAlignment.Near;
        public Docking Docking { get; set; } = Docking.Right;
        public string DockedToChartArea { get; set; } = "NotSet";
        public bool Enabled { get; set; } = true;
        public bool IsTextAutoFit { get; set; } = true;
        public float MaximumAutoSize { get; set; } = 50;
        public Font Font { get; set; } = new Font("Microsoft Sans Serif", 8);
        public ElementPosition Position { get; } = new ElementPosition();
        /// <summary>
        /// CustomItems is a plain Collection&lt;LegendItem&gt; in this stub, so it lacks the
        /// Add(Color, string) helper that the framework's LegendItemsCollection has; items must be
        /// built and added by hand.
        /// </summary>
        public Collection<LegendItem> CustomItems { get; } = new Collection<LegendItem>();
    }

    public class ViewEventArgs : EventArgs
    {
        public ViewEventArgs(Axis axis, double newPosition) { Axis = axis; NewPosition = newPosition; }
        public Axis Axis { get; }
        public double NewPosition { get; }
    }

    /// <summary>Series edits the program asks for; only gap filling is used.</summary>
    public class DataManipulator
    {
        readonly Chart chart;
        internal DataManipulator(Chart chart) { this.chart = chart; }

        /// <summary>
        /// Puts an empty point at every interval step between fromXValue and toXValue (exclusive) that has
        /// no point, in each named series (comma separated); lines are broken at empty points.
        /// </summary>
        public void InsertEmptyPoints(double interval, IntervalType intervalType, double intervalOffset, IntervalType intervalOffsetType,
                                      double fromXValue, double toXValue, string seriesName)
        {
            double step = interval * Days(intervalType), start = fromXValue + intervalOffset * Days(intervalOffsetType);
            if (step <= 0) return;
            foreach (string name in seriesName.Split(','))
            {
                DataPointCollection points = chart.Series[name.Trim()].Points;
                for (double x = start + step; x < toXValue - step / 1000; x += step)
                {
                    if (points.Any(p => Math.Abs(p.XValue - x) < step / 1000)) continue;
                    int at = 0;
                    while (at < points.Count && points[at].XValue < x) at++;
                    points.Insert(at, new DataPoint(x, 0) { IsEmpty = true });
                }
            }
        }

        /// <summary>
        /// Calendar units are turned into fixed day counts, for example a month is always 30.4375
        /// days. Monthly or yearly steps therefore drift away from real month and year starts,
        /// unlike the framework, which steps by calendar dates.
        /// </summary>
        internal static double Days(IntervalType t)
        {
            switch (t)
            {
                case IntervalType.Years: return 365.25;
                case IntervalType.Months: return 30.4375;
                case IntervalType.Weeks: return 7;
                case IntervalType.Days: return 1;
                case IntervalType.Hours: return 1 / 24.0;
                case IntervalType.Minutes: return 1 / 1440.0;
                case IntervalType.Seconds: return 1 / 86400.0;
                case IntervalType.Milliseconds: return 1 / 86400000.0;
                default: return 1;
            }
        }
    }
}
