// Stand-in for DevExpress WinForms 22.2: DevExpress.XtraCharts. A ChartControl paints its XY diagram
// with GDI+: axes with their ranges and custom labels, constant lines, titles, a legend, and each
// series as plain lines (line, spline), markers (point) or bars (bar, range and gantt views).
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.Globalization;
using System.Linq;
using System.Windows.Forms;
using DevExpress.LookAndFeel;
using DevExpress.Utils;

namespace DevExpress.XtraCharts
{
    /// <summary>
    /// Imitates the DevExpress chart types: settings objects hold properties, and ChartControl.Draw
    /// reads them on each paint or image export, lays out titles, a legend and the plot area, then
    /// paints axes, series and constant lines with GDI+. Many settings are stored but never read,
    /// so they change nothing on screen. Each paint refills the hit list that CalcHitInfo and the
    /// mouse events search, so hit tests only see what the last paint drew.
    /// </summary>
    public enum ScaleType { Qualitative, Numerical, DateTime, Auto }
    public enum ViewType { Bar, Line, Point, Spline, StackedBar, FullStackedBar, SideBySideRangeBar, Gantt, Area, ScatterLine, RangeArea }
    public enum LegendMarkerMode { Marker, CheckBox, CheckBoxAndMarker, MarkerAndCheckBox, None }
    public enum AxisAlignment { Near, Far, Zero, Center }
    public enum LegendAlignmentHorizontal { Left, LeftOutside, Center, Right, RightOutside }
    public enum LegendAlignmentVertical { Top, TopOutside, Center, Bottom, BottomOutside }
    public enum LegendDirection { TopToBottom, BottomToTop, LeftToRight, RightToLeft }
    public enum FillMode { Empty, Solid, Gradient, Hatch }
    public enum DashStyle { Empty, Solid, Dash, Dot, DashDot, DashDotDot }
    public enum MarkerKind { Square, Diamond, Triangle, InvertedTriangle, Circle, Plus, Cross, Star, Pentagon, Hexagon }
    public enum NumericFormat { General, Scientific, FixedPoint, Currency, Percent, Number }
    public enum ResolveOverlappingMode { None, Default, HideOverlapped, JustifyAroundPoint, JustifyAllAroundPoint }
    public enum RangeBarLabelKind { TwoLabels, OneLabel, MinValueLabel, MaxValueLabel }
    public enum ConstantLineTitleAlignment { Near, Far }
    public enum ScrollBarAlignment { Near, Far }
    public enum PaneSizeMode { Auto, UseWeight, UseSizeInPixels }
    public enum PaletteScaleMode { Repeat, Extrapolate }
    public enum ChartImageFormat { Png, Bmp, Jpeg, Gif }

    public class LineStyle { public int Thickness { get; set; } = 1; public DashStyle DashStyle { get; set; } = DashStyle.Solid; }
    public class FillStyle { public FillMode FillMode { get; set; } = FillMode.Solid; }
    public class BorderOptions { public Color Color { get; set; } public bool Visible { get; set; } = true; public DefaultBoolean Visibility { get; set; } = DefaultBoolean.Default; public int Thickness { get; set; } = 1; }
    public class Shadow { public bool Visible { get; set; } public Color Color { get; set; } }
    public class NumericOptions
    {
        public NumericFormat Format { get; set; }
        public int Precision { get; set; } = 2;
        public string Text(double v) =>
            Format == NumericFormat.FixedPoint ? v.ToString("F" + Precision, CultureInfo.CurrentCulture)
            : Format == NumericFormat.Number ? v.ToString("N" + Precision, CultureInfo.CurrentCulture)
            : Format == NumericFormat.Percent ? v.ToString("P" + Precision, CultureInfo.CurrentCulture)
            : Format == NumericFormat.Currency ? v.ToString("C" + Precision, CultureInfo.CurrentCulture)
            : Format == NumericFormat.Scientific ? v.ToString("E" + Precision, CultureInfo.CurrentCulture) : v.ToString("G", CultureInfo.CurrentCulture);
    }
    public class PointOptions { public NumericOptions ArgumentNumericOptions { get; } = new NumericOptions(); public NumericOptions ValueNumericOptions { get; } = new NumericOptions(); public string Pattern { get; set; } }
    public class TextElement { public string Text { get; set; } = ""; public Font Font { get; set; } = new Font(FontFamily.GenericSansSerif, 9f); public Color TextColor { get; set; } = Color.Black; public bool Visible { get; set; } = true; public DefaultBoolean Visibility { get; set; } = DefaultBoolean.Default; }
    public class Title : TextElement { public StringAlignment Alignment { get; set; } = StringAlignment.Center; public string[] Lines { get => Text.Split('\n'); set => Text = string.Join("\n", value); } }
    public class ChartTitle : Title { public ChartTitleDockStyle Dock { get; set; } }
    public enum ChartTitleDockStyle { Top, Bottom, Left, Right }
    public class ChartTitleCollection : Collection<ChartTitle> { public void AddRange(ChartTitle[] titles) { foreach (var t in titles) Add(t); } }
    public class AxisTitle : Title { }
    public class AxisLabel : TextElement
    {
        public bool EnableAntialiasing { get; set; }
        public NumericOptions NumericOptions { get; } = new NumericOptions();
        public string TextPattern { get; set; }
        public int Angle { get; set; }
    }
    public class SeriesLabelBase : TextElement, ISupportInitialize
    {
        void ISupportInitialize.BeginInit() { } void ISupportInitialize.EndInit() { }
        public PointOptions PointOptions { get; set; } = new PointOptions();
        public string TextPattern { get; set; }
        public ResolveOverlappingMode ResolveOverlappingMode { get; set; }
        public DefaultBoolean LineVisibility { get; set; } = DefaultBoolean.Default;
        public BorderOptions Border { get; } = new BorderOptions();
        public Color BackColor { get; set; }
        public int Angle { get; set; }
        public int LineLength { get; set; }
        public bool ShowForZeroValues { get; set; }
        public RangeBarLabelKind Kind { get; set; }
    }
    public class PointSeriesLabel : SeriesLabelBase { }
    public class BarSeriesLabel : SeriesLabelBase { }
    public class SideBySideBarSeriesLabel : BarSeriesLabel { }
    public class RangeBarSeriesLabel : SeriesLabelBase { }
    public class StackedBarSeriesLabel : BarSeriesLabel { }

