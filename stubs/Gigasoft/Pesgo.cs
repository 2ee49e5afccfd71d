// Stand-in for the Gigasoft ProEssentials chart controls (Pesgo scientific graph, Pepso polar, Pe3do 3-D,
// Pego graph) and their Api functions: a plain WinForms control that keeps the data and settings it is given
// and draws its subsets as simple lines; only the members the callers use.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using Gigasoft.ProEssentials.Enums;

namespace Gigasoft.ProEssentials
{
    /// <summary>A growable array read and written as (index) or, for data, (subset, point) = subset * Points + point.</summary>
    public class PeArray<T>
    {
        private readonly List<T> items = new List<T>();
        private readonly Func<int> stride;
        internal PeArray(Func<int> stride = null) { this.stride = stride ?? (() => 0); }

        public T this[int index]
        {
            get { return index >= 0 && index < items.Count ? items[index] : default(T); }
            set
            {
                if (index < 0) { items.Clear(); return; }
                while (items.Count <= index) items.Add(default(T));
                items[index] = value;
            }
        }

        // A negative point empties the array (callers set X(0, -1) = 0 to start a graph afresh).
        public T this[int subset, int point]
        {
            get { return this[subset * stride() + point]; }
            set { if (point < 0) items.Clear(); else this[subset * stride() + point] = value; }
        }

        public int Count { get { return items.Count; } }
        public void Clear() { items.Clear(); }
    }

    /// <summary>Color(row, column) of a table annotation.</summary>
    public class PeTableColors
    {
        private readonly Dictionary<long, Color> colors = new Dictionary<long, Color>();
        public Color this[int a, int b]
        {
            get { Color c; return colors.TryGetValue(((long)a << 32) | (uint)b, out c) ? c : Color.Empty; }
            set { colors[((long)a << 32) | (uint)b] = value; }
        }
    }

    public class PeData
    {
        private int subsets = 1, points = 1;
        public PeData()
        {
            X = new PeArray<float>(() => points); Y = new PeArray<float>(() => points);
            Z = new PeArray<float>(() => points); Xii = new PeArray<double>(() => points);
        }
        public int Subsets { get { return subsets; } set { subsets = value; } }
        public int Points { get { return points; } set { points = value; } }
        public PeArray<float> X { get; private set; }
        public PeArray<float> Y { get; private set; }
        public PeArray<float> Z { get; private set; }
        public PeArray<double> Xii { get; private set; }
        public bool UsingXDataii { get; set; }
        public double NullDataValue { get; set; }
        public double NullDataValueX { get; set; }
        public PeArray<int> RandomSubsetsToGraph { get; } = new PeArray<int>();
        public PeArray<int> SubsetsToShow { get; } = new PeArray<int>();
        public bool SubsetByPoint { get; set; }
        public bool AutoScaleData { get; set; }
        public bool DateTimeMode { get; set; }
        public int ScaleForXData { get; set; }
        public int ScaleForYData { get; set; }
    }

    public class PeString
    {
        public string MainTitle { get; set; } = "";
        public string SubTitle { get; set; } = "";
        public string XAxisLabel { get; set; } = "";
        public string YAxisLabel { get; set; } = "";
        public string ZAxisLabel { get; set; } = "";
        public string RYAxisLabel { get; set; } = "";
        public PeArray<string> SubsetLabels { get; } = new PeArray<string>();
        public PeArray<string> PointLabels { get; } = new PeArray<string>();
        public PeArray<string> MultiBottomTitles { get; } = new PeArray<string>();
    }

    public class PeGridConfigure
    {
        public ManualScaleControl ManualScaleControlX { get; set; }
        public ManualScaleControl ManualScaleControlY { get; set; }
        public ManualScaleControl ManualScaleControlRY { get; set; }
        public double ManualMinX { get; set; }
        public double ManualMaxX { get; set; }
        public double ManualMinY { get; set; }
        public double ManualMaxY { get; set; }
        public double ManualMinRY { get; set; }
        public double ManualMaxRY { get; set; }
        public ScaleControl XAxisScaleControl { get; set; }
        public ScaleControl YAxisScaleControl { get; set; }
        public int AutoMinMaxPadding { get; set; }
        public int AutoMinMaxPaddingX { get; set; }
    }

