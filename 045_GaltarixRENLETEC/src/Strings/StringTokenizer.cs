using System;
using System.Collections;

namespace Galtarix.RENLETEC.Strings
    {    
    /// <summary>
    /// Class that provides Java's StringTokenizer functionality.
    /// </summary>
    [CLSCompliant(true)]
    public class StringTokenizer
        {
        /// <summary>
        /// Constructor for StringTokenizer. Tokenizes the input string
        /// parameter into elements delimited by return, tabulation, new
        /// line and space chars.
        /// </summary>
        /// <param name="strSource">String to be tokenized.</param>
        public StringTokenizer(string strSource)
            {
            m_alElements = new ArrayList();
            m_alElements.AddRange(strSource.Split(new char[]{' ', '\t', '\n', '\r'}));
            this.RemoveEmptyStrings();
            m_strSource = strSource;
            }
    
        /// <summary>
        /// Constructor for StringTokenizer. Tokenizes the input string
        /// parameter into elements delimited by the given tokens.
        /// </summary>
        /// <param name="strSource">String to be tokenized.</param>
        /// <param name="strDelimiters">String with chars that will be used to tokenize the string.</param>
        public StringTokenizer(string strSource, string strDelimiters)
            {
            m_alElements = new ArrayList();
            m_alElements.AddRange(strSource.Split(strDelimiters.ToCharArray()));
            this.RemoveEmptyStrings();
            m_strSource = strSource;
            }

        /// <summary>
        /// Returns the number of elements in list.
        /// </summary>
        /// <returns>Number of elements in list.</returns>
        public int Count
            {
            get
                {
                return m_alElements.Count - (m_nPosition + 1);
                }
            }
        
        /// <summary>
        /// Indicates if current string has more elements.
        /// </summary>
        /// <returns>True if has more elements.</returns>
        public bool HasMoreTokens()
            {
            if (m_nPosition < m_alElements.Count - 1)
                {
                return true;
                }
            return false;
            }
        
        /// <summary>
        /// Returns next token.
        /// </summary>
        /// <returns>String with next token.</returns>
        public string NextToken()
            {
            if ((m_nPosition + 1) < m_alElements.Count)
                {
                m_nPosition++;
                return (string)m_alElements[m_nPosition];
                }
            else
                throw new System.Exception();
            }
    
        /// <summary>
        /// Returns next token.
        /// </summary>
        /// <param name="delimiters">String with chars that will be used to tokenize the string.</param>
        /// <returns>String with next token.</returns>
        public string NextToken(string delimiters)
            {
            m_alElements = new ArrayList();
            m_alElements.AddRange(m_strSource.Split(delimiters.ToCharArray()));
            RemoveEmptyStrings();
            return NextToken();
            }

        /// <summary>
        /// Method to remove empty strings from m_alElements object.
        /// </summary>
        private void RemoveEmptyStrings()
            {
            for (int i = 0; i < m_alElements.Count; i++)
                {
                if ((string)m_alElements[i] == "")
                    {
                    m_alElements.RemoveAt(i);
                    i--;
                    }
                }
            }

        private ArrayList m_alElements;
        private string m_strSource;
        private int m_nPosition = -1;
        }
    }
