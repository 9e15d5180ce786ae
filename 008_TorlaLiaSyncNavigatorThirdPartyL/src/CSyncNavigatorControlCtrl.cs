/*
 * Wraps a SOAP service client so callers sign in once and then make project calls without passing
 * credentials again. Connect stores the ID and password, replaces any earlier client, can point it
 * at a host:port address, and sends the version string. Each later DBSYNC_ method sends the stored
 * credentials with its own arguments through that same client. Connect must run first, since
 * m_query stays null until then.
 */
namespace TorlaLia.SyncNavigator.ThirdPartyLib
{
    public class CSyncNavigatorControlCtrl
    {
        private string m_cacheUserID;
        private string m_cacheUserPwd;

        private void CreateClient()
        {
            // Closing the old client first leaves only one open client after a repeated Connect.
            ReleaseClient();
            m_query = new ThirdPartyQuery.ThirdPartyQueryClient();
        }
        private void ReleaseClient()
        {
            if (m_query != null)
            {
                m_query.Close();
                m_query = null;
            }
        }

        public long Connect(string validID, string validPwd,string address)
        {
            string realAddress = address;

            if(string.IsNullOrEmpty(realAddress))
                realAddress = "localhost:9001";

            string finaladdress = string.Format("http://{0}/entry/Soap", realAddress);

            // These are kept whatever the server returns, and every later call reuses them.
            m_cacheUserID = validID;
            m_cacheUserPwd = validPwd;

            //connection management
            CreateClient();
            // With no address given the client keeps the configured endpoint, which the monitor's settings window writes.
            if (!string.IsNullOrEmpty(address))
                m_query.Endpoint.Address = new System.ServiceModel.EndpointAddress(finaladdress);

            //connection establish
            return m_query.Connect(m_cacheUserID, m_cacheUserPwd, m_currentVersion);

        }
        //UID MANAGEMENT
        public long DBSYNC_FindUIDByName(string projectName)
        {
            // The id returned here is what the other DBSYNC_ methods take.
            return m_query.DBSYNC_FindUIDByName(m_cacheUserID, m_cacheUserPwd, projectName);
        }
        public bool DBSYNC_IsProjectRunning(long uid)
        {
            return m_query.DBSYNC_IsProjectRunning(m_cacheUserID, m_cacheUserPwd, uid);
        }
        public long DBSYNC_StartProject(long uid)
        {
            return m_query.DBSYNC_StartProject(m_cacheUserID, m_cacheUserPwd,uid);
        }
        public long DBSYNC_GetProjectState(long uid)
        {
            return m_query.DBSYNC_GetProjectState(m_cacheUserID, m_cacheUserPwd, uid);
        }
        //PARSE MESSAGE TEXT & CODE
        public string DBSYNC_ParseDBLogMessage(long uid, string text)
        {
            // The uid goes to the service as its code argument.
            return m_query.DBSYNC_ParseDBLogMessage(m_cacheUserID, m_cacheUserPwd, uid, text);
        }

        private ThirdPartyQuery.ThirdPartyQueryClient m_query = null;
        /// <summary>
        /// Sent as the messageVersion argument of Connect.
        /// </summary>
        private string m_currentVersion = "1.1.2";

    }

}
