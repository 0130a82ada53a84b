/*
 * Holds the values for one ImgCompressOpt row, built one of two ways. The explicit constructor is
 * used for preset rows: it marks them read-only, enables colour compression and sets JpegQuality
 * to 0. The packed constructor unpacks one JPEG-quality integer into separate settings and marks
 * the row not read-only. The two static presets feed the fixed rows that ImgCompressOptUpgrader
 * inserts.
 */
namespace Galtarix.DatabaseMaintenance.Version9_0
{
    /// <summary>
    /// Structure to hold data for an ImgCompressOpt table row.
    /// </summary>
    internal struct ImageCompressionOptions
    {
        /// <summary>
        /// These are mutable static fields of a struct, so each read hands back a copy of the
        /// value.
        /// </summary>
        public static ImageCompressionOptions None = new ImageCompressionOptions(Resources.strNone, 1, 5, 5, 5);

        public static ImageCompressionOptions GaltarixPDF = new ImageCompressionOptions(Resources.strGaltarixPDF, 1, 4, 3, 3);

        private string m_strName;
        private bool m_bColorCompressionEnabled;

        private int m_nDetectPictures;
        private int m_nPictureQuality;
        private int m_nBackgroundQuality;
        private int m_nSensitivity;
        private int m_nReadOnly;
        private int m_nJpeqQuality;

        public ImageCompressionOptions(string strName, int nDetectPictures,
            int nPictureQuality, int nBackgroundQuality, int nSensitivity)
        {
            m_strName = strName;
            m_bColorCompressionEnabled = true;

            m_nDetectPictures = nDetectPictures;
            m_nPictureQuality = nPictureQuality;
            m_nBackgroundQuality = nBackgroundQuality;
            m_nSensitivity = nSensitivity;

            m_nReadOnly = 1;
            m_nJpeqQuality = 0;
        }

        /// <summary>
        /// Unpacks by bit position: bit 31 is the colour flag, bit 30 detect pictures, bits 16–18
        /// picture quality, bits 19–21 background quality, bits 22–24 sensitivity, and bits 0–14
        /// the JPEG quality. For example, 0xC1530032 gives flag true, detect 1, picture 3,
        /// background 2, sensitivity 5, JPEG 50.
        /// </summary>
        public ImageCompressionOptions(string strName, int nJpeqQuality)
        {
            m_strName = strName;
            // The int is sign-extended to long before masking, so this is true exactly when the
            // value is negative.
            m_bColorCompressionEnabled = (nJpeqQuality & 0x80000000L) != 0L;

            m_nDetectPictures = (nJpeqQuality & 0x40000000) >> 30;
            m_nPictureQuality = (nJpeqQuality & 0x70000) >> 16;
            m_nBackgroundQuality = (nJpeqQuality & 0x380000) >> 19;
            m_nSensitivity = (nJpeqQuality & 0x1C00000) >> 22;
            m_nReadOnly = 0;
            m_nJpeqQuality = nJpeqQuality & 0x7FFF;
        }

        public string Name
        {
            get
            {
                return m_strName;
            }
        }

        public bool ColorCompressEnabled
        {
            get
            {
                return m_bColorCompressionEnabled;
            }
        }

        public int DetectPictures
        {
            get
            {
                return m_nDetectPictures;
            }
        }

        public int PictureQuality
        {
            get
            {
                return m_nPictureQuality;
            }
        }

        public int BackgroundQuality
        {
            get
            {
                return m_nBackgroundQuality;
            }
        }

        public int Sensitivity
        {
            get
            {
                return m_nSensitivity;
            }
        }

        public int ReadOnly
        {
            get
            {
                return m_nReadOnly;
            }
        }

        public int JpegQuality
        {
            get
            {
                return m_nJpeqQuality;
            }
        }
    }
}