    public class MarkerOptions { public MarkerKind Kind { get; set; } public int Size { get; set; } = 8; public bool Visible { get; set; } = true; public Color Color { get; set; } public Color BorderColor { get; set; } public FillStyle FillStyle { get; } = new FillStyle(); }
    public abstract class SeriesViewBase : ISupportInitialize { void ISupportInitialize.BeginInit() { } void ISupportInitialize.EndInit() { } public Color Color { get; set; } internal abstract SeriesLabelBase CreateLabel(); public string TypeNameSerializable => GetType().Name; }
    public class PointSeriesView : SeriesViewBase
    {
        public MarkerOptions PointMarkerOptions { get; } = new MarkerOptions();
        public object SeriesPointAnimation { get; set; }
        internal override SeriesLabelBase CreateLabel() => new PointSeriesLabel();
    }
    public class LineSeriesView : PointSeriesView
    {
        public MarkerOptions LineMarkerOptions => PointMarkerOptions;
        public LineStyle LineStyle { get; } = new LineStyle();
        public DefaultBoolean MarkerVisibility { get; set; } = DefaultBoolean.Default;
    }
    public class SplineSeriesView : LineSeriesView { public int LineTensionPercent { get; set; } = 80; }
    /// <summary>Drawn as the line of its first values.</summary>
    public class RangeAreaSeriesView : LineSeriesView { public int Transparency { get; set; } public BorderOptions Border1 { get; } = new BorderOptions(); public BorderOptions Border2 { get; } = new BorderOptions(); }
    public class XYMarkerWidenAnimation { public TimeSpan PointDelay { get; set; } }
    public class BarSeriesView : SeriesViewBase
    {
        public double BarWidth { get; set; } = 0.6;
        public FillStyle FillStyle { get; } = new FillStyle();
        public BorderOptions Border { get; } = new BorderOptions();
        internal override SeriesLabelBase CreateLabel() => new SideBySideBarSeriesLabel();
    }
    public class SideBySideBarSeriesView : BarSeriesView { }
    public class StackedBarSeriesView : BarSeriesView { }
    public class FullStackedBarSeriesView : StackedBarSeriesView { }
    public class RangeBarSeriesView : BarSeriesView { internal override SeriesLabelBase CreateLabel() => new RangeBarSeriesLabel(); }
    public class SideBySideRangeBarSeriesView : RangeBarSeriesView { }
    public class OverlappedRangeBarSeriesView : RangeBarSeriesView { }
    public class GanttSeriesView : RangeBarSeriesView { }
    public class OverlappedGanttSeriesView : GanttSeriesView { }

    public class SeriesPoint
    {
        public SeriesPoint() { }
        public SeriesPoint(object argument, params double[] values) { Argument = argument; Values = values; }
        public SeriesPoint(object argument, params object[] values) { Argument = argument; Values = values.Select(v => Convert.ToDouble(v, CultureInfo.InvariantCulture)).ToArray(); }
        public SeriesPoint(double argument, params double[] values) : this((object)argument, values) { }
        public object Argument { get; set; }
        public double[] Values { get; set; } = new double[0];
        public double NumericalArgument => Argument is IConvertible && !(Argument is string) ? Convert.ToDouble(Argument) : double.NaN;
        public object Tag { get; set; }
        public Color Color { get; set; }
        public bool IsEmpty => Values.Length == 0;
    }
    public class SeriesPointCollection : Collection<SeriesPoint>
    {
        public void AddRange(SeriesPoint[] points) { foreach (var p in points) Add(p); }
        public SeriesPoint AddPoint(object argument, double value) { var p = new SeriesPoint(argument, value); Add(p); return p; }
        /// <summary>
        /// BeginUpdate and EndUpdate do nothing here; in DevExpress they hold back chart updates
        /// until the matching EndUpdate.
        /// </summary>
        public void BeginUpdate() { }
        public void EndUpdate() { }
    }
    public class TopNOptions { public bool Enabled { get; set; } public int Count { get; set; } = 5; }
    public class ValueDataMemberCollection : List<string> { public void AddRange(string[] members) => base.AddRange(members); }
    public class SeriesBase : ISupportInitialize
    {
        void ISupportInitialize.BeginInit() { } void ISupportInitialize.EndInit() { }
        SeriesViewBase view = new SideBySideBarSeriesView();
        public SeriesViewBase View { get => view; set { view = value ?? new SideBySideBarSeriesView(); Label = view.CreateLabel(); } }
        public SeriesLabelBase Label { get; set; } = new SideBySideBarSeriesLabel();
        public ScaleType ArgumentScaleType { get; set; } = ScaleType.Auto;
        public ScaleType ValueScaleType { get; set; } = ScaleType.Numerical;
        public string ArgumentDataMember { get; set; }
        public ValueDataMemberCollection ValueDataMembers { get; } = new ValueDataMemberCollection();
        public string ValueDataMembersSerializable { get => string.Join(";", ValueDataMembers); set { ValueDataMembers.Clear(); ValueDataMembers.AddRange(value.Split(';')); } }
        public DefaultBoolean LabelsVisibility { get; set; } = DefaultBoolean.Default;
        public TopNOptions TopNOptions { get; } = new TopNOptions();
    }
    public class Series : SeriesBase, DevExpress.Charts.Native.ISeries
    {
        public Series() { }
        public Series(string name, ViewType type) { Name = name; View = Create(type); }
        public void BeginInit() { }
        public void EndInit() { }
        /// <summary>
        /// ViewType.Area falls through to a side-by-side bar view here, and ScatterLine becomes a
        /// plain line view whose points Draw sorts by position along the argument axis; DevExpress
        /// builds an area view for Area and joins scatter-line points in their given order.
        /// </summary>
        static SeriesViewBase Create(ViewType t) =>
            t == ViewType.Line || t == ViewType.ScatterLine ? new LineSeriesView() : t == ViewType.RangeArea ? new RangeAreaSeriesView() : t == ViewType.Spline ? new SplineSeriesView() : t == ViewType.Point ? new PointSeriesView()
            : t == ViewType.StackedBar ? new StackedBarSeriesView() : t == ViewType.FullStackedBar ? new FullStackedBarSeriesView()
            : t == ViewType.SideBySideRangeBar ? new SideBySideRangeBarSeriesView() : t == ViewType.Gantt ? new OverlappedGanttSeriesView() : (SeriesViewBase)new SideBySideBarSeriesView();
        public string Name { get; set; }
        public string LegendText { get; set; }
        public SeriesPointCollection Points { get; } = new SeriesPointCollection();
        object dataSource;
        internal ChartControl Owner;
        // New data is painted at once, as the chart it belongs to rebinds and redraws.
        public object DataSource { get => dataSource; set { dataSource = value; Owner?.Invalidate(); } }
        public bool Visible { get; set; } = true;
        public bool ShowInLegend { get; set; } = true;
        public bool CheckableInLegend { get; set; }
        public bool CheckedInLegend { get; set; } = true;
        public object Tag { get; set; }
        internal IEnumerable<SeriesPoint> ActualPoints(object chartSource)
        {
            var src = DataSource ?? chartSource;
            if (src == null || string.IsNullOrEmpty(ArgumentDataMember) || ValueDataMembers.Count == 0) return Points;
            var list = ListBindingHelper.GetList(src) as IEnumerable;
            if (list == null) return Points;
            var pts = new List<SeriesPoint>();
            foreach (var row in list)
            {
                var props = TypeDescriptor.GetProperties(row);
                var arg = props.Find(ArgumentDataMember, true)?.GetValue(row);
                var vals = ValueDataMembers.Select(m => { var v = props.Find(m, true)?.GetValue(row); try { return v == null || v is DBNull ? double.NaN : Convert.ToDouble(v); } catch (Exception) { return double.NaN; } }).ToArray();
                pts.Add(new SeriesPoint(arg, vals));
            }
            return pts;
        }
    }
    public class SeriesCollection : Collection<Series>
    {
        internal ChartControl Owner;
        // A series belongs to the first chart it is added to; a clone's copy of the list takes none.
        protected override void InsertItem(int index, Series item) { base.InsertItem(index, item); if (item.Owner == null) item.Owner = Owner; }
        public void AddRange(Series[] series) { foreach (var s in series) Add(s); }
        public Series this[string name] => this.FirstOrDefault(s => s.Name == name);
    }

