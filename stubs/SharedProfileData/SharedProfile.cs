// Stand-in for the native shared-login COM object: the logged-in profile that the modules share; here it is shared by the ProfileCapture objects of one process.
namespace SharedProfileData
{
    public class SharedProfile
    {
        static readonly object sm_oLock = new object();
        static bool sm_bLoggedIn;
        static string sm_strUserName, sm_strUserDesc, sm_strUserID;
        static int sm_lUserProfileID, sm_lTimeOut;

        public bool IsLoggedIn
        {
            get { lock (sm_oLock) return sm_bLoggedIn; }
        }

        public void Write(string strUserName, string strUserDesc, int lUserProfileID, string strUserID, int lTimeOut)
        {
            lock (sm_oLock)
            {
                sm_strUserName = strUserName;
                sm_strUserDesc = strUserDesc;
                sm_lUserProfileID = lUserProfileID;
                sm_strUserID = strUserID;
                sm_lTimeOut = lTimeOut;
                sm_bLoggedIn = true;
            }
        }

        public void Read(ref string strUserName, ref string strUserDesc, ref int lUserProfileID, ref string strUserID, ref int lTimeOut)
        {
            lock (sm_oLock)
            {
                strUserName = sm_strUserName;
                strUserDesc = sm_strUserDesc;
                lUserProfileID = sm_lUserProfileID;
                strUserID = sm_strUserID;
                lTimeOut = sm_lTimeOut;
            }
        }
    }
}
