// Stand-in for Infragistics.Win.UltraWinChart.UltraChart: a column chart of its data source. Each row
// is a group on the X axis, labelled by the row's first non-numeric column; each numeric column is a
// series drawn as a bar. Titles, axis label formats (<DATA_VALUE:fmt>, <SERIES_LABEL:fmt>, <ITEM_LABEL>),
// grid lines, colours and tooltips come from the appearance settings.
using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using Infragistics.UltraChart.Resources.Appearance;
using Infragistics.UltraChart.Shared.Styles;

namespace Infragistics.Win.UltraWinChart
{
    /// <summary>
    /// Draws only a grouped column chart. The library's UltraChart has a ChartType property for
    /// many other kinds of chart, which this stub lacks.
    /// </summary>
    public class UltraChart : UltraControlBase
    {
        private readonly List<object> labels = new List<object>();
        private readonly List<double[]> values = new List<double[]>();
        private readonly List<RectangleF> barBounds = new List<RectangleF>();
        private readonly List<double> barValues = new List<double>();
        private readonly ToolTip toolTip = new ToolTip();
        private int hotBar = -1;

        public UltraChart()
        {
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.UserPaint
                | ControlStyles.ResizeRedraw | ControlStyles.SupportsTransparentBackColor, true);
        }

        /// <summary>
        /// Only the X and Y axes and their major grid lines are drawn. X2, Y2, Z, Z2 and minor grid
        /// lines are never read here, so setting them has no effect in this stub.
        /// </summary>
        public AxisAppearance Axis { get; } = new AxisAppearance();
        public TitleAppearance TitleTop { get; } = new TitleAppearance();
        /// <summary>
        /// TitleBottom is kept but never drawn, unlike the library, which shows a bottom title.
        /// Only TitleTop is painted.
        /// </summary>
        public TitleAppearance TitleBottom { get; } = new TitleAppearance();
        public TooltipsAppearance Tooltips { get; } = new TooltipsAppearance();
        public DataAppearance Data { get; } = new DataAppearance();
        public ColorAppearance ColorModel { get; } = new ColorAppearance();
        public BorderAppearance Border { get; } = new BorderAppearance();
        /// <summary>
        /// Effects are stored but never used in drawing, while the library applies effects such as
        /// gradients to chart elements.
        /// </summary>
        public EffectsAppearance Effects { get; } = new EffectsAppearance();
        public object DataSource { get; set; }

        /// <summary>Reads the data source: a DataTable or DataView, one group per row.</summary>
        public void DataBind()
        {
            labels.Clear();
            values.Clear();
            // Only a DataTable or DataView is read, and any other DataSource leaves the chart
            // empty. The library also binds to other sources such as arrays and lists.
            DataView view = DataSource as DataView ?? (DataSource as DataTable)?.DefaultView;
            if (view != null)
            {
                var numeric = new List<int>();
                int labelColumn = -1;
                DataColumnCollection columns = view.Table.Columns;
                for (int c = 0; c < columns.Count; c++)
                {
                    if (IsNumeric(columns[c].DataType)) numeric.Add(c);
                    else if (labelColumn < 0) labelColumn = c;
                }
                foreach (DataRowView row in view)
                {
                    labels.Add(labelColumn < 0 ? (object)(labels.Count + 1) : row[labelColumn]);
                    var v = new double[numeric.Count];
                    for (int i = 0; i < numeric.Count; i++) v[i] = row[numeric[i]] is DBNull ? 0 : Convert.ToDouble(row[numeric[i]]);
                    values.Add(v);
                }
            }
            Invalidate();
        }

        private static bool IsNumeric(Type t) =>
            t == typeof(int) || t == typeof(long) || t == typeof(short) || t == typeof(byte) || t == typeof(decimal) || t == typeof(double) || t == typeof(float);

        /// <summary>Fills the &lt;DATA_VALUE:fmt&gt;, &lt;SERIES_LABEL:fmt&gt; and &lt;ITEM_LABEL:fmt&gt; tokens of <paramref name="pattern"/>.</summary>
        private static string FormatLabel(string pattern, object label, double value)
        {
            if (string.IsNullOrEmpty(pattern)) return label != null ? Convert.ToString(label) : value.ToString("n");
            return Regex.Replace(pattern, @"<(DATA_VALUE|SERIES_LABEL|ITEM_LABEL)(?::([^>]*))?>", m =>
            {
                object item = m.Groups[1].Value == "DATA_VALUE" ? value : label;
                string format = m.Groups[2].Success ? m.Groups[2].Value : null;
                return item is IFormattable f && format != null ? f.ToString(format, null) : Convert.ToString(item);
            });
        }

