// Stand-in for Infragistics.Win.UltraWinGanttView: how the Gantt view draws its tasks (a grid of the
// visible task fields beside a timeline of bars, with headers for the primary and additional date
// intervals), scrolls, and lets the user pick a task and drag its bar to move it or change its ends.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Globalization;
using System.Windows.Forms;
using Infragistics.Win.Printing;
using Infragistics.Win.UltraWinSchedule;

namespace Infragistics.Win.UltraWinGanttView
{
    public partial class UltraGanttView
    {
        internal const int RowHeight = 22, HeaderRowHeight = 18, IntervalWidth = 40, EdgeGrip = 4;

        internal struct Column
        {
            public TaskField Field;
            public string Text;
            public int Width;
        }

        private readonly HScrollBar hScroll = new HScrollBar { Dock = DockStyle.Bottom };
        private readonly VScrollBar vScroll = new VScrollBar { Dock = DockStyle.Right };
        private readonly List<Task> rows = new List<Task>();
        private DateTime viewStart = DateTime.Today, scrollOrigin = DateTime.Today;
        private Task activeTask;
        private Task dragTask;
        private BarDragActions dragAction;
        private int dragX, dragDays;
        private Font boldFont;

        private Font BoldFont => boldFont ?? (boldFont = new Font(Font, FontStyle.Bold));

        protected override void OnFontChanged(EventArgs e)
        {
            base.OnFontChanged(e);
            boldFont = null;
        }

        private void InitializeView()
        {
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.UserPaint
                | ControlStyles.ResizeRedraw | ControlStyles.Selectable, true);
            BackColor = SystemColors.Window;
            Controls.Add(hScroll);
            Controls.Add(vScroll);
            hScroll.Scroll += (s, e) => SetViewStart(scrollOrigin.AddDays(hScroll.Value));
            vScroll.Scroll += (s, e) => Invalidate();
        }

        private void OnTasksChanged(object sender, EventArgs e)
        {
            rows.Clear();
            if (calendarInfo != null) rows.AddRange(calendarInfo.AllTasks());
            if (activeTask != null && !rows.Contains(activeTask)) activeTask = null;
            UpdateScrollBars();
            Invalidate();
        }

        /// <summary>Scrolls the timeline so it starts at <paramref name="dateTime"/> unless that time is already in view.</summary>
        public void EnsureDateTimeVisible(DateTime dateTime)
        {
            if (dateTime < viewStart || dateTime >= VisibleEnd) SetViewStart(dateTime.Date);
        }

        internal int RowCount => rows.Count;

        /// <summary>The days the tasks span, from the day the first starts to the day after the last ends.</summary>
        internal void TaskRange(out DateTime first, out DateTime last)
        {
            first = DateTime.MaxValue;
            last = DateTime.MinValue;
            foreach (Task t in rows)
            {
                if (t.StartDateTime < first) first = t.StartDateTime;
                if (t.EndDateTimeResolved > last) last = t.EndDateTimeResolved;
            }
            if (rows.Count == 0) first = last = viewStart;
            first = first.Date;
            last = last.Date.AddDays(1);
        }

        private Rectangle ContentArea => new Rectangle(0, 0, ClientSize.Width - vScroll.Width, ClientSize.Height - hScroll.Height);
        private int GridWidth(List<Column> columns)
        {
            int w = 0;
            foreach (Column c in columns) w += c.Width;
            return Math.Min(w, Math.Max(VerticalSplitterMinimumResizeWidth, ContentArea.Width / 2));
        }
        private DateTime VisibleEnd => viewStart.AddDays(Math.Max(1, ContentArea.Width - GridWidth(VisibleColumns(0))) / PixelsPerDay);
        private int VisibleRowCount => Math.Max(1, (ContentArea.Height - HeaderHeight) / RowHeight);

        private void SetViewStart(DateTime start)
        {
            if (start == viewStart) return;
            viewStart = start;
            UpdateScrollBars();
            Invalidate();
            OnTimelineVisibleDateTimeRangeChanged(new VisibleDateTimeRangeChangedEventArgs(new DateRange(viewStart, VisibleEnd)));
        }

