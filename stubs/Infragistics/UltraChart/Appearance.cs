// Stand-in for Infragistics.UltraChart's appearance settings and styles: plain values the chart
// stand-in (Infragistics.Win.UltraWinChart.UltraChart) reads when it draws.
using System.Collections.Generic;
using System.Drawing;

namespace Infragistics.UltraChart.Shared.Styles
{
    /// <summary>
    /// These enums hold only some of the library's members. The real TextOrientation also has
    /// VerticalRightFacing, and the real LineDrawStyle also has dash-dot styles.
    /// </summary>
    public enum TextOrientation { Horizontal, VerticalLeftFacing, Custom }
    public enum AxisTickStyle { Smart }
    public enum AxisItemLabelFormat { None, Custom }
    public enum AxisSeriesLabelFormat { None, Custom }
    public enum TooltipStyle { None, Custom }
    public enum LineDrawStyle { Solid, Dash, Dot }
    public enum PaintElementType { None, SolidFill }
    public enum ColorModels { CustomLinear }
}

namespace Infragistics.UltraChart.Resources.Appearance
{
    using Infragistics.UltraChart.Shared.Styles;

    public class GridlinesAppearance
    {
        public bool Visible { get; set; }
        public Color Color { get; set; } = Color.Gainsboro;
        public byte AlphaLevel { get; set; } = 255;
        public LineDrawStyle DrawStyle { get; set; }
    }

    public class AxisSeriesLabelAppearance
    {
        public AxisSeriesLabelFormat Format { get; set; }
        public string FormatString { get; set; }
        public TextOrientation Orientation { get; set; }
        public StringAlignment HorizontalAlign { get; set; }
        public StringAlignment VerticalAlign { get; set; }
    }

    /// <summary>Labels of an axis; ItemFormatString holds tokens such as &lt;DATA_VALUE:c&gt; or &lt;SERIES_LABEL:MMM&gt;.</summary>
    public class AxisLabelAppearance
    {
        public AxisSeriesLabelAppearance SeriesLabels { get; } = new AxisSeriesLabelAppearance();
        public bool Visible { get; set; } = true;
        public string ItemFormatString { get; set; }
        public AxisItemLabelFormat ItemFormat { get; set; }
        public TextOrientation Orientation { get; set; }
        public int OrientationAngle { get; set; }
        public bool Flip { get; set; }
        public StringAlignment HorizontalAlign { get; set; }
        public StringAlignment VerticalAlign { get; set; }
    }

    public class AxisItem
    {
        public AxisLabelAppearance Labels { get; } = new AxisLabelAppearance();
        public GridlinesAppearance MajorGridLines { get; } = new GridlinesAppearance();
        public GridlinesAppearance MinorGridLines { get; } = new GridlinesAppearance();
        public bool Visible { get; set; } = true;
        public Color LineColor { get; set; } = Color.Black;
        public int Extent { get; set; }
        /// <summary>
        /// The chart stub never reads TickmarkInterval or TickmarkStyle and picks about five ticks
        /// itself, while the library uses them to set the tick spacing.
        /// </summary>
        public double TickmarkInterval { get; set; }
        public AxisTickStyle TickmarkStyle { get; set; }
    }

    public class PaintElement
    {
        public PaintElementType ElementType { get; set; }
        public Color Fill { get; set; }
    }

    public class AxisAppearance
    {
        public AxisItem X { get; } = new AxisItem();
        public AxisItem Y { get; } = new AxisItem();
        public AxisItem Z { get; } = new AxisItem();
        public AxisItem X2 { get; } = new AxisItem();
        public AxisItem Y2 { get; } = new AxisItem();
        public AxisItem Z2 { get; } = new AxisItem();
        public Color BackColor { get; set; }
        public PaintElement PE { get; set; } = new PaintElement();
    }

    public class TitleAppearance
    {
        public string Text { get; set; }
        public bool Visible { get; set; } = true;
        public int Extent { get; set; }
        public Font Font { get; set; }
        public Color FontColor { get; set; }
        public System.Drawing.Printing.Margins Margins { get; } = new System.Drawing.Printing.Margins(0, 0, 0, 0);
    }

    public class TooltipsAppearance
    {
        public string FormatString { get; set; } = "<DATA_VALUE>";
        public TooltipStyle Format { get; set; }
        public Font Font { get; set; }
        public Color HighlightFillColor { get; set; }
        public Color HighlightOutlineColor { get; set; }
    }

    public class LineStyle
    {
        public LineDrawStyle DrawStyle { get; set; }
    }

    public class EmptyAppearance
    {
        public LineStyle LineStyle { get; } = new LineStyle();
    }

    public class DataAppearance
    {
        public bool ZeroAligned { get; set; }
        public EmptyAppearance EmptyStyle { get; } = new EmptyAppearance();
    }

    /// <summary>Series colours run from ColorBegin to ColorEnd; AlphaLevel makes them see-through.</summary>
    public class ColorAppearance
    {
        public ColorModels ModelStyle { get; set; }
        public Color ColorBegin { get; set; } = Color.SteelBlue;
        public Color ColorEnd { get; set; } = Color.LightSteelBlue;
        public byte AlphaLevel { get; set; } = 255;
    }

    public class BorderAppearance
    {
        public Color Color { get; set; } = Color.Gray;
        public int Thickness { get; set; } = 1;
        public int CornerRadius { get; set; }
    }

    /// <summary>
    /// GradientEffect has an empty body here, so it carries no style or colours as the library's
    /// effect does, and the chart stub never applies any effect.
    /// </summary>
    public class GradientEffect { }

    public class EffectsCollection
    {
        private readonly List<object> list = new List<object>();
        public int Count => list.Count;
        public void Add(object effect) => list.Add(effect);
    }

    public class EffectsAppearance
    {
        public EffectsCollection Effects { get; } = new EffectsCollection();
    }
}
