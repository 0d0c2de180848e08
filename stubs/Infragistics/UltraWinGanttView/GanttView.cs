// Stand-in for Infragistics.Win.UltraWinGanttView: a Gantt view over an UltraCalendarInfo's tasks,
// with its grid, timeline and print settings kept as plain values.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Infragistics.Win.UltraWinSchedule;

namespace Infragistics.Win.UltraWinGanttView
{
    public enum ShowLegend { Default, True, False }
    public enum AutoDisplayDefaultContextMenu { Default, None, Always }
    public enum AutoDisplayTaskDialog { Default, None, Always }

    public class GanttViewColumnSettings
    {
        public DefaultableBoolean Visible { get; set; }
        public int VisiblePosition { get; set; }
        public int Width { get; set; }
        public string Text { get; set; }
    }

    /// <summary>Column settings of the grid part, found by task field or by field name.</summary>
    public class GanttViewColumnSettingsCollection
    {
        private readonly Dictionary<string, GanttViewColumnSettings> items = new Dictionary<string, GanttViewColumnSettings>(StringComparer.OrdinalIgnoreCase);

        public GanttViewColumnSettings GetValue(TaskField key) => GetValue(key.ToString());

        public GanttViewColumnSettings GetValue(string key)
        {
            if (!items.TryGetValue(key, out var settings)) items[key] = settings = new GanttViewColumnSettings();
            return settings;
        }

        public GanttViewColumnSettings this[TaskField key] => GetValue(key);
    }

    public class GridSettings
    {
        public GanttViewColumnSettingsCollection ColumnSettings { get; } = new GanttViewColumnSettingsCollection();
        public UltraWinGrid.RowSelectorHeaderStyle RowSelectorHeaderStyle { get; set; }
        public bool AllowChangeIndentation { get; set; } = true;
        public Appearance ColumnHeaderAppearance { get; set; } = new Appearance();
    }

    public class ToolTipSettings
    {
        public DefaultableBoolean DisplayPercentComplete { get; set; }
        public DefaultableBoolean DisplayTitle { get; set; }
    }

    public class GanttViewBarSettings
    {
        public Appearance BarAppearance { get; set; } = new Appearance();
        public Appearance PercentCompleteBarAppearance { get; set; } = new Appearance();
        public int BarHeight { get; set; }
        public int PercentCompleteBarHeight { get; set; }
        public UltraWinSchedule.TaskUI.BarTextField BarTextInside { get; set; }
    }

    public class DateIntervalsCollection : IEnumerable<DateTimeInterval>
    {
        private readonly List<DateTimeInterval> list = new List<DateTimeInterval>();
        public int Count => list.Count;
        public DateTimeInterval this[int index] => list[index];
        public DateTimeInterval Add(DateTimeInterval interval) { list.Add(interval); return interval; }
        public IEnumerator<DateTimeInterval> GetEnumerator() => list.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public class TimelineSettings
    {
        private readonly UltraGanttView owner;
        private DateInterval primaryInterval = new DateInterval(1, DateIntervalUnits.Days);

        internal TimelineSettings(UltraGanttView owner) { this.owner = owner; }

        /// <summary>The step of the lowest header row and of the columns; setting it redraws (zoom).</summary>
        public DateInterval PrimaryInterval { get => primaryInterval; set { primaryInterval = value ?? new DateInterval(); owner.Invalidate(); } }
        public DateIntervalsCollection AdditionalIntervals { get; } = new DateIntervalsCollection();
        public BarDragActions AllowedDragActions { get; set; } = BarDragActions.Move | BarDragActions.ResizeStart | BarDragActions.ResizeEnd;
        public bool AutoAddAdditionalInterval { get; set; } = true;
        public GanttViewBarSettings BarSettings { get; } = new GanttViewBarSettings();
        /// <summary>
        /// The stub shows no tooltips, so both tooltip settings are only stored. The Infragistics
        /// timeline shows tooltips over task bars according to these settings.
        /// </summary>
        public ToolTipSettings ToolTipSettings { get; } = new ToolTipSettings();
        public ToolTipSettings ToolTipSettingsPercentComplete { get; } = new ToolTipSettings();
        public Appearance ColumnHeaderAppearance { get; set; } = new Appearance();
        public Appearance NonWorkingHourAppearance { get; set; } = new Appearance();
    }