        private void UpdateScrollBars()
        {
            DateTime first = viewStart, last = VisibleEnd;
            foreach (Task t in rows)
            {
                if (t.StartDateTime < first) first = t.StartDateTime;
                if (t.EndDateTimeResolved > last) last = t.EndDateTimeResolved;
            }
            scrollOrigin = first > DateTime.MinValue.AddDays(30) ? first.Date.AddDays(-30) : DateTime.MinValue;
            int visibleDays = Math.Max(1, (int)(VisibleEnd - viewStart).TotalDays);
            hScroll.LargeChange = visibleDays;
            hScroll.SmallChange = Math.Max(1, visibleDays / 10);
            hScroll.Maximum = (int)(last - scrollOrigin).TotalDays + 30;
            hScroll.Value = Math.Max(0, Math.Min(hScroll.Maximum, (int)(viewStart - scrollOrigin).TotalDays));
            vScroll.LargeChange = VisibleRowCount;
            vScroll.Maximum = Math.Max(0, rows.Count - 1);
            vScroll.Enabled = rows.Count > VisibleRowCount;
            if (vScroll.Value > Math.Max(0, rows.Count - VisibleRowCount)) vScroll.Value = Math.Max(0, rows.Count - VisibleRowCount);
        }

        protected override void OnResize(EventArgs e)
        {
            base.OnResize(e);
            UpdateScrollBars();
            // The view's size sets the span it shows, first when it is laid out.
            OnTimelineVisibleDateTimeRangeChanged(new VisibleDateTimeRangeChangedEventArgs(new DateRange(viewStart, VisibleEnd)));
        }

        // ---- layout ---------------------------------------------------------------------------

        private static readonly TaskField[] ShownFields = { TaskField.Name, TaskField.Duration, TaskField.StartDateTime, TaskField.FinishDateTime, TaskField.PercentComplete, TaskField.Predecessors };

        /// <summary>The grid columns: the fields a task holds whose settings show them, by visible position,
        /// at most <paramref name="max"/> of them when it is above zero.</summary>
        internal List<Column> VisibleColumns(int max)
        {
            var columns = new List<(int Position, Column Column)>();
            foreach (TaskField field in ShownFields)
            {
                GanttViewColumnSettings s = GridSettings.ColumnSettings.GetValue(field);
                bool visible = s.Visible == DefaultableBoolean.True || (s.Visible == DefaultableBoolean.Default && field <= TaskField.FinishDateTime);
                if (!visible) continue;
                columns.Add((s.VisiblePosition, new Column
                {
                    Field = field,
                    Text = string.IsNullOrEmpty(s.Text) ? DefaultCaption(field) : s.Text,
                    Width = s.Width > 0 ? s.Width : field == TaskField.Name ? 140 : 80,
                }));
            }
            columns.Sort((a, b) => a.Position.CompareTo(b.Position));
            var result = new List<Column>();
            foreach (var c in columns) if (max <= 0 || result.Count < max) result.Add(c.Column);
            return result;
        }

        private static string DefaultCaption(TaskField field)
        {
            switch (field)
            {
                case TaskField.Name: return "Task Name";
                case TaskField.StartDateTime: return "Start";
                case TaskField.FinishDateTime: return "Finish";
                case TaskField.PercentComplete: return "% Complete";
                default: return field.ToString();
            }
        }

        /// <summary>
        /// In this stub, the grid part is drawn as text only and its cells cannot be edited. The
        /// Infragistics grid part lets the user edit task fields in place.
        /// </summary>
        private string CellText(Task task, TaskField field)
        {
            switch (field)
            {
                case TaskField.Name: return task.Name;
                case TaskField.Duration:
                    TimeSpan d = task.Duration;
                    return d.TotalDays >= 1 ? d.TotalDays.ToString("0.##") + " days" : d.TotalHours.ToString("0.##") + " hrs";
                case TaskField.StartDateTime: return DateText(task.StartDateTime);
                case TaskField.FinishDateTime: return DateText(task.EndDateTimeResolved);
                case TaskField.PercentComplete: return task.PercentComplete.ToString("0.##") + "%";
                case TaskField.Predecessors:
                    var numbers = new List<string>();
                    foreach (TaskDependency dep in task.Dependencies) numbers.Add((rows.IndexOf(dep.Predecessor) + 1).ToString());
                    return string.Join(",", numbers.ToArray());
            }
            return "";
        }