    public class ScaleOptions { public bool AutoGrid { get; set; } = true; public double GridSpacing { get; set; } = 1; public object GridAlignment { get; set; } }
    public class AxisRange
    {
        public bool Auto { get; set; } = true;
        public bool AutoSideMargins { get; set; } = true;
        public bool AlwaysShowZeroLevel { get; set; } = true;
        public double SideMarginsValue { get; set; }
        object min, max;
        public object MinValue { get => min; set { min = value; Auto = false; } }
        public object MaxValue { get => max; set { max = value; Auto = false; } }
        public string MinValueSerializable { get => Convert.ToString(min, CultureInfo.InvariantCulture); set => MinValue = double.TryParse(value, NumberStyles.Float, CultureInfo.InvariantCulture, out var d) ? (object)d : value; }
        public string MaxValueSerializable { get => Convert.ToString(max, CultureInfo.InvariantCulture); set => MaxValue = double.TryParse(value, NumberStyles.Float, CultureInfo.InvariantCulture, out var d) ? (object)d : value; }
        public double MinValueInternal { get => ToD(min); set => MinValue = value; }
        public double MaxValueInternal { get => ToD(max); set => MaxValue = value; }
        public void SetMinMaxValues(object minValue, object maxValue) { MinValue = minValue; MaxValue = maxValue; }
        static double ToD(object o) { try { return o == null ? double.NaN : Convert.ToDouble(o, CultureInfo.InvariantCulture); } catch (Exception) { return double.NaN; } }
    }
    public class GridLines { public bool Visible { get; set; } public bool MinorVisible { get; set; } public Color Color { get; set; } = Color.Gainsboro; public LineStyle LineStyle { get; } = new LineStyle(); }
    public class Tickmarks { public bool Visible { get; set; } = true; public bool MinorVisible { get; set; } = true; public bool CrossAxis { get; set; } public int Length { get; set; } = 5; }
    public class CustomAxisLabel
    {
        public CustomAxisLabel() { }
        public CustomAxisLabel(string name) { Name = name; }
        public CustomAxisLabel(string name, object axisValue) { Name = name; AxisValue = axisValue; }
        public string Name { get; set; }
        public object AxisValue { get; set; }
        public string AxisValueSerializable { get => Convert.ToString(AxisValue, CultureInfo.InvariantCulture); set => AxisValue = double.TryParse(value, NumberStyles.Float, CultureInfo.InvariantCulture, out var d) ? (object)d : value; }
        public Color TextColor { get; set; }
        public bool Visible { get; set; } = true;
    }
    public class CustomAxisLabelCollection : Collection<CustomAxisLabel> { public void AddRange(CustomAxisLabel[] labels) { foreach (var l in labels) Add(l); } }
    public class ConstantLineTitle : Title { public new ConstantLineTitleAlignment Alignment { get; set; } }
    public class ConstantLine
    {
        public ConstantLine() { }
        public ConstantLine(string name) { Name = name; }
        public ConstantLine(string name, object axisValue) { Name = name; AxisValue = axisValue; }
        public string Name { get; set; }
        public object AxisValue { get; set; }
        public string AxisValueSerializable { get => Convert.ToString(AxisValue, CultureInfo.InvariantCulture); set => AxisValue = double.TryParse(value, NumberStyles.Float, CultureInfo.InvariantCulture, out var d) ? (object)d : value; }
        public Color Color { get; set; } = Color.DarkRed;
        public LineStyle LineStyle { get; } = new LineStyle();
        public bool ShowInLegend { get; set; } = true;
        public bool Visible { get; set; } = true;
        public string LegendText { get; set; }
        public ConstantLineTitle Title { get; } = new ConstantLineTitle();
    }
    public class ConstantLineCollection : Collection<ConstantLine> { public void AddRange(ConstantLine[] lines) { foreach (var l in lines) Add(l); } }
    public class AxisBase { public string Name { get; set; } }
    public class Axis : AxisBase
    {
        public AxisTitle Title { get; } = new AxisTitle { Visible = false };
        public AxisLabel Label { get; } = new AxisLabel();
        public GridLines GridLines { get; } = new GridLines();
        public Tickmarks Tickmarks { get; } = new Tickmarks();
        public CustomAxisLabelCollection CustomLabels { get; } = new CustomAxisLabelCollection();
        public ConstantLineCollection ConstantLines { get; } = new ConstantLineCollection();
        public AxisRange Range => WholeRange;
        public AxisRange VisualRange { get; } = new AxisRange();
        public AxisRange WholeRange { get; } = new AxisRange();
        public ScaleOptions NumericScaleOptions { get; } = new ScaleOptions();
        public ScaleOptions DateTimeScaleOptions { get; } = new ScaleOptions();
        public AxisAlignment Alignment { get; set; }
        public Color Color { get; set; } = Color.Gray;
        public bool Visible { get; set; } = true;
        public DefaultBoolean Visibility { get; set; } = DefaultBoolean.Default;
        public int MinorCount { get; set; } = 2;
        /// <summary>
        /// Reverse and Logarithmic are stored but never read by Draw, so axes here always run from
        /// low to high on a linear scale, whereas DevExpress flips or log-scales the axis.
        /// </summary>
        public bool Reverse { get; set; }
        public bool Logarithmic { get; set; }
        public string VisibleInPanesSerializable { get; set; }
        public int Thickness { get; set; } = 1;
    }
    public class AxisX : Axis { }
    public class AxisY : Axis { }
    public class ScrollBarOptions { public int BarThickness { get; set; } = 10; public bool XAxisScrollBarVisible { get; set; } = true; public bool YAxisScrollBarVisible { get; set; } = true; public ScrollBarAlignment YAxisScrollBarAlignment { get; set; } public ScrollBarAlignment XAxisScrollBarAlignment { get; set; } }
    public class XYDiagramPane { public ScrollBarOptions ScrollBarOptions { get; } = new ScrollBarOptions(); public int SizeInPixels { get; set; } = -1; public PaneSizeMode SizeMode { get; set; } public Color BackColor { get; set; } }
    public abstract class Diagram : ISupportInitialize { void ISupportInitialize.BeginInit() { } void ISupportInitialize.EndInit() { } }
    public class XYDiagram2D : Diagram
    {
        public AxisX AxisX { get; } = new AxisX();
        public AxisY AxisY { get; } = new AxisY();
        public XYDiagramPane DefaultPane { get; } = new XYDiagramPane();
        /// <summary>
        /// These scrolling and zooming flags are only stored; this control never handles wheel or
        /// drag input to change an axis range, as DevExpress does when they are set.
        /// </summary>
        public bool EnableAxisXScrolling { get; set; }
        public bool EnableAxisXZooming { get; set; }
        public bool EnableAxisYScrolling { get; set; }
        public bool EnableAxisYZooming { get; set; }
        public int PaneDistance { get; set; } = 10;
        public ZoomingOptions2D ZoomingOptions { get; } = new ZoomingOptions2D();
    }
    public class ZoomingOptions2D { public bool UseMouseWheel { get; set; } }
    public class ChartToolTipOptions { public bool ShowForSeries { get; set; } = true; public bool ShowForPoints { get; set; } = true; }
    public class XYDiagram : XYDiagram2D { public bool Rotated { get; set; } }
    public class GanttDiagram : XYDiagram { public GanttDiagram() { Rotated = true; } }

