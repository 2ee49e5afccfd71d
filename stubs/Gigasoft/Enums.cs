// Stand-in for the Gigasoft ProEssentials chart library: the enumerations (Gigasoft.ProEssentials.Enums),
// structs and event arguments that the callers name. Values follow the numbers the callers cast from.
namespace Gigasoft.ProEssentials.Enums
{
    public enum ManualScaleControl { None = 0, Min = 1, Max = 2, MinMax = 3, MinAndMax = 3 }
    public enum ScaleControl { Normal = 0, Log = 1, AlwaysAutoScale = 2, Automatic = 3 }
    public enum AllowZooming { None = 0, Horizontal = 1, Vertical = 2, HorzAndVert = 3 }
    public enum ZoomStyle { FramedRect = 0, FilledRect = 1 }
    public enum DataShadows { None = 0, No = 0, Shadows = 1 }
    public enum SGraphPlottingMethod
    {
        Line = 0, Bar = 1, PointsPlusBestFitLine = 2, Points = 3, PointsOnly = 3, PointsPlusLine = 4, Area = 5,
        ThickLine = 6, Scatter = 7, BarPoint = 8, MultiBarWaterfall = 9, XrangVsMultiyrang = 10
    }
    public enum SGraphPlottingMethods { Line = 0 }
    public enum SGraphPlottingMethodII { None = 0, Line = 1, Lines = 1, Points = 2, Scatter = 2, PointsPlusLine = 3 }
    public enum PSGraphPlottingMethod { Line = 0, Point = 1 }
    public enum GraphPlottingMethod { Line = 0 }
    public enum ThreeDGraphPlottingMethod { Zero = 0, One = 1, Two = 2 }
    public enum CursorPromptStyle { None = 0, YValue = 2, XYValues = 3 }
    public enum PointSize { Medium = 0, Large = 1, Small = 2, Micro = 3 }
    public enum CurveGranularity { Low = 0, Medium = 1, High = 2, VeryHigh = 3, Every2nd = 4, Pixel2 = 5 }
    public enum LineType { ThinSolid = 0, Dash = 1 }
    public enum EmfType { EmfOnly = 0, EmfPlusOnly = 1, EmfPlusDual = 2, Metafileplus = 2, Disk = 3 }
    public enum EmfDC { Create = 0, Display = 1, AutoInches = 2, SameAsGraph = 3, HIENGLISH = 4 }
    public enum MultiAxesSeparators { Thin = 0, Thick = 1, ThinPlusGridLine = 2, None = 3 }
    public enum MultiAxisStyle { GroupAllAxes = 1 }
    public enum LegendLocation { Top = 0, Bottom = 1, Left = 2, Right = 3, None = 4, InsideLeftTop = 5 }
    public enum LegendStyle { OneLineInsideAxis = 2 }
    public enum LegendAnnotationType { LineAndText = 0 }
    public enum AnnotationType { None = 0, TextColor = 1 }
    public enum ShowAxis { All = 0 }
    public enum RenderEngine { GDI = 0, HiQualityAA = 1, Direct2D = 2 }
    public enum GridLineControl { Both = 0, YAxis = 1, XAxis = 2, None = 3 }
    public enum BestFitDegree { None = 0, Linear = 1 }
    public enum AllowUserInterface { YesKeyboard = 0, ZoomSubsetsOnly = 1 }
    public enum QuickStyle { PastelInset = 0, DarkNoBorder = 1 }
    public enum FontSize { Large = 0, Medium = 1, Small = 2 }
    public enum PolyMode { ThreeDBar = 0 }
    public enum HotSpotType { None = 0, TableAnnotation = 1, Data = 2, Subset = 3 }
}

namespace Gigasoft.ProEssentials.Structs
{
    /// <summary>A width/height (or x/y) pair.</summary>
    public struct Point { public int X; public int Y; }

    /// <summary>What GetHotSpotData reports about the last hot spot hit.</summary>
    public struct HotSpotData { public Enums.HotSpotType Type; public int Data2; }
}

namespace Gigasoft.ProEssentials.EventArg
{
    public class TableAnnotationEventArgs : System.EventArgs { }

    public class DataHotSpotEventArgs : System.EventArgs
    {
        public int SubsetIndex { get; set; }
        public int PointIndex { get; set; }
        public int ColumnIndex { get; set; }
        public bool DoubleClick { get; set; }
        public bool Control { get; set; }
        public bool Cancel { get; set; }
    }
}
