// Stand-in for Infragistics.Shared: the base of every keyed part of a control (columns, tools, tabs, …)
// and a collection of them found by key without regard to case or by index.
using System;
using System.Collections;
using System.Collections.Generic;

namespace Infragistics.Shared
{
    public class SubObjectBase
    {
        public object Tag { get; set; }
        public event EventHandler SubObjectPropChanged;

        /// <summary>Tells whoever shows this part that one of its settings changed.</summary>
        protected internal void NotifyPropChange(string propertyName = null)
        {
            SubObjectPropChanged?.Invoke(this, new Infragistics.Win.PropertyChangedEventArgs(this, propertyName));
        }
    }

    public class KeyedSubObjectBase : SubObjectBase
    {
        public KeyedSubObjectBase() { }
        public KeyedSubObjectBase(string key) { Key = key; }
        public string Key { get; set; }
        public override string ToString() => Key ?? base.ToString();
    }

    /// <summary>A list of keyed parts: items by index or by key, keys compared without regard to case.</summary>
    public class KeyedSubObjectsCollectionBase<T> : IEnumerable<T> where T : KeyedSubObjectBase
    {
        protected readonly List<T> List = new List<T>();

        public int Count => List.Count;

        public T this[int index] => List[index];

        public T this[string key]
        {
            get
            {
                int i = IndexOf(key);
                if (i < 0) throw new ArgumentException("Key not found: " + key, nameof(key));
                return List[i];
            }
        }

        public T this[object keyOrIndex] =>
            keyOrIndex is string s ? this[s] : keyOrIndex is T t ? t : this[Convert.ToInt32(keyOrIndex)];

        public int IndexOf(string key) =>
            List.FindIndex(x => string.Equals(x.Key, key, StringComparison.OrdinalIgnoreCase));

        public int IndexOf(T item) => List.IndexOf(item);

        public bool Exists(string key) => IndexOf(key) >= 0;

        public bool Contains(T item) => List.Contains(item);

        /// <summary>
        /// Adds without checking the key, so two items may share one and a lookup by key finds the
        /// first. The library's keyed collections refuse a duplicate key unless AllowDuplicateKeys
        /// is set.
        /// </summary>
        protected internal virtual T InternalAdd(T item)
        {
            List.Add(item);
            OnChanged();
            return item;
        }

        protected internal virtual void InternalInsert(int index, T item)
        {
            List.Insert(index, item);
            OnChanged();
        }

        public virtual void Remove(T item)
        {
            if (List.Remove(item)) OnChanged();
        }

        public void Remove(object keyOrIndex)
        {
            if (keyOrIndex is T t) Remove(t);
            else if (keyOrIndex is string s) { int i = IndexOf(s); if (i >= 0) Remove(List[i]); }
            else RemoveAt(Convert.ToInt32(keyOrIndex));
        }

        public void RemoveAt(int index) => Remove(List[index]);

        public virtual void Clear()
        {
            List.Clear();
            OnChanged();
        }

        public event EventHandler Changed;
        protected virtual void OnChanged() => Changed?.Invoke(this, EventArgs.Empty);

        public IEnumerator<T> GetEnumerator() => List.ToList().GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    internal static class ListExtensions
    {
        public static List<T> ToList<T>(this List<T> list) => new List<T>(list);
    }
}