    public class Legend : TextElement
    {
        public LegendAlignmentHorizontal AlignmentHorizontal { get; set; } = LegendAlignmentHorizontal.RightOutside;
        public LegendAlignmentVertical AlignmentVertical { get; set; } = LegendAlignmentVertical.Top;
        public LegendDirection Direction { get; set; }
        public Color BackColor { get; set; }
        public bool Antialiasing { get; set; }
        public string Name { get; set; }
        public Shadow Shadow { get; } = new Shadow();
        public BorderOptions Border { get; } = new BorderOptions();
        public double MaxHorizontalPercentage { get; set; } = 100;
        public int HorizontalIndent { get; set; }
        public int VerticalIndent { get; set; }
        public bool EquallySpacedItems { get; set; }
        public bool UseCheckBoxes { get; set; }
        public LegendMarkerMode MarkerMode { get; set; }
    }
    public class PaletteEntry
    {
        public PaletteEntry(Color color) { Color = color; Color2 = color; }
        public PaletteEntry(Color color, Color color2) { Color = color; Color2 = color2; }
        public Color Color { get; set; }
        public Color Color2 { get; set; }
    }
    public class Palette : Collection<PaletteEntry>
    {
        public Palette(string name) { Name = name; }
        public Palette(string name, PaletteScaleMode mode) : this(name) { ScaleMode = mode; }
        public Palette(string name, PaletteScaleMode mode, PaletteEntry[] entries) : this(name, mode) { foreach (var e in entries) Add(e); }
        public Palette(string name, PaletteEntry[] entries) : this(name) { foreach (var e in entries) Add(e); }
        public string Name { get; }
        public PaletteScaleMode ScaleMode { get; set; }
    }
    public class PaletteRepository : Dictionary<string, Palette>
    {
        public void Add(Palette palette) => this[palette.Name] = palette;
        public new void Add(string name, Palette palette) => this[name] = palette;
    }
    public class SmallChartText : TextElement { }
    public class EmptyChartText : TextElement { }

    public class SeriesDrawOptions { public Color Color { get; set; } public Color ActualColor => Color; }
    public class CustomDrawSeriesEventArgs : EventArgs
    {
        public CustomDrawSeriesEventArgs(Series series, SeriesDrawOptions options) { Series = series; SeriesDrawOptions = options; LegendText = series.LegendText ?? series.Name; }
        public Series Series { get; }
        public SeriesDrawOptions SeriesDrawOptions { get; }
        public string LegendText { get; set; }
        public bool LegendMarkerVisible { get; set; } = true;
        public bool LegendTextVisible { get; set; } = true;
        public SeriesDrawOptions LegendDrawOptions => SeriesDrawOptions;
    }
    public delegate void CustomDrawSeriesEventHandler(object sender, CustomDrawSeriesEventArgs e);
    public class CustomDrawSeriesPointEventArgs : CustomDrawSeriesEventArgs
    {
        public CustomDrawSeriesPointEventArgs(Series series, SeriesPoint point, SeriesDrawOptions options, string labelText) : base(series, options) { SeriesPoint = point; LabelText = labelText; }
        public SeriesPoint SeriesPoint { get; }
        public string LabelText { get; set; }
    }
    public delegate void CustomDrawSeriesPointEventHandler(object sender, CustomDrawSeriesPointEventArgs e);
    public class AxisLabelItem { public string Text { get; set; } public object AxisValue { get; set; } public Color TextColor { get; set; } public Axis Axis { get; set; } }
    public class CustomDrawAxisLabelEventArgs : EventArgs { public CustomDrawAxisLabelEventArgs(AxisLabelItem item) { Item = item; } public AxisLabelItem Item { get; } }
    public delegate void CustomDrawAxisLabelEventHandler(object sender, CustomDrawAxisLabelEventArgs e);
    public class ChartHitInfo
    {
        public Series Series { get; set; }
        public SeriesPoint SeriesPoint { get; set; }
        public Axis Axis { get; set; }
        public bool InSeries => Series != null;
        public bool InAxis => Axis != null;
        public bool InLegend { get; set; }
        public object Object => (object)SeriesPoint ?? (object)Series ?? Axis;
    }
    public class HotTrackEventArgs : EventArgs
    {
        public HotTrackEventArgs(object obj, object additionalObject, ChartHitInfo hitInfo) { Object = obj; AdditionalObject = additionalObject; HitInfo = hitInfo; }
        public object Object { get; }
        public object AdditionalObject { get; }
        public ChartHitInfo HitInfo { get; }
        public bool Cancel { get; set; }
    }
    public delegate void HotTrackEventHandler(object sender, HotTrackEventArgs e);
    public class LegendItemCheckedEventArgs : EventArgs { public LegendItemCheckedEventArgs(object item, bool isChecked) { CheckedElement = item; NewCheckState = isChecked; } public object CheckedElement { get; } public bool NewCheckState { get; } }
    public delegate void LegendItemCheckedEventHandler(object sender, LegendItemCheckedEventArgs e);