        private static string DateText(DateTime d) => d.TimeOfDay == TimeSpan.Zero ? d.ToShortDateString() : d.ToString("g");

        private static double UnitDays(DateIntervalUnits units)
        {
            switch (units)
            {
                case DateIntervalUnits.Weeks: return 7;
                case DateIntervalUnits.Months: return 30.4375;
                case DateIntervalUnits.Years: return 365.25;
                default: return 1;
            }
        }

        internal double PixelsPerDay
        {
            get
            {
                DateInterval p = TimelineSettings.PrimaryInterval;
                return IntervalWidth / (Math.Max(1, p.Interval) * UnitDays(p.IntervalUnits));
            }
        }

        /// <summary>The header rows, top to bottom: the shown additional intervals, then the primary one.</summary>
        private List<DateInterval> HeaderIntervals()
        {
            var list = new List<DateInterval>();
            foreach (DateTimeInterval i in TimelineSettings.AdditionalIntervals)
                if (i.Visible && i is DateInterval di) list.Add(di);
            list.Add(TimelineSettings.PrimaryInterval);
            return list;
        }

        internal int HeaderHeight => HeaderIntervals().Count * HeaderRowHeight;

        private static DateTime Floor(DateTime d, DateIntervalUnits units)
        {
            switch (units)
            {
                case DateIntervalUnits.Weeks:
                    int back = ((int)d.DayOfWeek - (int)CultureInfo.CurrentCulture.DateTimeFormat.FirstDayOfWeek + 7) % 7;
                    return d.Date.AddDays(-back);
                case DateIntervalUnits.Months: return new DateTime(d.Year, d.Month, 1);
                case DateIntervalUnits.Years: return new DateTime(d.Year, 1, 1);
                default: return d.Date;
            }
        }

        private static DateTime Step(DateTime d, DateIntervalUnits units, int n)
        {
            switch (units)
            {
                case DateIntervalUnits.Weeks: return d.AddDays(7 * n);
                case DateIntervalUnits.Months: return d.AddMonths(n);
                case DateIntervalUnits.Years: return d.AddYears(n);
                default: return d.AddDays(n);
            }
        }

        /// <summary>A header cell's text: months show their year only in an upper header row.</summary>
        private static string Label(DateTime d, DateIntervalUnits units, bool primary)
        {
            switch (units)
            {
                case DateIntervalUnits.Weeks: return d.ToString("MMM d");
                case DateIntervalUnits.Months: return d.ToString(primary ? "MMM" : "MMM yyyy");
                case DateIntervalUnits.Years: return d.ToString("yyyy");
                default: return d.ToString("ddd d");
            }
        }