    public class PeGridOption
    {
        public MultiAxesSeparators MultiAxesSeparators { get; set; }
        public int MultiAxisSeparatorSize { get; set; }
        public MultiAxisStyle MultiAxisStyle { get; set; }
        public ShowAxis ShowYAxis { get; set; }
        public bool YAxisOnRight { get; set; }
    }

    public class PeGrid
    {
        public PeGridConfigure Configure { get; } = new PeGridConfigure();
        public PeGridOption Option { get; } = new PeGridOption();
        public int WorkingAxis { get; set; }
        public PeArray<int> MultiAxesSubsets { get; } = new PeArray<int>();
        public PeArray<float> MultiAxesProportions { get; } = new PeArray<float>();
        public GridLineControl LineControl { get; set; }
    }

    public class PePlotOption
    {
        public CurveGranularity CurveGranularity { get; set; }
        public bool NullDataGaps { get; set; }
        public bool SortPlotMethods { get; set; }
        public BestFitDegree BestFitDegree { get; set; }
        public bool HiddenLinesInArea { get; set; }
    }

    public class PePlotAllow { public bool PointsPlusLine { get; set; } }

    public class PePlot
    {
        public SGraphPlottingMethod Method { get; set; }
        public SGraphPlottingMethodII MethodII { get; set; }
        public PeArray<SGraphPlottingMethods> Methods { get; } = new PeArray<SGraphPlottingMethods>();
        public PeArray<Color> SubsetColors { get; } = new PeArray<Color>();
        public PeArray<LineType> SubsetLineTypes { get; } = new PeArray<LineType>();
        public PeArray<Color> PointColors { get; } = new PeArray<Color>();
        public PointSize PointSize { get; set; }
        public DataShadows DataShadows { get; set; }
        public PolyMode PolyMode { get; set; }
        public int ViewingHeight { get; set; }
        public int DegreeOfRotation { get; set; }
        public int RYAxisComparisonSubsets { get; set; }
        public PePlotOption Option { get; } = new PePlotOption();
        public PePlotAllow Allow { get; } = new PePlotAllow();
    }

    public class PeLegend
    {
        public PeArray<int> SubsetsToLegend { get; } = new PeArray<int>();
        public PeArray<int> AnnotationType { get; } = new PeArray<int>();
        public PeArray<string> AnnotationText { get; } = new PeArray<string>();
        public PeArray<Color> AnnotationColor { get; } = new PeArray<Color>();
        public PeArray<LineType> SubsetLineTypes { get; } = new PeArray<LineType>();
        public LegendLocation Location { get; set; }
        public bool Show { get; set; } = true;
        public bool SimpleLine { get; set; }
        public bool SimplePoint { get; set; }
        public LegendStyle Style { get; set; }
    }

    public class PeColor
    {
        public PeArray<Color> SubsetColors { get; } = new PeArray<Color>();
        public Color Desk { get; set; } = Color.White;
        public Color Text { get; set; } = Color.Black;
        public QuickStyle QuickStyle { get; set; }
        public bool BitmapGradientMode { get; set; }
    }

    public class PeConfigure
    {
        public bool PrepareImages { get; set; }
        public bool CacheBmp { get; set; }
        public bool AntiAliasText { get; set; }
        public bool AntiAliasGraphics { get; set; }
        public RenderEngine RenderEngine { get; set; }
    }

    public class PeUserInterface
    {
        public class AllowSettings
        {
            public AllowZooming Zooming { get; set; }
            public bool Customization { get; set; }
            public ZoomStyle ZoomStyle { get; set; }
            public AllowUserInterface UserInterface { get; set; }
            public bool MultiAxesSizing { get; set; }
            public bool FocalRect { get; set; }
        }
        public class CursorSettings { public bool PromptTracking { get; set; } public CursorPromptStyle PromptStyle { get; set; } }
        public class HotSpotSettings { public bool Subset { get; set; } public bool Data { get; set; } }
        public class MenuSettings { public bool AnnotationControl { get; set; } }
        public class DialogSettings { public bool Style { get; set; } }
        public class ScrollbarSettings { public bool ScrollingHorzZoom { get; set; } }
        public AllowSettings Allow { get; } = new AllowSettings();
        public CursorSettings Cursor { get; } = new CursorSettings();
        public HotSpotSettings HotSpot { get; } = new HotSpotSettings();
        public MenuSettings Menu { get; } = new MenuSettings();
        public DialogSettings Dialog { get; } = new DialogSettings();
        public ScrollbarSettings Scrollbar { get; } = new ScrollbarSettings();
    }

