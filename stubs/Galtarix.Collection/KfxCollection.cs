// Stand-in for the native collection library: a 1-based collection of items with optional text keys.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Runtime.InteropServices;

namespace Galtarix.Collection
{
    [Guid("6F2B7A10-3C1D-4E55-9B2A-1C0D4E5F6A01")]
    public interface IKfxCollection : IEnumerable
    {
        int Count { get; }
        /// <summary>The item at a 1-based position, or the item with a text key (Item in VB).</summary>
        object this[object Index] { get; }
        void Add(object Item, object Key = null, object Before = null, object After = null);
        void Remove(object Index);
    }

    [ComImport, Guid("6F2B7A10-3C1D-4E55-9B2A-1C0D4E5F6A02"), CoClass(typeof(KfxCollectionClass))]
    public interface KfxCollection : IKfxCollection
    {
    }

    public class KfxCollectionClass : KfxCollection
    {
        private readonly List<object> m_items = new List<object>();
        private readonly List<string> m_keys = new List<string>();

        public int Count => m_items.Count;

        public object this[object Index] => m_items[Position(Index)];

        public void Add(object Item, object Key = null, object Before = null, object After = null)
        {
            string key = Key == null ? null : Key.ToString();
            if (key != null && m_keys.Contains(key, StringComparer.OrdinalIgnoreCase))
                throw new ArgumentException("The key is already in the collection.", nameof(Key));
            int at = Before != null ? Position(Before) : After != null ? Position(After) + 1 : m_items.Count;
            m_items.Insert(at, Item);
            m_keys.Insert(at, key);
        }

        public void Remove(object Index)
        {
            int at = Position(Index);
            m_items.RemoveAt(at);
            m_keys.RemoveAt(at);
        }

        public IEnumerator GetEnumerator() => m_items.GetEnumerator();

        private int Position(object index)
        {
            if (index is string key)
            {
                int at = m_keys.FindIndex(k => string.Equals(k, key, StringComparison.OrdinalIgnoreCase));
                if (at < 0)
                    throw new ArgumentException("The key is not in the collection.", nameof(index));
                return at;
            }
            int n = Convert.ToInt32(index);
            if (n < 1 || n > m_items.Count)
                throw new IndexOutOfRangeException();
            return n - 1;
        }
    }

    internal static class KeyListExtensions
    {
        public static bool Contains(this List<string> keys, string key, StringComparer comparer)
        {
            foreach (string k in keys)
                if (k != null && comparer.Equals(k, key))
                    return true;
            return false;
        }
    }
}