        // ---- drawing --------------------------------------------------------------------------

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            Rectangle area = ContentArea;
            using (var back = new SolidBrush(BackColor)) e.Graphics.FillRectangle(back, area);
            Render(e.Graphics, area, VisibleColumns(0), vScroll.Value, VisibleRowCount + 1, viewStart, true);
        }

        /// <summary>Draws rows <paramref name="firstRow"/>… of the tasks into <paramref name="area"/>: the grid
        /// columns, then the timeline from <paramref name="from"/> with its headers, bars and dependency links.</summary>
        internal void Render(Graphics g, Rectangle area, List<Column> columns, int firstRow, int rowCount, DateTime from, bool screen)
        {
            Font font = Font;
            int gridWidth = 0;
            foreach (Column c in columns) gridWidth += c.Width;
            if (screen) gridWidth = GridWidth(columns);
            List<DateInterval> headers = HeaderIntervals();
            int headerHeight = headers.Count * HeaderRowHeight;
            int timeLeft = area.Left + gridWidth;
            double ppd = PixelsPerDay;
            DateTime to = from.AddDays((area.Right - timeLeft) / ppd);
            Func<DateTime, float> x = d => (float)(timeLeft + (d - from).TotalDays * ppd);
            int last = Math.Min(rows.Count, firstRow + rowCount);
            Func<int, int> rowTop = i => area.Top + headerHeight + (i - firstRow) * RowHeight;
            // Only BackColor is read from these appearances. Their fore color, font and other
            // settings are ignored here, while Infragistics applies them.
            Color headerBack = GridSettings.ColumnHeaderAppearance.BackColor.IsEmpty ? SystemColors.Control : GridSettings.ColumnHeaderAppearance.BackColor;
            Color timeHeaderBack = TimelineSettings.ColumnHeaderAppearance.BackColor.IsEmpty ? headerBack : TimelineSettings.ColumnHeaderAppearance.BackColor;
            GraphicsState state = g.Save();
            g.SetClip(area);

            using (var headerBrush = new SolidBrush(headerBack))
            using (var timeHeaderBrush = new SolidBrush(timeHeaderBack))
            using (var gridPen = new Pen(Color.Gainsboro))
            {
                // Grid part: column headers and one line per task.
                g.FillRectangle(headerBrush, area.Left, area.Top, gridWidth, headerHeight);
                int left = area.Left;
                foreach (Column c in columns)
                {
                    TextDrawing.Draw(g, c.Text, font, SystemBrushes.ControlText, new RectangleF(left + 3, area.Top, c.Width - 6, headerHeight), StringAlignment.Near);
                    g.DrawLine(SystemPens.ControlDark, left + c.Width - 1, area.Top, left + c.Width - 1, area.Bottom);
                    left += c.Width;
                }
                for (int i = firstRow; i < last; i++)
                {
                    Task task = rows[i];
                    int top = rowTop(i);
                    if (screen && task == activeTask)
                    {
                        g.FillRectangle(SystemBrushes.Highlight, area.Left, top, gridWidth, RowHeight);
                        using (var tint = new SolidBrush(Color.FromArgb(40, SystemColors.Highlight))) g.FillRectangle(tint, timeLeft, top, area.Right - timeLeft, RowHeight);
                    }
                    Brush text = screen && task == activeTask ? SystemBrushes.HighlightText : SystemBrushes.WindowText;
                    left = area.Left;
                    foreach (Column c in columns)
                    {
                        int indent = c.Field == TaskField.Name && task.Parent != null ? 14 : 3;
                        TextDrawing.Draw(g, CellText(task, c.Field), task.IsSummary ? BoldFont : font, text, new RectangleF(left + indent, top, c.Width - indent - 3, RowHeight), StringAlignment.Near);
                        left += c.Width;
                    }
                    g.DrawLine(gridPen, area.Left, top + RowHeight - 1, area.Right, top + RowHeight - 1);
                }

                // Timeline headers, one row per interval, and the primary interval's column lines.
                g.SetClip(Rectangle.FromLTRB(timeLeft, area.Top, area.Right, area.Bottom));
                g.FillRectangle(timeHeaderBrush, timeLeft, area.Top, area.Right - timeLeft, headerHeight);
                for (int h = 0; h < headers.Count; h++)
                {
                    DateInterval interval = headers[h];
                    bool primary = h == headers.Count - 1;
                    int n = primary ? Math.Max(1, interval.Interval) : 1;
                    int top = area.Top + h * HeaderRowHeight;
                    for (DateTime d = Floor(from, interval.IntervalUnits); d < to; d = Step(d, interval.IntervalUnits, n))
                    {
                        float x1 = x(d), x2 = x(Step(d, interval.IntervalUnits, n));
                        g.DrawLine(SystemPens.ControlDark, x1, top, x1, primary ? area.Bottom : top + HeaderRowHeight);
                        TextDrawing.Draw(g, Label(d, interval.IntervalUnits, primary), font, SystemBrushes.ControlText, new RectangleF(x1, top, x2 - x1, HeaderRowHeight), StringAlignment.Center);
                    }
                    g.DrawLine(SystemPens.ControlDark, timeLeft, top + HeaderRowHeight - 1, area.Right, top + HeaderRowHeight - 1);
                }
                g.DrawLine(SystemPens.ControlDark, area.Left, area.Top + headerHeight - 1, timeLeft, area.Top + headerHeight - 1);
                g.SetClip(Rectangle.FromLTRB(timeLeft, area.Top + headerHeight, area.Right, area.Bottom));

                // Bars.
                GanttViewBarSettings bars = TimelineSettings.BarSettings;
                int barHeight = Math.Min(RowHeight - 4, bars.BarHeight > 0 ? bars.BarHeight : 12);
                Color barColor = bars.BarAppearance.BackColor.IsEmpty ? Color.CornflowerBlue : bars.BarAppearance.BackColor;
                Color doneColor = bars.PercentCompleteBarAppearance.BackColor.IsEmpty ? Color.MidnightBlue : bars.PercentCompleteBarAppearance.BackColor;
                for (int i = firstRow; i < last; i++)
                {
                    Task task = rows[i];
                    int top = rowTop(i);
                    float x1 = x(task.StartDateTime), x2 = Math.Max(x1 + 2, x(task.EndDateTimeResolved));
                    if (task.IsSummary)
                    {
                        g.FillRectangle(Brushes.Black, x1, top + 6, x2 - x1, 5);
                        g.FillPolygon(Brushes.Black, new[] { new PointF(x1, top + 6), new PointF(x1 + 5, top + 11), new PointF(x1, top + 15) });
                        g.FillPolygon(Brushes.Black, new[] { new PointF(x2, top + 6), new PointF(x2 - 5, top + 11), new PointF(x2, top + 15) });
                        continue;
                    }
                    float barTop = top + (RowHeight - barHeight) / 2f;
                    using (var b = new SolidBrush(barColor)) g.FillRectangle(b, x1, barTop, x2 - x1, barHeight);
                    Color taskDone = task.TimelineSettings.BarSettings.PercentCompleteBarAppearance.BackColor;
                    int doneHeight = Math.Min(barHeight, bars.PercentCompleteBarHeight > 0 ? bars.PercentCompleteBarHeight : barHeight / 2);
                    using (var b = new SolidBrush(taskDone.IsEmpty ? doneColor : taskDone))
                        g.FillRectangle(b, x1, barTop + (barHeight - doneHeight) / 2f, (x2 - x1) * task.PercentComplete / 100f, doneHeight);
                    g.DrawRectangle(Pens.DimGray, x1, barTop, x2 - x1, barHeight);
                    string inside = bars.BarTextInside == UltraWinSchedule.TaskUI.BarTextField.PercentComplete ? task.PercentComplete.ToString("0.##") + "%"
                        : bars.BarTextInside == UltraWinSchedule.TaskUI.BarTextField.Name ? task.Name : null;
                    if (inside != null) TextDrawing.Draw(g, inside, font, Brushes.White, new RectangleF(x1, barTop, x2 - x1, barHeight), StringAlignment.Center);
                    if (screen && task == dragTask && dragDays != 0)
                    {
                        DragResult(out DateTime s, out TimeSpan dur);
                        using (var pen = new Pen(Color.Black) { DashStyle = DashStyle.Dash })
                            g.DrawRectangle(pen, x(s), barTop - 1, Math.Max(2, x(s + dur) - x(s)), barHeight + 2);
                    }
                }

                // Finish-to-start links: from the end of the predecessor's bar to the start of the task's.
                for (int i = 0; i < rows.Count; i++)
                    foreach (TaskDependency dep in rows[i].Dependencies)
                    {
                        int p = rows.IndexOf(dep.Predecessor);
                        if (p < 0 || (Math.Max(i, p) < firstRow) || Math.Min(i, p) >= last) continue;
                        // Every dependency is drawn as finish-to-start, whatever its type.
                        // Infragistics draws the other dependency types between the matching bar
                        // ends.
                        float fromX = x(dep.Predecessor.EndDateTimeResolved), toX = x(rows[i].StartDateTime);
                        float fromY = rowTop(p) + RowHeight / 2f, toY = rowTop(i) + RowHeight / 2f;
                        g.DrawLines(Pens.Black, new[] { new PointF(fromX, fromY), new PointF(fromX + 6, fromY), new PointF(fromX + 6, toY), new PointF(toX, toY) });
                        if (toX >= fromX + 6)
                            g.FillPolygon(Brushes.Black, new[] { new PointF(toX, toY), new PointF(toX - 5, toY - 3), new PointF(toX - 5, toY + 3) });
                    }
            }
            g.Restore(state);
        }

        // ---- mouse ----------------------------------------------------------------------------

        private int RowAt(int y)
        {
            if (y < HeaderHeight) return -1;
            int row = vScroll.Value + (y - HeaderHeight) / RowHeight;
            return row < rows.Count ? row : -1;
        }

        private void DragResult(out DateTime start, out TimeSpan duration)
        {
            start = dragTask.StartDateTime;
            duration = dragTask.Duration;
            if (dragAction == BarDragActions.Move) start = start.AddDays(dragDays);
            else if (dragAction == BarDragActions.ResizeStart)
            {
                DateTime end = start + duration;
                start = start.AddDays(dragDays);
                if (start > end) start = end;
                duration = end - start;
            }
            else duration = TimeSpan.FromTicks(Math.Max(0, (duration + TimeSpan.FromDays(dragDays)).Ticks));
        }

        /// <summary>
        /// The stub handles only the mouse, and only a left click on a task row: it selects the
        /// task and may start a bar drag. It has no keyboard handling, whereas in Infragistics the
        /// grid part can also be navigated with the keyboard.
        /// </summary>
        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            Focus();
            int row = RowAt(e.Y);
            if (row < 0 || e.Button != MouseButtons.Left) return;
            Task task = rows[row];
            if (task != activeTask)
            {
                activeTask = task;
                Invalidate();
                OnActiveTaskChanged(new ActiveTaskChangedEventArgs(task));
            }
            BarDragActions action = ActionAt(task, e.X);
            if (action != BarDragActions.None)
            {
                dragTask = task;
                dragAction = action;
                dragX = e.X;
                dragDays = 0;
            }
        }

        /// <summary>What a drag at <paramref name="x"/> on the task's bar does: its ends resize it, its body moves it.</summary>
        private BarDragActions ActionAt(Task task, int x)
        {
            if (task.IsSummary) return BarDragActions.None;
            int timeLeft = ContentArea.Left + GridWidth(VisibleColumns(0));
            if (x < timeLeft) return BarDragActions.None;
            float x1 = (float)(timeLeft + (task.StartDateTime - viewStart).TotalDays * PixelsPerDay);
            float x2 = Math.Max(x1 + 2, (float)(timeLeft + (task.EndDateTimeResolved - viewStart).TotalDays * PixelsPerDay));
            BarDragActions allowed = TimelineSettings.AllowedDragActions;
            if (x < x1 - EdgeGrip || x > x2 + EdgeGrip) return BarDragActions.None;
            if (x <= x1 + EdgeGrip && (allowed & BarDragActions.ResizeStart) != 0) return BarDragActions.ResizeStart;
            if (x >= x2 - EdgeGrip && (allowed & BarDragActions.ResizeEnd) != 0) return BarDragActions.ResizeEnd;
            return (allowed & BarDragActions.Move) != 0 ? BarDragActions.Move : BarDragActions.None;
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);
            if (dragTask != null)
            {
                int days = (int)Math.Round((e.X - dragX) / PixelsPerDay);
                if (days != dragDays) { dragDays = days; Invalidate(); }
                return;
            }
            int row = RowAt(e.Y);
            BarDragActions action = row < 0 ? BarDragActions.None : ActionAt(rows[row], e.X);
            Cursor = action == BarDragActions.Move ? Cursors.SizeAll : action != BarDragActions.None ? Cursors.SizeWE : Cursors.Default;
        }

        /// <summary>A drag that changes the task's dates applies them and raises TaskElementDragComplete.</summary>
        protected override void OnMouseUp(MouseEventArgs e)
        {
            base.OnMouseUp(e);
            Task task = dragTask;
            if (task == null) return;
            bool moved = false;
            dragDays = (int)Math.Round((e.X - dragX) / PixelsPerDay);
            if (dragDays != 0)
            {
                DragResult(out DateTime start, out TimeSpan duration);
                moved = task.MoveTo(start, duration);
            }
            dragTask = null;
            dragDays = 0;
            Invalidate();
            if (moved) OnTaskElementDragComplete(new TaskElementDragCompleteEventArgs(task));
        }

        protected override void OnMouseWheel(MouseEventArgs e)
        {
            base.OnMouseWheel(e);
            int steps = -e.Delta / 120;
            if ((ModifierKeys & Keys.Shift) != 0)
                SetViewStart(viewStart.AddDays(steps * hScroll.SmallChange));
            else
            {
                vScroll.Value = Math.Max(0, Math.Min(Math.Max(0, rows.Count - VisibleRowCount), vScroll.Value + 3 * steps));
                Invalidate();
            }
        }
    }
}