    public class PeAnnotation
    {
        public class GraphSettings { public bool Show { get; set; } public int TextSize { get; set; } }
        public class LineSettings { public int TextSize { get; set; } }
        public class TableSettings { public PeTableColors Color { get; } = new PeTableColors(); }
        public bool Show { get; set; }
        public GraphSettings Graph { get; } = new GraphSettings();
        public LineSettings Line { get; } = new LineSettings();
        public TableSettings Table { get; } = new TableSettings();
    }

    public class PeFont
    {
        public FontSize FontSize { get; set; }
        public float SizeLegendCntl { get; set; } = 1f;
    }

    public class PeSpecial
    {
        public int HObject { get; internal set; }
        public bool AutoImageReset { get; set; } = true;
        public bool CustomParms { get; set; }
        public int DpiX { get; set; }
        public int DpiY { get; set; }
    }

    public class PeImage
    {
        private readonly PEBase owner;
        internal PeImage(PEBase owner) { this.owner = owner; }
        /// <summary>The graph drawn at width x height (hundredths of a millimetre), as a PNG stream.</summary>
        public MemoryStream EmfToStream(int width, int height, EmfType type, EmfDC dc, bool dummy)
        {
            var ms = new MemoryStream();
            using (var bmp = new Bitmap(Math.Max(1, PEBase.ToPixels(width)), Math.Max(1, PEBase.ToPixels(height))))
            {
                using (var g = Graphics.FromImage(bmp)) owner.Render(g, new Rectangle(0, 0, bmp.Width, bmp.Height));
                bmp.Save(ms, System.Drawing.Imaging.ImageFormat.Png);
            }
            ms.Position = 0;
            return ms;
        }
    }

    public class PeFunction
    {
        private readonly PEBase owner;
        internal PeFunction(PEBase owner) { this.owner = owner; Image = new PeImage(owner); }
        public PeImage Image { get; private set; }
        public void Reinitialize() { }
        public void ResetImage(int width, int height) { owner.Invalidate(); }
        public void ReinitializeResetImage() { owner.Invalidate(); }
        public void PartialReinitializeResetImage() { owner.Invalidate(); }
        public void UndoZoom() { owner.Invalidate(); }
        /// <summary>
        /// Empty here, so no extra x axis appears, unlike the library, which adds one.
        /// </summary>
        public void SetExtraAxisX(int axis, double minimum, string label, int a, int b, string format, int c, int d, bool e, bool f, Color color) { }
        /// <summary>
        /// LastHotSpot is never assigned, so this gives Type None and Data2 0 whatever the user
        /// clicked, while the library reports the hot spot under the mouse.
        /// </summary>
        public Structs.HotSpotData GetHotSpotData() { return owner.LastHotSpot; }
    }

    public class PEBase : Control
    {
        private static readonly Dictionary<int, PEBase> Objects = new Dictionary<int, PEBase>();
        private static int nextHObject = 1;

        public delegate void DataHotSpotEventHandler(object sender, EventArg.DataHotSpotEventArgs e);
        /// <summary>
        /// Zoom and data hot-spot events are never raised here, as the control neither zooms nor
        /// hit-tests, whereas the library raises them on mouse actions.
        /// </summary>
        public event EventHandler PeZoomIn;
        public event EventHandler PeZoomOut;
        public event DataHotSpotEventHandler PeDataHotSpot;

        public PEBase()
        {
            PeFunction = new PeFunction(this);
            lock (Objects) { PeSpecial.HObject = nextHObject++; Objects[PeSpecial.HObject] = this; }
            DoubleBuffered = true;
        }
        protected PEBase(PePlot plot) : this() { PePlot = plot; }

        internal static PEBase FromHObject(int hObject) { lock (Objects) return Objects[hObject]; }
        internal static int ToPixels(int hundredthsMm) { return (int)Math.Round(hundredthsMm / 2540.0 * 96.0); }
        internal Structs.HotSpotData LastHotSpot;

        public PeData PeData { get; } = new PeData();
        public PeString PeString { get; } = new PeString();
        public PeGrid PeGrid { get; } = new PeGrid();
        public PePlot PePlot { get; } = new PePlot();
        public PeLegend PeLegend { get; } = new PeLegend();
        public PeColor PeColor { get; } = new PeColor();
        public PeConfigure PeConfigure { get; } = new PeConfigure();
        public PeUserInterface PeUserInterface { get; } = new PeUserInterface();
        public PeAnnotation PeAnnotation { get; } = new PeAnnotation();
        public PeFont PeFont { get; } = new PeFont();
        public PeSpecial PeSpecial { get; } = new PeSpecial();
        public PeFunction PeFunction { get; private set; }

