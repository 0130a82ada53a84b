/*
 * Holds connection settings: server address, a user name and password, a second name and password
 * for authentication, and a Windows-authentication flag; UserName starts empty, other strings
 * null.
 */
using System;

namespace Galtarix.Connector.TotalAgility.Configuration
{
    public class LoginConfigurationData
    {
        public LoginConfigurationData()
        {
            UserName = string.Empty;
        }

        public Uri ServerUrl { get; set; }

        public string UserName { get; set; }

        public string UserPassword { get; set; }

        public string AuthUserName { get; set; }

        public string AuthPassword { get; set; }

        public bool WebServiceWindowsAuth { get; set; }
    }
}
