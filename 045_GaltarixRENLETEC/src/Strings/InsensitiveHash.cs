using System;
using System.Collections;

namespace Galtarix.RENLETEC.Strings
    {

    /// <summary>
    /// A Hashtable that behaves without regard to case sensitivity.
    /// </summary>
    [Serializable]
    [CLSCompliant(true)]
    public class InsensitiveHash
        {
        private Hashtable m_oUserHash = new Hashtable();

        /// <summary>
        /// Get the inner hashtable.
        /// </summary>
        protected Hashtable InnerHashtable
            {
            get
                { return m_oUserHash; }
            }

        /// <summary>
        /// Put a object with a case insensitive key into the hashtable.
        /// </summary>
        /// <param name="strKey">Key for object.</param>
        /// <param name="oObj">Value to be stored in the hastable.</param>
        /// <seealso cref="Add(string, object)"/>
        public virtual void Put(string strKey, object oObj)
            {
            m_oUserHash[strKey.ToUpperInvariant()] = oObj;
            }

        /// <summary>
        /// Add an object.
        /// </summary>
        /// <remarks>
        /// This method is provided for syntactic sugar and is otherwise identical to put().
        /// </remarks>
        /// <param name="strKey">Key for object.</param>
        /// <param name="oObj">Value to be stored in the hashtable.</param>
        /// <seealso cref="Put(string, object)"/>
        public virtual void Add(string strKey, object oObj)
            {
            m_oUserHash[strKey.ToUpperInvariant()] = oObj;
            }

        /// <summary>
        /// Remove an item from the hashtable.
        /// </summary>
        /// <param name="strKey">The item to be removed.</param>
        public virtual void Remove(string strKey)
            {
            m_oUserHash.Remove(strKey.ToUpperInvariant());
            }

        /// <summary>
        /// Get an object with the key.
        /// </summary>
        /// <param name="strKey">The key in the hashtable.</param>
        /// <returns>The object in the hashtable.</returns>
        public virtual object Get(string strKey)
            {
            // Get the object out of the cache and return it
            return m_oUserHash[strKey.ToUpperInvariant()];
            }

        /// <summary>
        /// Tests for emptiness.
        /// </summary>
        /// <returns>Returns true if the hashtable is empty.</returns>
        public virtual bool IsEmpty()
            {
            return (m_oUserHash.Count == 0);
            }

        /// <summary>
        /// Determines if a particular key is in the hashtable.
        /// </summary>
        /// <param name="strKey">The key to search for.</param>
        /// <returns>True if the key was found.</returns>
        public virtual bool Contains(string strKey)
            {
            return m_oUserHash.Contains(strKey.ToUpperInvariant());
            }

        /// <summary>
        /// Same as the contains method. Supports Hashtable API.
        /// </summary>
        /// <param name="strKey">The key to search for.</param>
        /// <returns>True if the key was found.</returns>
        public virtual bool ContainsKey(string strKey)
            {
            return m_oUserHash.ContainsKey(strKey.ToUpperInvariant());
            }

        /// <summary>
        /// Clears the hashtable.
        /// </summary>
        public virtual void Clear()
            {
            m_oUserHash.Clear();
            }

        /// <summary>
        /// Gets an object that can be used to synchronize access to the collection.
        /// </summary>
        /// <returns>An object reference.</returns>
        public virtual object SyncRoot()
            {
            return m_oUserHash.SyncRoot;
            }

        /// <summary>
        /// Returns the number of elements in the hashtable.
        /// </summary>
        public virtual int Size
            {
            get
                { return m_oUserHash.Count; }
            }

        /// <summary>
        /// Returns the number of elements in the hashtable.
        /// </summary>
        public virtual int Count
            {
            get
                { return m_oUserHash.Count; }
            }

        /// <summary>
        /// Supports an index operator, calls add for an index assignment and calls get for an index retrieval
        /// </summary>
        public virtual object this[string strKey]
            {
            get
                { return m_oUserHash[strKey.ToUpperInvariant()]; }
            set
                { m_oUserHash[strKey.ToUpperInvariant()] = value; }
            }

        /// <summary>
        /// Returns the collection of values.
        /// </summary>
        public virtual ICollection Values
            {
            get
                { return m_oUserHash.Values; }
            }
        }
    }
