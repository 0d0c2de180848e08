// Stand-in for Infragistics.Win.UltraWinSchedule: a calendar info that holds tasks (start, duration,
// sub-tasks, finish-to-start dependencies, constraint, percent complete) for the Gantt view, and the
// date intervals of the timeline. A dependency pushes its successor to start when the predecessor ends.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using Infragistics.Shared;

namespace Infragistics.Win.UltraWinSchedule
{
    public enum TaskField { Name, Duration, StartDateTime, FinishDateTime, PercentComplete, Predecessors, ResourceNames, Milestone, Deadline, Place, Comments, BaselineDuration, BaselineFinishDateTime }
    public enum DateIntervalUnits { Days, Weeks, Months, Years }
    [Flags] public enum BarDragActions { None = 0, MoveBar = 1, Move = MoveBar, ResizeStart = 2, ResizeEnd = 4 }
    /// <summary>
    /// Only finish-to-start dependencies exist in this stub, and Reschedule acts on no other kind.
    /// The Infragistics enum also has start-to-start, finish-to-finish and start-to-finish.
    /// </summary>
    public enum TaskDependencyType { FinishToStart }
    /// <summary>
    /// Only two constraints exist in this stub, and MoveTo checks only StartNoEarlierThan. The
    /// Infragistics enum also has as-late-as-possible, must-start-on, must-finish-on,
    /// start-no-later-than and the finish-no-earlier/no-later-than kinds.
    /// </summary>
    public enum TaskConstraint { AsSoonAsPossible, StartNoEarlierThan }

    public class UltraScheduleComponentBase : Component
    {
        public UltraScheduleComponentBase() { }
        public UltraScheduleComponentBase(IContainer container) { container?.Add(this); }
    }

    /// <summary>Look of the schedule controls; the program only keeps one.</summary>
    public class UltraCalendarLook : UltraScheduleComponentBase
    {
        public UltraCalendarLook() { }
        public UltraCalendarLook(IContainer container) : base(container) { }
    }

    public class TaskConstraintViolationEventArgs : CancelEventArgs
    {
        public TaskConstraintViolationEventArgs(Task task) { Task = task; }
        public Task Task { get; }
        /// <summary>Whether the user is asked before the change overrides the constraint.</summary>
        public bool PromptUser { get; set; } = true;
    }

    public delegate void TaskConstraintViolationHandler(object sender, TaskConstraintViolationEventArgs e);

    /// <summary>Holds the tasks shown by a Gantt view.</summary>
    public class UltraCalendarInfo : UltraScheduleComponentBase
    {
        public UltraCalendarInfo() { Tasks = new TasksCollection(this, null); }
        public UltraCalendarInfo(IContainer container) : this() { container?.Add(this); }

        public TasksCollection Tasks { get; }
        public object Tag { get; set; }

        public event TaskConstraintViolationHandler TaskConstraintViolation;

        /// <summary>Raised when a task or the task list changes, so views redraw.</summary>
        internal event EventHandler TasksChanged;
        internal void OnTasksChanged() => TasksChanged?.Invoke(this, EventArgs.Empty);

        /// <summary>Every task, each summary followed by its sub-tasks.</summary>
        internal IEnumerable<Task> AllTasks()
        {
            var stack = new Stack<IEnumerator<Task>>();
            stack.Push(Tasks.GetEnumerator());
            while (stack.Count > 0)
            {
                if (!stack.Peek().MoveNext()) { stack.Pop(); continue; }
                Task t = stack.Peek().Current;
                yield return t;
                stack.Push(t.Tasks.GetEnumerator());
            }
        }

