// Stand-in for the native module OLE API objects: each engine object answers GetSetting/SetSetting by number.
// A number that the stand-in does not give a meaning keeps what is written to it, so that it can be read back.
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;

namespace Galtarix.Kacui
{
    /// <summary>
    /// The API object. A method is a SetSetting whose value is the argument array: slot 1 takes the result and the
    /// arguments start at slot 2; the array goes back to the caller as COM would marshal it.
    /// </summary>
    public class OleApiBase : IOleApiBase
    {
        internal readonly Node Node;

        internal OleApiBase(Node node)
        {
            Node = node ?? new Node();
        }

        public void GetSetting(int nSetting, ref object vIndex, ref object vValue)
        {
            vValue = Get(nSetting, Unwrap(vIndex));
        }

        public void SetSetting(int nSetting, ref object vIndex, ref object vValue)
        {
            object value = Unwrap(vValue);
            if (value is object[] args)
            {
                object result = Call(nSetting, args);
                if (args.Length > 1)
                    args[1] = result;
                vValue = args;
            }
            else
            {
                Set(nSetting, Unwrap(vIndex), value);
            }
            Changed();
        }

        /// <summary>Called after each setting or method; the objects whose changes are kept in the database save them.</summary>
        protected virtual void Changed()
        {
        }

        protected virtual object Get(int n, object index)
        {
            return Node.Settings.TryGetValue(Key(n, index), out object value) ? value : null;
        }

        protected virtual void Set(int n, object index, object value)
        {
            Node.Settings[Key(n, index)] = value;
        }

        /// <summary>A method the stand-in gives no meaning keeps its one argument as the setting of that number.</summary>
        protected virtual object Call(int n, object[] args)
        {
            if (args.Length == 3)
                Node.Settings[Key(n, null)] = args[2];
            return args.Length > 1 ? args[1] : null;
        }

        protected static string Key(int n, object index)
        {
            return index == null ? n.ToString() : n + "|" + index;
        }

        /// <summary>Takes off the wrappers that the managed callers put around values for COM.</summary>
        internal static object Unwrap(object value)
        {
            while (true)
            {
                switch (value)
                {
                    case VariantWrapper v: value = v.WrappedObject; continue;
                    case BStrWrapper b: value = b.WrappedObject; continue;
                    case UnknownWrapper u: value = u.WrappedObject; continue;
                    case DispatchWrapper d: value = d.WrappedObject; continue;
                    case object[] a:
                        for (int i = 0; i < a.Length; i++)
                            a[i] = Unwrap(a[i]);
                        return a;
                    default: return value;
                }
            }
        }

        protected static string Str(object value) => value == null ? "" : Convert.ToString(value);
        protected static int Int(object value) => value == null ? 0 : Convert.ToInt32(value);
        protected static bool Bool(object value) => value != null && Convert.ToBoolean(value);
        protected static object Arg(object[] args, int i) => i < args.Length ? args[i] : null;

        /// <summary>The engine object behind an API object that a caller handed in.</summary>
        protected static T NodeOf<T>(object api) where T : Node => (api as OleApiBase)?.Node as T;

        protected static Exception Error(string message) => new COMException(message, unchecked((int)0x80004005));
    }

    /// <summary>A collection: 50 is the count, 51 the item by 1-based position or by name, 53 removes, 54 clears.</summary>
    internal class ListApi<T> : OleApiBase where T : Node
    {
        private readonly Func<IList<T>> m_items;
        private readonly Func<T, OleApiBase> m_wrap;

        internal ListApi(Func<IList<T>> items, Func<T, OleApiBase> wrap) : base(null)
        {
            m_items = items;
            m_wrap = wrap;
        }

        internal T Find(object index)
        {
            IList<T> items = m_items();
            if (index is string name)
                return Store.Find(items, name);
            int n = Int(index);
            return n >= 1 && n <= items.Count ? items[n - 1] : null;
        }

        protected override object Get(int n, object index)
        {
            switch (n)
            {
                case 50: return m_items().Count;
                case 51:
                    T item = Find(index);
                    if (item == null)
                        throw new COMException("There is no item '" + index + "' in the collection.", unchecked((int)0x8002000B));
                    return m_wrap(item);
                default: return base.Get(n, index);
            }
        }

        protected override void Set(int n, object index, object value)
        {
            switch (n)
            {
                case 53: m_items().Remove(Find(index)); break;
                case 54: m_items().Clear(); break;
                default: base.Set(n, index, value); break;
            }
        }
    }

    /// <summary>A collection of plain values (names, messages), read item by item.</summary>
    internal class ValueListApi : OleApiBase
    {
        private readonly Func<IList<string>> m_items;

        internal ValueListApi(Func<IList<string>> items) : base(null)
        {
            m_items = items;
        }

        protected override object Get(int n, object index)
        {
            IList<string> items = m_items();
            switch (n)
            {
                case 50: return items.Count;
                case 51:
                    int i = Int(index);
                    return i >= 1 && i <= items.Count ? items[i - 1] : null;
                default: return base.Get(n, index);
            }
        }
    }
}
