/*
 * Splits a dotted version string into integer parts and a fix-number string, which are then kept
 * in settable properties. A part that is missing or not an integer stays at, or is set to, 0.
 */
using System;

namespace Galtarix.RENLETEC
{
    public class KfxVersion
    {
        #region private members
        private int m_nMajor;
        private int m_nMinor;
        private int m_nServicePack;
        private int m_nFixPack;
        private int m_nBuild;
        /// <summary>
        /// Stays "0" unless the version string has at least six tokens.
        /// </summary>
        private string m_strFixNumber = "0";
        #endregion

        /// <summary>
        /// A null or empty string skips all parsing, so every number stays 0 and FixNumber stays
        /// "0".
        /// </summary>
        public KfxVersion(string strKfxVersionNum)
        {
            ParseKfxVersion(strKfxVersionNum);
        }

        #region properties
        public int Major
        {
            get
            {
                return m_nMajor;
            }

            set
            {
                m_nMajor = value;
            }
        }

        public int Minor
        {
            get
            {
                return m_nMinor;
            }

            set
            {
                m_nMinor = value;
            }
        }

        public int ServicePack
        {
            get
            {
                return m_nServicePack;
            }

            set
            {
                m_nServicePack = value;
            }
        }

        public int FixPack
        {
            get
            {
                return m_nFixPack;
            }

            set
            {
                m_nFixPack = value;
            }
        }

        public string FixNumber
        {
            get
            {
                return m_strFixNumber;
            }

            set
            {
                m_strFixNumber = value;
            }
        }

        public int Build
        {
            get
            {
                return m_nBuild;
            }

            set
            {
                m_nBuild = value;
            }
        }
        #endregion

        #region private methods
        /// <summary>
        /// Splits on '.' and fills parts by token count. "10.1.250" gives Major 10, Minor 1, Build
        /// 250. With four or five tokens, only the first three are read. With "10.1.2.3.4.500",
        /// Build is first set to 2 and then overwritten with 500; ServicePack gets 2 from the same
        /// third token, FixPack gets 3 and FixNumber gets "4".
        /// </summary>
        protected void ParseKfxVersion(string strKfxVersion)
        {
            if (!string.IsNullOrEmpty(strKfxVersion))
            {
                string[] strTokens = strKfxVersion.Split((".").ToCharArray());

                if (strTokens.Length >= 1)
                {
                    Major = TryParseInt(strTokens[0]);
                }

                if (strTokens.Length >= 2)
                {
                    Minor = TryParseInt(strTokens[1]);
                }

                if (strTokens.Length >= 3)
                {
                    Build = TryParseInt(strTokens[2]);
                }

                if (strTokens.Length >= 6)
                {
                    ServicePack = TryParseInt(strTokens[2]);
                    FixPack = TryParseInt(strTokens[3]);
                    FixNumber = strTokens[4];
                    Build = TryParseInt(strTokens[5]);
                }
            }
        }

        /// <summary>
        /// Makes parsing lenient: "", "abc" or an out-of-range number such as "99999999999" all
        /// return 0 rather than throwing.
        /// </summary>
        protected int TryParseInt(string strNumber)
        {
            int nParsedValue = 0;

            bool bParsed = false;
            bParsed = int.TryParse(strNumber, out nParsedValue);

            if (bParsed)
            {
                return nParsedValue;
            }
            return 0;
        }
        #endregion
    }
}