        // The older action interface, sized PEnarg1 x PEnarg2 (hundredths of a millimetre): PEactions = 12 copies the
        // graph's picture to the clipboard, 13 writes it as the metafile PEstrarg1.
        public int PEnarg1 { get; set; }
        public int PEnarg2 { get; set; }
        public string PEstrarg1 { get; set; } = "";
        public int PEactions
        {
            get { return 0; }
            set
            {
                if (value == 12) Clipboard.SetImage(new Bitmap(PeFunction.Image.EmfToStream(PEnarg1, PEnarg2, 0, 0, true)));
                if (value == 13) Wmf.Write(this, PEstrarg1, PEnarg1, PEnarg2);
            }
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            Render(e.Graphics, ClientRectangle);
        }

        /// <summary>The subsets' (x, y) points, the null data values left out.</summary>
        internal List<List<PointF>> Series()
        {
            var list = new List<List<PointF>>();
            for (int s = 0; s < PeData.Subsets; s++)
            {
                var pts = new List<PointF>();
                for (int p = 0; p < PeData.Points; p++)
                {
                    float x = PeData.UsingXDataii ? (float)PeData.Xii[s, p] : PeData.X[s, p], y = PeData.Y[s, p];
                    // Null points are dropped, so lines join across them whatever
                    // PePlot.Option.NullDataGaps says, while the library can leave gaps there.
                    if (y == (float)PeData.NullDataValue || x == (float)PeData.NullDataValueX) continue;
                    pts.Add(new PointF(x, y));
                }
                list.Add(pts);
            }
            return list;
        }

        internal RectangleF Extent(List<List<PointF>> series)
        {
            float x0 = float.MaxValue, x1 = float.MinValue, y0 = float.MaxValue, y1 = float.MinValue;
            foreach (var s in series) foreach (var p in s)
                { x0 = Math.Min(x0, p.X); x1 = Math.Max(x1, p.X); y0 = Math.Min(y0, p.Y); y1 = Math.Max(y1, p.Y); }
            var c = PeGrid.Configure;
            // Any setting but None applies both ManualMin and ManualMax, whereas the library's Min
            // or Max fixes only that end; log scaling and AutoMinMaxPadding are not applied here.
            if (c.ManualScaleControlX != ManualScaleControl.None) { x0 = (float)c.ManualMinX; x1 = (float)c.ManualMaxX; }
            if (c.ManualScaleControlY != ManualScaleControl.None) { y0 = (float)c.ManualMinY; y1 = (float)c.ManualMaxY; }
            if (x0 > x1) { x0 = 0; x1 = 1; }
            if (y0 > y1) { y0 = 0; y1 = 1; }
            if (x1 == x0) x1 = x0 + 1;
            if (y1 == y0) y1 = y0 + 1;
            return RectangleF.FromLTRB(x0, y0, x1, y1);
        }

        internal Color SubsetColor(int s)
        {
            Color c = PePlot.SubsetColors[s];
            if (c.IsEmpty) c = PeColor.SubsetColors[s];
            return c.IsEmpty ? Color.Blue : c;
        }

        /// <summary>
        /// Draws only the title, a frame, and each subset of two or more points as a polyline. The
        /// library also draws plotting methods, legend, axis labels, grid lines, annotations,
        /// SubsetsToShow and the right y axis, all ignored here.
        /// </summary>
        internal void Render(Graphics g, Rectangle r)
        {
            g.Clear(PeColor.Desk);
            using (var brush = new SolidBrush(PeColor.Text))
                g.DrawString(PeString.MainTitle ?? "", Font, brush, r.Left + 4, r.Top + 2);
            var plot = Rectangle.FromLTRB(r.Left + 40, r.Top + 24, r.Right - 10, r.Bottom - 24);
            if (plot.Width <= 0 || plot.Height <= 0) return;
            g.DrawRectangle(Pens.Gray, plot);
            var series = Series();
            var ext = Extent(series);
            for (int s = 0; s < series.Count; s++)
            {
                if (series[s].Count < 2) continue;
                var pts = series[s].ConvertAll(p => new PointF(
                    plot.Left + (p.X - ext.Left) / ext.Width * plot.Width,
                    plot.Bottom - (p.Y - ext.Top) / ext.Height * plot.Height)).ToArray();
                using (var pen = new Pen(SubsetColor(s))) g.DrawLines(pen, pts);
            }
        }

