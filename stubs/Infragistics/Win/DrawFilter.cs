// Stand-in for Infragistics' draw-filter types: an element being drawn, the phases of its drawing,
// and the filter interface through which a control lets code take over a phase.
using System.Drawing;
using System.Windows.Forms;

namespace Infragistics.Win
{
    [System.Flags]
    public enum DrawPhase
    {
        None = 0,
        BeforeDrawElement = 1,
        AfterDrawElement = 2,
        BeforeDrawBackColor = 4,
        AfterDrawBackColor = 8,
        BeforeDrawBorders = 16,
        AfterDrawBorders = 32,
        BeforeDrawForeground = 64,
        AfterDrawForeground = 128,
        BeforeDrawFocus = 256,
        AfterDrawFocus = 512,
    }

    public enum UIElementBorderStyle { Default, None, Solid, Dashed, Dotted, Inset, Raised, InsetSoft, RaisedSoft, Etched, Rounded1, Rounded4 }

    /// <summary>A rectangle of a control being drawn.</summary>
    public class UIElement
    {
        public UIElement() { }
        public UIElement(Rectangle rect) { Rect = rect; }
        public Rectangle Rect { get; set; }
    }

    /// <summary>What a filter gets while an element is drawn: the element and the surface.</summary>
    public struct UIElementDrawParams
    {
        public UIElementDrawParams(UIElement element, Graphics graphics, Color borderColor)
        {
            Element = element;
            Graphics = graphics;
            BorderColor = borderColor;
        }

        public UIElement Element { get; }
        public Graphics Graphics { get; }
        public Color BorderColor { get; }

        /// <summary>Draws the border of <paramref name="rect"/> on the given sides.</summary>
        public void DrawBorders(UIElementBorderStyle borderStyle, Border3DSide sides, Rectangle rect)
        {
            if (Graphics == null || borderStyle == UIElementBorderStyle.None) return;
            using (var pen = new Pen(BorderColor.IsEmpty ? SystemColors.ControlDark : BorderColor))
            {
                if (borderStyle == UIElementBorderStyle.Dashed) pen.DashStyle = System.Drawing.Drawing2D.DashStyle.Dash;
                if (borderStyle == UIElementBorderStyle.Dotted) pen.DashStyle = System.Drawing.Drawing2D.DashStyle.Dot;
                int right = rect.Right - 1, bottom = rect.Bottom - 1;
                if ((sides & Border3DSide.Left) != 0) Graphics.DrawLine(pen, rect.Left, rect.Top, rect.Left, bottom);
                if ((sides & Border3DSide.Top) != 0) Graphics.DrawLine(pen, rect.Left, rect.Top, right, rect.Top);
                if ((sides & Border3DSide.Right) != 0) Graphics.DrawLine(pen, right, rect.Top, right, bottom);
                if ((sides & Border3DSide.Bottom) != 0) Graphics.DrawLine(pen, rect.Left, bottom, right, bottom);
            }
        }
    }

    /// <summary>Lets code take over phases of an element's drawing.</summary>
    public interface IUIElementDrawFilter
    {
        DrawPhase GetPhasesToFilter(ref UIElementDrawParams drawParams);
        bool DrawElement(DrawPhase drawPhase, ref UIElementDrawParams drawParams);
    }
}

namespace Infragistics.Win.UltraWinGrid
{
    /// <summary>The element of one grid cell.</summary>
    public class CellUIElement : UIElement
    {
        public CellUIElement(Rectangle rect) : base(rect) { }
    }
}
