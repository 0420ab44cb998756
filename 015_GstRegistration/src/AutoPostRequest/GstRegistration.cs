// The tax portal's client (login, captcha, registration, status), which no file holds: declared here so that
// the portal pages (postTest, LiveStatus, Verification) and RegisterAdditionalPlace compile. Its requests to
// the portal come with issue 6 (the portal stand-in); until then each call says so.
using System;
using System.Net;

namespace AutoPostRequest
{
    [Serializable]
    public class ExecuteRequest
    {
        public CookieContainer cookies = new CookieContainer();
        [NonSerialized] public HttpWebRequest request;
        [NonSerialized] public HttpWebResponse response;
    }

    [Serializable]
    public class GstRegistration : ExecuteRequest
    {
        static NotImplementedException NotYet() => new NotImplementedException("The tax portal's client is not written yet (issue 6).");

        public string LoadCaptcha() => throw NotYet();
        public bool Login(string userName, string password, string captcha, out string errorMessage) => throw NotYet();
        public void RegisterDetails(decimal partyId, decimal premiseId, ref string errorMessage) => throw NotYet();
        public void Logout() => throw NotYet();
        public string LoadStatusCaptcha() => throw NotYet();
        public string CheckStatus(string state, string searchBy, string value, string captcha, out string errorMessage) => throw NotYet();
    }
}
