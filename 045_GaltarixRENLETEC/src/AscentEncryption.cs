/*
 * XORs the low byte of each UTF-16 character with a key that changes after every byte, and turns
 * comma-separated character codes back into a string. Each EncryptStringAscii call rebuilds the
 * key and resets the index, so calls stay independent even though EncryptByte rewrites the key
 * array.
 */
using System;
using System.Text;

namespace Galtarix.RENLETEC
    {
    /// <summary>
    /// The suite's password scrambling (as in DBCopy's CEncryption): each
    /// character is XORed with a rolling key; user passwords are stored as
    /// comma-separated character codes.
    /// </summary>
    public class AscentEncryption
        {
        private string m_strPassword = "atlantis";
        private int m_nPasswordIndex;
        private byte[] m_abytePassword;

        /// <summary>
        /// Scrambles the low byte of each character; NUL becomes U+0100.
        /// </summary>
        public string EncryptStringAscii(string strIn)
            {
            if (string.IsNullOrEmpty(strIn))
                {
                return strIn;
                }
            m_abytePassword = Encoding.Unicode.GetBytes(m_strPassword);
            // The low byte of character i sits at index 2i, so stepping by two leaves every high
            // byte unchanged.
            byte[] abyteIn = Encoding.Unicode.GetBytes(strIn);
            m_nPasswordIndex = 0;
            for (int i = 0; i < abyteIn.Length; i += 2)
                {
                EncryptByte(ref abyteIn[i]);
                }
            // A low byte scrambled to 0 over a zero high byte would give NUL; the replacement
            // keeps NULs out of the result.
            return Encoding.Unicode.GetString(abyteIn).Replace('\u0000', '\u0100');
            }

        /// <summary>
        /// "65,66" gives "AB".
        /// </summary>
        public static string CharCodesToString(string strCharCodes)
            {
            if (string.IsNullOrEmpty(strCharCodes))
                {
                return strCharCodes;
                }
            StringBuilder sb = new StringBuilder();
            foreach (string strCode in strCharCodes.Split(','))
                {
                // A blank entry, e.g. from "65,,66", makes int.Parse throw.
                sb.Append((char)int.Parse(strCode.Trim()));
                }
            return sb.ToString();
            }

        private void EncryptByte(ref byte bytIn)
            {
            bytIn = (byte)(bytIn ^ m_abytePassword[m_nPasswordIndex]);
            // The mask keeps the product's low byte; at index 0 the product is 0, so only the
            // first XOR acts.
            bytIn = (byte)((bytIn ^ (m_abytePassword[m_nPasswordIndex] * m_nPasswordIndex)) & 0xFF);
            if (m_nPasswordIndex < m_abytePassword.Length - 1)
                {
                m_abytePassword[m_nPasswordIndex] = (byte)((m_abytePassword[m_nPasswordIndex] + m_abytePassword[m_nPasswordIndex + 1]) & 0xFF);
                m_nPasswordIndex++;
                }
            else
                {
                // The index wraps to 1, not 0, so key byte 0 serves only the first character.
                m_abytePassword[m_nPasswordIndex] = (byte)((m_abytePassword[m_nPasswordIndex] + m_abytePassword[1]) & 0xFF);
                m_nPasswordIndex = 1;
                }
            }
        }
    }