        /// <summary>Asks the handlers whether a change that breaks the task's constraint goes ahead.
        /// With no answer the change wins and the constraint is dropped; asked, the user decides.</summary>
        internal bool ConfirmConstraintViolation(Task task)
        {
            var e = new TaskConstraintViolationEventArgs(task);
            TaskConstraintViolation?.Invoke(this, e);
            if (!e.Cancel && e.PromptUser)
                e.Cancel = System.Windows.Forms.MessageBox.Show(
                    "Moving '" + task.Name + "' to " + task.StartDateTime.ToShortDateString() + " breaks its constraint (start no earlier than "
                    + task.ConstraintDateTime.ToShortDateString() + "). Remove the constraint and move it?",
                    "Task constraint", System.Windows.Forms.MessageBoxButtons.YesNo) != System.Windows.Forms.DialogResult.Yes;
            return !e.Cancel;
        }
    }

    public class TasksCollection : KeyedSubObjectsCollectionBase<Task>
    {
        private readonly UltraCalendarInfo calendar;
        private readonly Task parent;

        internal TasksCollection(UltraCalendarInfo calendar, Task parent) { this.calendar = calendar; this.parent = parent; }

        internal UltraCalendarInfo CalendarInfo => calendar ?? parent?.CalendarInfo;

        public Task Add(Task task)
        {
            task.Parent = parent;
            task.Owner = this;
            return InternalAdd(task);
        }

        protected override void OnChanged()
        {
            base.OnChanged();
            CalendarInfo?.OnTasksChanged();
        }
    }

    public class TaskDependency
    {
        internal TaskDependency(Task predecessor, TaskDependencyType type) { Predecessor = predecessor; Type = type; }
        public Task Predecessor { get; }
        public TaskDependencyType Type { get; }
    }

    /// <summary>The tasks a task waits for.</summary>
    public class TaskDependenciesCollection : IEnumerable<TaskDependency>
    {
        private readonly Task owner;
        private readonly List<TaskDependency> list = new List<TaskDependency>();

        internal TaskDependenciesCollection(Task owner) { this.owner = owner; }

        public int Count => list.Count;

        public TaskDependency Add(Task predecessor, TaskDependencyType type)
        {
            var dependency = new TaskDependency(predecessor, type);
            list.Add(dependency);
            owner.Reschedule();
            return dependency;
        }

        public bool Contains(Task predecessor) => list.Exists(d => d.Predecessor == predecessor);

        public void Clear()
        {
            list.Clear();
            owner.Changed();
        }

        public IEnumerator<TaskDependency> GetEnumerator() => list.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public class TaskBarSettings
    {
        internal TaskBarSettings(Task owner) { PercentCompleteBarAppearance.SubObjectPropChanged += (s, e) => owner.Changed(); }
        public Appearance PercentCompleteBarAppearance { get; } = new Appearance();
    }

    public class TaskTimelineSettings
    {
        internal TaskTimelineSettings(Task owner) { BarSettings = new TaskBarSettings(owner); }
        public TaskBarSettings BarSettings { get; }
    }

    /// <summary>A task: a start and a duration, or, with sub-tasks, a summary spanning them.</summary>
    public class Task : KeyedSubObjectBase
    {
        private string name;
        private DateTime start;
        private TimeSpan duration;
        private float percentComplete;

        public Task()
        {
            Tasks = new TasksCollection(null, this);
            Dependencies = new TaskDependenciesCollection(this);
            TimelineSettings = new TaskTimelineSettings(this);
        }

        public TasksCollection Tasks { get; }
        public TaskDependenciesCollection Dependencies { get; }
        public TaskTimelineSettings TimelineSettings { get; }
        public Task Parent { get; internal set; }
        internal TasksCollection Owner { get; set; }
        internal UltraCalendarInfo CalendarInfo => Owner?.CalendarInfo;

        public bool IsSummary => Tasks.Count > 0;

        public string Name { get => name; set { name = value; Changed(); } }

        public DateTime StartDateTime
        {
            get
            {
                if (!IsSummary) return start;
                DateTime min = DateTime.MaxValue;
                foreach (Task t in Tasks) if (t.StartDateTime < min) min = t.StartDateTime;
                return min;
            }
            set { start = value; Reschedule(); }
        }