        protected override void Dispose(bool disposing)
        {
            lock (Objects) Objects.Remove(PeSpecial.HObject);
            base.Dispose(disposing);
        }
    }

    public class Pesgo : PEBase { }
    /// <summary>
    /// Polar charts are drawn as flat x/y lines like Pesgo, not as the library's polar plot.
    /// </summary>
    public class Pepso : PEBase { }
    /// <summary>
    /// 3-D charts are drawn as flat lines of X and Y, with Z ignored, unlike the library's 3-D
    /// view.
    /// </summary>
    public class Pe3do : PEBase { }
    public class Pego : PEBase
    {
        public Pego() : base(new PegoPlot()) { }
        public new PegoPlot PePlot => (PegoPlot)base.PePlot;
    }
    public class PegoPlot : PePlot { public new GraphPlottingMethod Method { get; set; } }

    /// <summary>The library's flat property calls on a chart's HObject.</summary>
    public static class Api
    {
        public const int PEP_faXDATA = 2135, PEP_faYDATA = 2140, PEP_faXDATAII = 3013;

        private static void Set<T>(PeArray<T> target, int start, int count, Array data, T filler)
        {
            for (int i = 0; i < count; i++)
                target[start + i] = data != null && i < data.Length ? (T)Convert.ChangeType(data.GetValue(i), typeof(T)) : filler;
        }

        /// <summary>Writes count values of the property's flat array from start: from data, or the filler where data is 0.</summary>
        public static int PEvsetEx(int hObject, int property, int start, int count, Array data, ref float filler)
        {
            var d = PEBase.FromHObject(hObject).PeData;
            switch (property)
            {
                case PEP_faXDATA: Set(d.X, start, count, data, filler); break;
                case PEP_faYDATA: Set(d.Y, start, count, data, filler); break;
                case PEP_faXDATAII: Set(d.Xii, start, count, data, (double)filler); break;
                default: return 0;
            }
            return 1;
        }

        public static int PEvsetEx(int hObject, int property, int start, int count, int data, ref float filler)
        {
            return PEvsetEx(hObject, property, start, count, (Array)null, ref filler);
        }

        public static int PEvsetEx(int hObject, int property, int start, int count, Array data)
        {
            float filler = 0;
            return PEvsetEx(hObject, property, start, count, data, ref filler);
        }

        public const int PEP_faAPPENDYDATA = 3276, PEP_faAPPENDXDATAII = 3659;

        private static void Append<T>(PeArray<T> target, int subsets, int points, Array data, int count)
        {
            for (int s = 0; s < subsets; s++)
            {
                for (int p = 0; p + count < points; p++) target[s, p] = target[s, p + count];
                for (int k = 0; k < count; k++)
                    target[s, points - count + k] = (T)Convert.ChangeType(data.GetValue(s * count + k), typeof(T));
            }
        }

        /// <summary>Appends count points to every subset (data holds count values per subset, subset by subset):
        /// the older points move count places left and the new ones fill the last places.</summary>
        public static int PEvsetW(int hObject, int property, Array data, int count)
        {
            var d = PEBase.FromHObject(hObject).PeData;
            switch (property)
            {
                case PEP_faAPPENDYDATA: Append(d.Y, d.Subsets, d.Points, data, count); break;
                case PEP_faAPPENDXDATAII: Append(d.Xii, d.Subsets, d.Points, data, count); break;
                default: return 0;
            }
            return 1;
        }

        /// <summary>Copies the property's flat array into data.</summary>
        public static int PEvgetW(int hObject, int property, Array data)
        {
            var d = PEBase.FromHObject(hObject).PeData;
            for (int i = 0; i < data.Length; i++)
            {
                object v;
                switch (property)
                {
                    case PEP_faXDATA: v = d.X[i]; break;
                    case PEP_faYDATA: v = d.Y[i]; break;
                    case PEP_faXDATAII: v = d.Xii[i]; break;
                    default: return 0;
                }
                data.SetValue(Convert.ChangeType(v, data.GetType().GetElementType()), i);
            }
            return 1;
        }

        public static int PEreconstruct3dpolygons(int hObject)
        {
            PEBase.FromHObject(hObject).Invalidate();
            return 1;
        }
    }
}