    public class TaskSettings
    {
        /// <summary>
        /// The stub never reads this setting, so bars stay draggable when it is True. In
        /// Infragistics, a read-only task cannot be edited.
        /// </summary>
        public DefaultableBoolean ReadOnly { get; set; }
    }

    public class GanttViewEventManager
    {
        /// <summary>While false the view raises none of its events.</summary>
        public bool AllEventsEnabled { get; set; } = true;
    }

    public class ActiveTaskChangedEventArgs : EventArgs
    {
        public ActiveTaskChangedEventArgs(Task activeTask) { ActiveTask = activeTask; }
        public Task ActiveTask { get; }
    }

    public class TaskElementDragCompleteEventArgs : EventArgs
    {
        public TaskElementDragCompleteEventArgs(Task task) { Task = task; }
        public Task Task { get; }
    }

    public class LegendSettings
    {
        public ShowLegend ShowLegend { get; set; }
    }

    /// <summary>A grid of the tasks beside a timeline of their bars.</summary>
    public partial class UltraGanttView : UltraControlBase
    {
        private UltraCalendarInfo calendarInfo;

        public UltraGanttView()
        {
            TimelineSettings = new TimelineSettings(this);
            InitializeView();
        }

        public UltraCalendarInfo CalendarInfo
        {
            get
            {
                if (calendarInfo == null) CalendarInfo = new UltraCalendarInfo();
                return calendarInfo;
            }
            set
            {
                if (calendarInfo != null) calendarInfo.TasksChanged -= OnTasksChanged;
                calendarInfo = value;
                if (calendarInfo != null) calendarInfo.TasksChanged += OnTasksChanged;
                OnTasksChanged(this, EventArgs.Empty);
            }
        }

        public GridSettings GridSettings { get; } = new GridSettings();
        public TimelineSettings TimelineSettings { get; }
        public TaskSettings TaskSettings { get; } = new TaskSettings();
        public GanttViewEventManager EventManager { get; } = new GanttViewEventManager();
        /// <summary>
        /// The stub stores this value and the next one but never reads them, so no context menu or
        /// task dialog ever appears. The Infragistics control shows them automatically according to
        /// these settings.
        /// </summary>
        public AutoDisplayDefaultContextMenu AutoDisplayDefaultContextMenu { get; set; }
        public AutoDisplayTaskDialog AutoDisplayTaskDialog { get; set; }
        /// <summary>
        /// The stub only stores UseFlatMode and UseOsThemes, and neither changes how the view is
        /// drawn. In Infragistics, both affect the control's look.
        /// </summary>
        public DefaultableBoolean UseFlatMode { get; set; }
        public new DefaultableBoolean UseOsThemes { get; set; }
        public int VerticalSplitterMinimumResizeWidth { get; set; }

        public event EventHandler<ActiveTaskChangedEventArgs> ActiveTaskChanged;
        public event EventHandler<TaskElementDragCompleteEventArgs> TaskElementDragComplete;
        public event EventHandler<VisibleDateTimeRangeChangedEventArgs> TimelineVisibleDateTimeRangeChanged;

        protected virtual void OnActiveTaskChanged(ActiveTaskChangedEventArgs e)
        {
            if (EventManager.AllEventsEnabled) ActiveTaskChanged?.Invoke(this, e);
        }

        protected virtual void OnTaskElementDragComplete(TaskElementDragCompleteEventArgs e)
        {
            if (EventManager.AllEventsEnabled) TaskElementDragComplete?.Invoke(this, e);
        }

        protected virtual void OnTimelineVisibleDateTimeRangeChanged(VisibleDateTimeRangeChangedEventArgs e)
        {
            if (EventManager.AllEventsEnabled) TimelineVisibleDateTimeRangeChanged?.Invoke(this, e);
        }
    }
}