        public TimeSpan Duration
        {
            get => IsSummary ? EndDateTimeResolved - StartDateTime : duration;
            set { duration = value < TimeSpan.Zero ? TimeSpan.Zero : value; Reschedule(); }
        }

        /// <summary>Setting the end keeps the start and changes the duration.</summary>
        public DateTime EndDateTime { get => EndDateTimeResolved; set => Duration = value - start; }

        public DateTime EndDateTimeResolved
        {
            get
            {
                if (!IsSummary) return start + duration;
                DateTime max = DateTime.MinValue;
                foreach (Task t in Tasks) if (t.EndDateTimeResolved > max) max = t.EndDateTimeResolved;
                return max;
            }
        }

        public TaskConstraint Constraint { get; set; }
        public DateTime ConstraintDateTime { get; set; }

        public float PercentComplete
        {
            get => percentComplete;
            set { percentComplete = Math.Max(0, Math.Min(100, value)); Changed(); }
        }

        internal void Changed() => CalendarInfo?.OnTasksChanged();

        /// <summary>Moves this task, keeping its duration, so it starts no earlier than each predecessor
        /// ends, then does the same for the tasks that wait for it.</summary>
        internal void Reschedule()
        {
            var calendar = CalendarInfo;
            var pending = new Queue<Task>();
            pending.Enqueue(this);
            var seen = new HashSet<Task>();
            while (pending.Count > 0)
            {
                Task t = pending.Dequeue();
                if (!seen.Add(t)) continue;
                foreach (TaskDependency d in t.Dependencies)
                    if (d.Type == TaskDependencyType.FinishToStart && d.Predecessor.EndDateTimeResolved > t.start)
                        t.start = d.Predecessor.EndDateTimeResolved;
                if (calendar == null) continue;
                foreach (Task other in calendar.AllTasks())
                    if (other.Dependencies.Contains(t)) pending.Enqueue(other);
            }
            Changed();
        }

        /// <summary>A drag's new dates: the constraint is asked about first, then dependents follow.</summary>
        internal bool MoveTo(DateTime newStart, TimeSpan newDuration)
        {
            DateTime oldStart = start;
            TimeSpan oldDuration = duration;
            start = newStart;
            duration = newDuration < TimeSpan.Zero ? TimeSpan.Zero : newDuration;
            if (Constraint == TaskConstraint.StartNoEarlierThan && start < ConstraintDateTime)
            {
                if (CalendarInfo != null && !CalendarInfo.ConfirmConstraintViolation(this))
                {
                    start = oldStart;
                    duration = oldDuration;
                    Changed();
                    return false;
                }
                Constraint = TaskConstraint.AsSoonAsPossible;
            }
            Reschedule();
            return start != oldStart || duration != oldDuration;
        }
    }

    /// <summary>A span of the timeline that may be shown or hidden.</summary>
    public class DateTimeInterval
    {
        public bool Visible { get; set; } = true;
    }

    /// <summary>A step of the timeline: so many days, weeks, months or years.</summary>
    public class DateInterval : DateTimeInterval
    {
        public DateInterval() { }
        public DateInterval(int interval, DateIntervalUnits units) { Interval = interval; IntervalUnits = units; }
        public int Interval { get; set; } = 1;
        public DateIntervalUnits IntervalUnits { get; set; }
    }

    public class DateRange
    {
        public DateRange(DateTime start, DateTime end) { StartDateTime = start; EndDateTime = end; }
        public DateTime StartDateTime { get; }
        public DateTime EndDateTime { get; }
    }

    public class VisibleDateTimeRangeChangedEventArgs : EventArgs
    {
        public VisibleDateTimeRangeChangedEventArgs(DateRange range) { VisibleDateTimeRange = range; }
        public DateRange VisibleDateTimeRange { get; }
    }
}

namespace Infragistics.Win.UltraWinSchedule.TaskUI
{
    /// <summary>Which value a task bar shows inside it.</summary>
    public enum BarTextField { None, Name, PercentComplete }
}