        /// <summary>A rounded step for about five tick marks over <paramref name="range"/>.</summary>
        private static double NiceStep(double range)
        {
            if (range <= 0) return 1;
            double raw = range / 5, magnitude = Math.Pow(10, Math.Floor(Math.Log10(raw))), r = raw / magnitude;
            return (r <= 1 ? 1 : r <= 2 ? 2 : r <= 5 ? 5 : 10) * magnitude;
        }

        private static Pen GridPen(GridlinesAppearance a)
        {
            var pen = new Pen(Color.FromArgb(a.AlphaLevel, a.Color));
            pen.DashStyle = a.DrawStyle == LineDrawStyle.Dot ? DashStyle.Dot : a.DrawStyle == LineDrawStyle.Dash ? DashStyle.Dash : DashStyle.Solid;
            return pen;
        }

        private Color SeriesColor(int series, int count)
        {
            double t = count <= 1 ? 0 : (double)series / (count - 1);
            Color b = ColorModel.ColorBegin, e = ColorModel.ColorEnd;
            return Color.FromArgb(ColorModel.AlphaLevel, (int)(b.R + (e.R - b.R) * t), (int)(b.G + (e.G - b.G) * t), (int)(b.B + (e.B - b.B) * t));
        }

        protected override void OnPaint(PaintEventArgs pe)
        {
            base.OnPaint(pe);
            Graphics g = pe.Graphics;
            barBounds.Clear();
            barValues.Clear();
            Rectangle area = ClientRectangle;
            if (Border.Thickness > 0)
                using (var pen = new Pen(Border.Color, Border.Thickness)) g.DrawRectangle(pen, 0, 0, Width - 1, Height - 1);
            area.Inflate(-4, -4);

            // Title.
            if (TitleTop.Visible && !string.IsNullOrEmpty(TitleTop.Text))
            {
                Font font = TitleTop.Font ?? Font;
                int h = TitleTop.Extent > 0 ? Math.Max(TitleTop.Extent, font.Height) : font.Height + 4;
                using (var brush = new SolidBrush(TitleTop.FontColor.IsEmpty ? ForeColor : TitleTop.FontColor))
                    g.DrawString(TitleTop.Text, font, brush, new RectangleF(area.Left, area.Top, area.Width, h), new StringFormat { Alignment = StringAlignment.Center, LineAlignment = StringAlignment.Center });
                area = Rectangle.FromLTRB(area.Left, area.Top + h, area.Right, area.Bottom);
            }

            // Value range and tick marks.
            double min = double.MaxValue, max = double.MinValue;
            foreach (double[] row in values) foreach (double v in row) { min = Math.Min(min, v); max = Math.Max(max, v); }
            if (values.Count == 0 || min > max) { min = 0; max = 1; }
            if (Data.ZeroAligned || min > 0) min = Math.Min(0, min);
            if (max < 0) max = 0;
            double step = NiceStep(max - min);
            min = Math.Floor(min / step) * step;
            max = Math.Max(min + step, Math.Ceiling(max / step) * step);

            string yFormat = Axis.Y.Labels.ItemFormatString;
            int yExtent = Axis.Y.Extent > 0 ? Axis.Y.Extent : 10 + (int)Math.Max(g.MeasureString(FormatLabel(yFormat, null, max), Font).Width, g.MeasureString(FormatLabel(yFormat, null, min), Font).Width);
            int xExtent = Axis.X.Extent > 0 ? Axis.X.Extent : Font.Height + 6;
            Rectangle plot = Rectangle.FromLTRB(area.Left + (Axis.Y.Visible ? yExtent : 0), area.Top + 4, area.Right - 6, area.Bottom - (Axis.X.Visible ? xExtent : 0));
            if (plot.Width <= 0 || plot.Height <= 0) return;
            if (!Axis.BackColor.IsEmpty)
                using (var brush = new SolidBrush(Axis.BackColor)) g.FillRectangle(brush, plot);
            Func<double, float> y = v => (float)(plot.Bottom - (v - min) / (max - min) * plot.Height);

            var right = new StringFormat { Alignment = StringAlignment.Far, LineAlignment = StringAlignment.Center };
            using (Pen grid = GridPen(Axis.Y.MajorGridLines))
                for (double v = min; v <= max + step / 2; v += step)
                {
                    if (Axis.Y.MajorGridLines.Visible) g.DrawLine(grid, plot.Left, y(v), plot.Right, y(v));
                    if (Axis.Y.Visible && Axis.Y.Labels.Visible)
                        g.DrawString(FormatLabel(yFormat, null, v), Font, Brushes.Black, new RectangleF(area.Left, y(v) - Font.Height, yExtent - 4, 2 * Font.Height), right);
                }

            // Bars: one group per row, one bar per series.
            int groups = values.Count;
            float groupWidth = groups == 0 ? 0 : (float)plot.Width / groups;
            using (Pen grid = GridPen(Axis.X.MajorGridLines))
                for (int i = 0; i < groups; i++)
                {
                    float left = plot.Left + i * groupWidth;
                    if (Axis.X.MajorGridLines.Visible && i > 0) g.DrawLine(grid, left, plot.Top, left, plot.Bottom);
                    double[] row = values[i];
                    float barWidth = groupWidth * 0.7f / Math.Max(1, row.Length);
                    for (int s = 0; s < row.Length; s++)
                    {
                        float x = left + groupWidth * 0.15f + s * barWidth, top = Math.Min(y(row[s]), y(0)), bottom = Math.Max(y(row[s]), y(0));
                        var bar = new RectangleF(x, top, barWidth, Math.Max(1, bottom - top));
                        bool hot = barBounds.Count == hotBar;
                        Color fill = hot && !Tooltips.HighlightFillColor.IsEmpty ? Tooltips.HighlightFillColor : SeriesColor(s, row.Length);
                        using (var brush = new SolidBrush(fill)) g.FillRectangle(brush, bar);
                        Color outline = hot && !Tooltips.HighlightOutlineColor.IsEmpty ? Tooltips.HighlightOutlineColor : Color.DimGray;
                        using (var pen = new Pen(outline)) g.DrawRectangle(pen, bar.X, bar.Y, bar.Width, bar.Height);
                        barBounds.Add(bar);
                        barValues.Add(row[s]);
                    }
                    if (Axis.X.Visible && Axis.X.Labels.Visible)
                        DrawXLabel(g, FormatLabel(Axis.X.Labels.ItemFormatString, labels[i], 0), left + groupWidth / 2, plot.Bottom + 2);
                }

            using (var pen = new Pen(Axis.Y.LineColor)) if (Axis.Y.Visible) g.DrawLine(pen, plot.Left, plot.Top, plot.Left, plot.Bottom);
            using (var pen = new Pen(Axis.X.LineColor)) if (Axis.X.Visible) g.DrawLine(pen, plot.Left, y(0), plot.Right, y(0));
        }