    public class ChartControl : Control, ICloneable, ISupportInitialize
    {
        Diagram diagram;
        object lastHot;
        readonly List<(RectangleF rect, Series s, SeriesPoint p)> hits = new List<(RectangleF, Series, SeriesPoint)>();
        static readonly Color[] defaultPalette = { Color.FromArgb(91, 155, 213), Color.FromArgb(237, 125, 49), Color.FromArgb(165, 165, 165), Color.FromArgb(255, 192, 0), Color.FromArgb(68, 114, 196), Color.FromArgb(112, 173, 71), Color.FromArgb(38, 68, 120), Color.FromArgb(158, 72, 14) };
        public ChartControl() { SetStyle(ControlStyles.OptimizedDoubleBuffer | ControlStyles.AllPaintingInWmPaint | ControlStyles.ResizeRedraw | ControlStyles.UserPaint | ControlStyles.SupportsTransparentBackColor, true); BackColor = Color.White; Series.Owner = this; }
        public SeriesCollection Series { get; } = new SeriesCollection();
        public Series[] SeriesSerializable { get => Series.ToArray(); set { Series.Clear(); if (value != null) Series.AddRange(value); } }
        /// <summary>
        /// Nothing here reads this template or generates series from it, unlike DevExpress, which
        /// creates series from the template when they are bound through a series data member.
        /// </summary>
        public SeriesBase SeriesTemplate { get; } = new SeriesBase();
        public Diagram Diagram { get => diagram ?? (diagram = new XYDiagram()); set => diagram = value; }
        public Legend Legend { get; } = new Legend();
        public ChartTitleCollection Titles { get; } = new ChartTitleCollection();
        /// <summary>
        /// Setting the chart's DataSource stores it without repainting, unlike Series.DataSource
        /// here; in DevExpress setting either rebinds the chart.
        /// </summary>
        public object DataSource { get; set; }
        public string PaletteName { get; set; }
        public PaletteRepository PaletteRepository { get; } = new PaletteRepository();
        public BorderOptions BorderOptions { get; } = new BorderOptions();
        public EmptyChartText EmptyChartText { get; } = new EmptyChartText();
        public SmallChartText SmallChartText { get; } = new SmallChartText();
        public bool AutoLayout { get; set; } = true;
        /// <summary>
        /// The bar distance and equal-width settings are never read here; side-by-side bars always
        /// split BarWidth evenly with no gap between them.
        /// </summary>
        public double SideBySideBarDistanceVariable { get; set; } = 0.1;
        public int SideBySideBarDistanceFixed { get; set; } = 1;
        public bool SideBySideEqualBarWidth { get; set; }
        public UserLookAndFeel LookAndFeel { get; } = new UserLookAndFeel();
        public bool RuntimeHitTesting { get; set; }
        /// <summary>
        /// Crosshair and tooltip options are only stored; this control never shows a crosshair or
        /// tooltip, while DevExpress shows a crosshair by default on XY charts.
        /// </summary>
        public DefaultBoolean CrosshairEnabled { get; set; } = DefaultBoolean.Default;
        public DefaultBoolean ToolTipEnabled { get; set; } = DefaultBoolean.Default;
        public ChartToolTipOptions ToolTipOptions { get; } = new ChartToolTipOptions();
        public event CustomDrawSeriesEventHandler CustomDrawSeries;
        public event CustomDrawSeriesPointEventHandler CustomDrawSeriesPoint;
        public event CustomDrawAxisLabelEventHandler CustomDrawAxisLabel;
        public event HotTrackEventHandler ObjectHotTracked;
        public event HotTrackEventHandler ObjectSelected;
        /// <summary>
        /// This event is never raised and the legend draws no check boxes, so CheckableInLegend and
        /// UseCheckBoxes change nothing here; in DevExpress those boxes toggle series and raise
        /// this event.
        /// </summary>
        public event LegendItemCheckedEventHandler LegendItemChecked;
        public void RefreshData() => Invalidate();
        public new void Refresh() { Invalidate(); base.Refresh(); }
        public void BeginInit() { }
        public void EndInit() => Invalidate();
        public object Clone()
        {
            var c = new ChartControl { Size = Size, DataSource = DataSource, PaletteName = PaletteName, Diagram = Diagram };
            c.Series.AddRange(Series.ToArray()); foreach (var t in Titles) c.Titles.Add(t);
            return c;
        }
        public void ExportToImage(string path, ImageFormat format) { using (var b = Render()) b.Save(path, format); }
        public void ExportToImage(System.IO.Stream stream, ImageFormat format) { using (var b = Render()) b.Save(stream, format); }
        Bitmap Render()
        {
            var b = new Bitmap(Math.Max(1, Width), Math.Max(1, Height));
            using (var g = Graphics.FromImage(b)) { g.Clear(BackColor); Draw(g, new Rectangle(0, 0, b.Width, b.Height)); }
            return b;
        }
        /// <summary>
        /// Only the series and point rectangles from the last paint are matched, a later
        /// overlapping entry replacing an earlier one; Axis and InLegend are never set, whereas
        /// DevExpress also reports axes, the legend and other elements.
        /// </summary>
        public ChartHitInfo CalcHitInfo(Point pt)
        {
            var h = new ChartHitInfo();
            foreach (var x in hits) if (x.rect.Contains(pt)) { h.Series = x.s; h.SeriesPoint = x.p; }
            return h;
        }
        public ChartHitInfo CalcHitInfo(int x, int y) => CalcHitInfo(new Point(x, y));
        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);
            if (ObjectHotTracked == null) return;
            var hi = CalcHitInfo(e.Location);
            var obj = hi.Object;
            if (Equals(obj, lastHot)) return;
            lastHot = obj;
            ObjectHotTracked(this, new HotTrackEventArgs(hi.Series ?? obj, hi.SeriesPoint, hi));
        }
        protected override void OnMouseClick(MouseEventArgs e)
        {
            base.OnMouseClick(e);
            var hi = CalcHitInfo(e.Location);
            ObjectSelected?.Invoke(this, new HotTrackEventArgs(hi.Series, hi.SeriesPoint, hi));
        }
        protected override void OnPaint(PaintEventArgs e) { base.OnPaint(e); Draw(e.Graphics, ClientRectangle); }

        Color PaletteColor(int i)
        {
            if (PaletteName != null && PaletteRepository.TryGetValue(PaletteName, out var p) && p.Count > 0) return p[i % p.Count].Color;
            return defaultPalette[i % defaultPalette.Length];
        }
        static double Num(object o, int index) { if (o is string || o == null) return index; try { return o is DateTime d ? d.ToOADate() : Convert.ToDouble(o, CultureInfo.InvariantCulture); } catch (Exception) { return index; } }

        void Draw(Graphics g, Rectangle bounds)
        {
            hits.Clear();
            g.SmoothingMode = SmoothingMode.AntiAlias;
            var area = Rectangle.Inflate(bounds, -8, -8);
            foreach (var t in Titles.Where(t => t.Visible && t.Visibility != DefaultBoolean.False && !string.IsNullOrEmpty(t.Text)))
            {
                var sz = g.MeasureString(t.Text, t.Font, area.Width);
                // Left and Right docked titles are drawn across the top like Top ones here;
                // DevExpress places them vertically along the chart's sides.
                var r = t.Dock == ChartTitleDockStyle.Bottom ? new RectangleF(area.X, area.Bottom - sz.Height, area.Width, sz.Height) : new RectangleF(area.X, area.Y, area.Width, sz.Height);
                using (var b = new SolidBrush(t.TextColor)) g.DrawString(t.Text, t.Font, b, r, new StringFormat { Alignment = t.Alignment });
                if (t.Dock == ChartTitleDockStyle.Bottom) area.Height -= (int)sz.Height + 4; else { area.Y += (int)sz.Height + 4; area.Height -= (int)sz.Height + 4; }
            }
            var visible = Series.Where(s => s.Visible && s.CheckedInLegend).ToList();
            var data = visible.Select(s => (s, pts: s.ActualPoints(DataSource).ToList())).ToList();
            if (data.All(d => d.pts.Count == 0))
            {
                var text = !string.IsNullOrEmpty(EmptyChartText.Text) ? EmptyChartText.Text : "";
                using (var b = new SolidBrush(EmptyChartText.TextColor)) g.DrawString(text, EmptyChartText.Font, b, area, new StringFormat { Alignment = StringAlignment.Center, LineAlignment = StringAlignment.Center });
                return;
            }
            var legendItems = visible.Where(s => s.ShowInLegend).ToList();
            bool legend = Legend.Visible && Legend.Visibility != DefaultBoolean.False && legendItems.Count > 0;
            if (legend)
            {
                float lw = legendItems.Max(s => g.MeasureString(s.LegendText ?? s.Name ?? "", Legend.Font).Width) + 24;
                float lh = legendItems.Count * (Legend.Font.Height + 4) + 4;
                // Center alignments, Direction, indents, border and back color of the legend are
                // ignored here: items are always listed top to bottom at the top or bottom of the
                // left or right edge.
                float lx = Legend.AlignmentHorizontal == LegendAlignmentHorizontal.Left || Legend.AlignmentHorizontal == LegendAlignmentHorizontal.LeftOutside ? area.X : area.Right - lw;
                float ly = Legend.AlignmentVertical == LegendAlignmentVertical.Bottom || Legend.AlignmentVertical == LegendAlignmentVertical.BottomOutside ? area.Bottom - lh : area.Y;
                for (int i = 0; i < legendItems.Count; i++)
                {
                    var s = legendItems[i];
                    var color = SeriesColor(s, Series.IndexOf(s));
                    float y = ly + 2 + i * (Legend.Font.Height + 4);
                    using (var b = new SolidBrush(color)) g.FillRectangle(b, lx + 2, y + 2, 12, Legend.Font.Height - 4);
                    using (var b = new SolidBrush(Legend.TextColor)) g.DrawString(s.LegendText ?? s.Name ?? "", Legend.Font, b, lx + 18, y);
                }
                if (Legend.AlignmentHorizontal == LegendAlignmentHorizontal.RightOutside) area.Width -= (int)lw + 6;
                else if (Legend.AlignmentHorizontal == LegendAlignmentHorizontal.LeftOutside) { area.X += (int)lw + 6; area.Width -= (int)lw + 6; }
            }
            var xy = Diagram as XYDiagram2D ?? new XYDiagram();
            bool rotated = (xy as XYDiagram)?.Rotated ?? false;
            var qualitative = data.SelectMany(d => d.pts).Select(p => p.Argument).Where(a => a is string).Distinct().ToList();
            Func<SeriesPoint, int, double> argOf = (p, i) => p.Argument is string s ? qualitative.IndexOf(s) : Num(p.Argument, i);
            var args = data.SelectMany(d => d.pts.Select((p, i) => argOf(p, i))).Where(v => !double.IsNaN(v)).ToList();
            var vals = data.SelectMany(d => d.pts.SelectMany(p => p.Values)).Where(v => !double.IsNaN(v) && !double.IsInfinity(v)).ToList();
            var stacked = data.Where(d => d.s.View is StackedBarSeriesView).ToList();
            if (stacked.Count > 0)
            {
                foreach (var grp in stacked.SelectMany(d => d.pts.Select((p, i) => (a: argOf(p, i), v: p.Values.FirstOrDefault()))).GroupBy(x => x.a))
                    vals.Add(stacked[0].s.View is FullStackedBarSeriesView ? 1 : grp.Sum(x => x.v));
                vals.Add(0);
            }
            double xmin = Range(xy.AxisX, true, args.DefaultIfEmpty(0).Min()), xmax = Range(xy.AxisX, false, args.DefaultIfEmpty(1).Max());
            double ymin = Range(xy.AxisY, true, Math.Min(0, vals.DefaultIfEmpty(0).Min())), ymax = Range(xy.AxisY, false, vals.DefaultIfEmpty(1).Max());
            bool bars = data.Any(d => d.s.View is BarSeriesView);
            if (bars && xy.AxisX.WholeRange.Auto) { xmin -= 0.5; xmax += 0.5; }
            if (xmax <= xmin) xmax = xmin + 1;
            if (ymax <= ymin) ymax = ymin + 1;
            var plot = Rectangle.FromLTRB(area.X + 50, area.Y + 6, area.Right - 10, area.Bottom - 30);
            // A chart too small for its plot area is simply left without a diagram here;
            // DevExpress shows SmallChartText instead.
            if (plot.Width < 10 || plot.Height < 10) return;
            Func<double, double, PointF> map = (a, v) => rotated
                ? new PointF((float)(plot.X + (v - ymin) / (ymax - ymin) * plot.Width), (float)(plot.Bottom - (a - xmin) / (xmax - xmin) * plot.Height))
                : new PointF((float)(plot.X + (a - xmin) / (xmax - xmin) * plot.Width), (float)(plot.Bottom - (v - ymin) / (ymax - ymin) * plot.Height));
            DrawAxis(g, xy.AxisX, plot, xmin, xmax, true, rotated, qualitative);
            DrawAxis(g, xy.AxisY, plot, ymin, ymax, false, rotated, null);
            var clip = g.Clip;
            g.SetClip(plot);
            int barSeries = data.Count(d => d.s.View is BarSeriesView && !(d.s.View is StackedBarSeriesView) && !(d.s.View is OverlappedRangeBarSeriesView) && !(d.s.View is OverlappedGanttSeriesView));
            int barIndex = 0;
            var stackBase = new Dictionary<double, double>();
            foreach (var (s, pts) in data)
            {
                int si = Series.IndexOf(s);
                var opts = new SeriesDrawOptions { Color = SeriesColor(s, si) };
                CustomDrawSeries?.Invoke(this, new CustomDrawSeriesEventArgs(s, opts));
                if (s.View is BarSeriesView bv)
                {
                    double width = bv.BarWidth;
                    bool overlapped = bv is StackedBarSeriesView || bv is OverlappedRangeBarSeriesView || bv is OverlappedGanttSeriesView;
                    double w = overlapped ? width : width / Math.Max(1, barSeries);
                    for (int i = 0; i < pts.Count; i++)
                    {
                        var p = pts[i];
                        if (p.Values.Length == 0) continue;
                        double a = argOf(p, i);
                        double left = overlapped ? a - width / 2 : a - width / 2 + barIndex * w;
                        double v0 = 0, v1 = p.Values[0];
                        if (bv is RangeBarSeriesView && p.Values.Length > 1) { v0 = p.Values[0]; v1 = p.Values[1]; }
                        else if (bv is StackedBarSeriesView)
                        {
                            if (bv is FullStackedBarSeriesView) { double total = stacked.Sum(d => d.pts.Where((q, j) => argOf(q, j) == a).Sum(q => q.Values.FirstOrDefault())); v1 = total == 0 ? 0 : v1 / total; }
                            stackBase.TryGetValue(a, out v0); v1 += v0; stackBase[a] = v1;
                        }
                        var po = new SeriesDrawOptions { Color = p.Color.IsEmpty ? opts.Color : p.Color };
                        CustomDrawSeriesPoint?.Invoke(this, new CustomDrawSeriesPointEventArgs(s, p, po, null));
                        var c1 = map(left, v0); var c2 = map(left + w, v1);
                        var r = RectangleF.FromLTRB(Math.Min(c1.X, c2.X), Math.Min(c1.Y, c2.Y), Math.Max(c1.X, c2.X), Math.Max(c1.Y, c2.Y));
                        using (var b = new SolidBrush(po.Color)) g.FillRectangle(b, r);
                        hits.Add((r, s, p));
                    }
                    if (!overlapped) barIndex++;
                }
                else
                {
                    var points = pts.Select((p, i) => (p, pt: p.Values.Length > 0 && !double.IsNaN(p.Values[0]) ? map(argOf(p, i), p.Values[0]) : PointF.Empty)).Where(x => !x.pt.IsEmpty).OrderBy(x => rotated ? x.pt.Y : x.pt.X).ToList();
                    if (s.View is LineSeriesView lv && points.Count > 1)
                        using (var pen = new Pen(opts.Color, lv.LineStyle.Thickness) { DashStyle = (System.Drawing.Drawing2D.DashStyle)Math.Max(0, (int)lv.LineStyle.DashStyle - 1) })
                        {
                            if (lv is SplineSeriesView sv) g.DrawCurve(pen, points.Select(x => x.pt).ToArray(), sv.LineTensionPercent / 200f);
                            else g.DrawLines(pen, points.Select(x => x.pt).ToArray());
                        }
                    var pv = s.View as PointSeriesView;
                    bool markers = pv != null && (!(pv is LineSeriesView l2) || l2.MarkerVisibility == DefaultBoolean.True || !(pv is LineSeriesView));
                    foreach (var (p, pt) in points)
                    {
                        int size = pv?.PointMarkerOptions.Size ?? 6;
                        var r = new RectangleF(pt.X - size / 2f, pt.Y - size / 2f, size, size);
                        hits.Add((RectangleF.Inflate(r, 3, 3), s, p));
                        if (!markers) continue;
                        var po = new SeriesDrawOptions { Color = p.Color.IsEmpty ? (pv.PointMarkerOptions.Color.IsEmpty ? opts.Color : pv.PointMarkerOptions.Color) : p.Color };
                        CustomDrawSeriesPoint?.Invoke(this, new CustomDrawSeriesPointEventArgs(s, p, po, null));
                        using (var b = new SolidBrush(po.Color))
                        {
                            // Only Circle and Diamond markers get their own shape here; every
                            // other kind is filled as a square, while DevExpress draws each kind's
                            // own shape.
                            if (pv.PointMarkerOptions.Kind == MarkerKind.Circle) g.FillEllipse(b, r);
                            else if (pv.PointMarkerOptions.Kind == MarkerKind.Diamond) g.FillPolygon(b, new[] { new PointF(pt.X, r.Top), new PointF(r.Right, pt.Y), new PointF(pt.X, r.Bottom), new PointF(r.Left, pt.Y) });
                            else g.FillRectangle(b, r);
                        }
                    }
                }
                if (s.LabelsVisibility == DefaultBoolean.True)
                    foreach (var (r, hs, p) in hits.Where(h => h.s == s).ToList())
                    {
                        var v = p.Values.LastOrDefault();
                        var text = s.Label.PointOptions.ValueNumericOptions.Text(v);
                        if (!string.IsNullOrEmpty(s.Label.TextPattern)) text = s.Label.TextPattern.Replace("{V}", text).Replace("{A}", Convert.ToString(p.Argument)).Replace("{S}", s.Name);
                        using (var b = new SolidBrush(s.Label.TextColor)) g.DrawString(text, s.Label.Font, b, r.X + r.Width / 2 - g.MeasureString(text, s.Label.Font).Width / 2, r.Y - s.Label.Font.Height - 2);
                    }
            }
            foreach (var (axis, isArg) in new[] { ((Axis)xy.AxisX, true), ((Axis)xy.AxisY, false) })
                foreach (var cl in axis.ConstantLines.Where(c => c.Visible))
                {
                    double v = Num(cl.AxisValue, 0);
                    PointF a = isArg ? map(v, ymin) : map(xmin, v), b2 = isArg ? map(v, ymax) : map(xmax, v);
                    using (var pen = new Pen(cl.Color, cl.LineStyle.Thickness) { DashStyle = (System.Drawing.Drawing2D.DashStyle)Math.Max(0, (int)cl.LineStyle.DashStyle - 1) }) g.DrawLine(pen, a, b2);
                    if (cl.Title.Visible && !string.IsNullOrEmpty(cl.Title.Text ?? cl.Name))
                        using (var br = new SolidBrush(cl.Color)) g.DrawString(string.IsNullOrEmpty(cl.Title.Text) ? cl.Name : cl.Title.Text, cl.Title.Font, br, cl.Title.Alignment == ConstantLineTitleAlignment.Far ? b2 : a);
                }
            g.Clip = clip;
        }
        Color SeriesColor(Series s, int index) => s.View.Color.IsEmpty ? PaletteColor(index) : s.View.Color;
        static double Range(Axis axis, bool min, double auto)
        {
            var r = axis.VisualRange.Auto ? axis.WholeRange : axis.VisualRange;
            if (r.Auto) return auto;
            var v = min ? r.MinValueInternal : r.MaxValueInternal;
            return double.IsNaN(v) ? auto : v;
        }
        void DrawAxis(Graphics g, Axis axis, Rectangle plot, double min, double max, bool isArgument, bool rotated, List<object> qualitative)
        {
            if (!axis.Visible || axis.Visibility == DefaultBoolean.False) return;
            bool horizontal = isArgument != rotated;
            using (var pen = new Pen(axis.Color, axis.Thickness))
            {
                if (horizontal) g.DrawLine(pen, plot.Left, plot.Bottom, plot.Right, plot.Bottom);
                else g.DrawLine(pen, plot.Left, plot.Top, plot.Left, plot.Bottom);
            }
            var labels = new List<(double v, string text)>();
            if (axis.CustomLabels.Count > 0) labels.AddRange(axis.CustomLabels.Where(l => l.Visible).Select(l => (Num(l.AxisValue, 0), l.Name)));
            else if (qualitative != null && qualitative.Count > 0) labels.AddRange(qualitative.Select((q, i) => ((double)i, q.ToString())));
            else
            {
                double step = axis.NumericScaleOptions.AutoGrid || axis.NumericScaleOptions.GridSpacing <= 0 ? NiceStep((max - min) / 6) : axis.NumericScaleOptions.GridSpacing;
                for (double v = Math.Ceiling(min / step) * step; v <= max + step * 1e-9; v += step) labels.Add((v, axis.Label.NumericOptions.Text(v)));
            }
            if (!axis.Label.Visible) labels.Clear();
            foreach (var (v, labelText) in labels)
            {
                if (v < min - 1e-9 || v > max + 1e-9) continue;
                var item = new AxisLabelItem { Text = labelText, AxisValue = v, TextColor = axis.Label.TextColor, Axis = axis };
                CustomDrawAxisLabel?.Invoke(this, new CustomDrawAxisLabelEventArgs(item));
                float f = (float)((v - min) / (max - min));
                using (var b = new SolidBrush(item.TextColor))
                {
                    if (horizontal)
                    {
                        float x = plot.Left + f * plot.Width;
                        if (axis.GridLines.Visible) using (var gp = new Pen(axis.GridLines.Color, axis.GridLines.LineStyle.Thickness)) g.DrawLine(gp, x, plot.Top, x, plot.Bottom);
                        var sz = g.MeasureString(item.Text ?? "", axis.Label.Font);
                        g.DrawString(item.Text ?? "", axis.Label.Font, b, x - sz.Width / 2, plot.Bottom + 3);
                    }
                    else
                    {
                        float y = plot.Bottom - f * plot.Height;
                        if (axis.GridLines.Visible) using (var gp = new Pen(axis.GridLines.Color, axis.GridLines.LineStyle.Thickness)) g.DrawLine(gp, plot.Left, y, plot.Right, y);
                        var sz = g.MeasureString(item.Text ?? "", axis.Label.Font);
                        g.DrawString(item.Text ?? "", axis.Label.Font, b, plot.Left - sz.Width - 3, y - sz.Height / 2);
                    }
                }
            }
            if (axis.Title.Visible && axis.Title.Visibility != DefaultBoolean.False && !string.IsNullOrEmpty(axis.Title.Text))
                using (var b = new SolidBrush(axis.Title.TextColor))
                {
                    if (horizontal) g.DrawString(axis.Title.Text, axis.Title.Font, b, new RectangleF(plot.Left, plot.Bottom + 14, plot.Width, 16), new StringFormat { Alignment = StringAlignment.Center });
                    else g.DrawString(axis.Title.Text, axis.Title.Font, b, plot.Left - 48, plot.Top - 4);
                }
        }
        static double NiceStep(double raw)
        {
            if (raw <= 0 || double.IsNaN(raw)) return 1;
            double mag = Math.Pow(10, Math.Floor(Math.Log10(raw)));
            double n = raw / mag;
            return (n < 1.5 ? 1 : n < 3 ? 2 : n < 7 ? 5 : 10) * mag;
        }
    }
}

namespace DevExpress.XtraCharts.Native { public static class ChartNativeHelper { } }
namespace DevExpress.XtraCharts.Designer { public class ChartDesigner { public ChartDesigner(XtraCharts.ChartControl chart) { } public DialogResult ShowDialog() => DialogResult.Cancel; } }
namespace DevExpress.Charts.Native { public static class ChartsNativeHelper { } public interface ISeries { string Name { get; } } }