        /// <summary>An X label centred under its group; a custom orientation turns it by its angle, kept readable.</summary>
        private void DrawXLabel(Graphics g, string text, float centreX, float top)
        {
            AxisLabelAppearance l = Axis.X.Labels;
            int angle = l.Orientation == TextOrientation.Custom ? ((l.OrientationAngle % 180) + 180) % 180 : l.Orientation == TextOrientation.VerticalLeftFacing ? 90 : 0;
            if (angle > 90) angle -= 180;
            SizeF size = g.MeasureString(text, Font);
            GraphicsState state = g.Save();
            g.TranslateTransform(centreX, top + size.Height / 2 + Math.Abs(size.Width / 2 * (float)Math.Sin(angle * Math.PI / 180)));
            g.RotateTransform(-angle);
            g.DrawString(text, Font, Brushes.Black, -size.Width / 2, -size.Height / 2);
            g.Restore(state);
        }

        /// <summary>Over a bar the tooltip shows its value in Tooltips.FormatString and the bar is highlighted.</summary>
        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);
            int hit = barBounds.FindIndex(b => b.Contains(e.Location));
            if (hit == hotBar) return;
            hotBar = hit;
            Invalidate();
            if (hit < 0) toolTip.Hide(this);
            else toolTip.Show(FormatLabel(Tooltips.FormatString, null, barValues[hit]), this, e.X + 12, e.Y + 12);
        }

        protected override void OnMouseLeave(EventArgs e)
        {
            base.OnMouseLeave(e);
            hotBar = -1;
            toolTip.Hide(this);
            Invalidate();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing) toolTip.Dispose();
            base.Dispose(disposing);
        }
    }
}
