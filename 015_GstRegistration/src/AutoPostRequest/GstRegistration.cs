// The tax portal's client, which no file holds, written from its callers (postTest, LiveStatus, Verification and
// RegisterAdditionalPlace): one portal session (its cookies) with the captcha, sign-in, the registration of a
// party's premises, sign-out and the status search. The portal's address is the setting GstPortal.
using System;
using System.Configuration;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;
using GstRegistration;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

namespace AutoPostRequest
{
    [Serializable]
    public class ExecuteRequest
    {
        public CookieContainer cookies = new CookieContainer();
        [NonSerialized] public HttpWebRequest request;
        [NonSerialized] public HttpWebResponse response;

        /// <summary>Sends a request to the portal in this session: a GET, or a POST of the body as JSON; the answer's
        /// bytes, also when the portal refuses (response holds its status).</summary>
        protected byte[] Execute(string path, object body = null)
        {
            request = (HttpWebRequest)WebRequest.Create(ConfigurationManager.AppSettings["GstPortal"] + path);
            request.CookieContainer = cookies;
            if (body != null)
            {
                byte[] json = Encoding.UTF8.GetBytes(body as string ?? JsonConvert.SerializeObject(body));
                request.Method = "POST";
                request.ContentType = "application/json";
                using (Stream stream = request.GetRequestStream()) stream.Write(json, 0, json.Length);
            }
            try
            {
                response = (HttpWebResponse)request.GetResponse();
            }
            catch (WebException e) when (e.Response != null)
            {
                response = (HttpWebResponse)e.Response;
            }
            using (response)
            using (var answer = new MemoryStream())
            {
                response.GetResponseStream().CopyTo(answer);
                return answer.ToArray();
            }
        }

        /// <summary>The portal's JSON answer; its "message" is the error when the portal refused.</summary>
        protected JObject ExecuteJson(string path, object body, out string errorMessage)
        {
            JObject answer = JObject.Parse(Encoding.UTF8.GetString(Execute(path, body)));
            errorMessage = response.StatusCode == HttpStatusCode.OK ? "" : (string)answer["message"];
            return answer;
        }
    }

    [Serializable]
    public class GstRegistration : ExecuteRequest
    {
        /// <summary>A new captcha for this session: the image, base64.</summary>
        public string LoadCaptcha() => Convert.ToBase64String(Execute("services/captcha"));

        public bool Login(string userName, string password, string captcha, out string errorMessage)
        {
            ExecuteJson("services/authenticate", new { username = userName, password, captcha }, out errorMessage);
            return errorMessage == "";
        }

        /// <summary>Posts the registration of the party's premises (its business, principal and additional places);
        /// errorMessage is the portal's answer: the ARN, or why it refused.</summary>
        public void RegisterDetails(decimal partyId, decimal premiseId, ref string errorMessage)
        {
            var ent = new gstrcomp2Entities1(new System.Data.EntityClient.EntityConnection(Utility.getconstr()));
            PartyMaster party = ent.PartyMasters.First(p => p.ID == partyId);
            PartyPremise premise = ent.PartyPremises.First(p => p.ID == premiseId);
            string registration = JsonConvert.SerializeObject(new
            {
                pan = party.PANNo,
                lgnm = party.LegalNameasperState,
                trdnm = party.TradeName,
                ctb = ent.Constitutions.Where(c => c.Id == party.ConstitutionMasterID).Select(c => c.Value).FirstOrDefault(),
                stcd = premise.StateCode,
                pradr = new
                {
                    add = new { stcd = premise.StateCode, bno = premise.BuildingNumber, flno = premise.FloorNumber, bnm = premise.PremiseName, st = premise.Street, loc = premise.Locality, dst = premise.City, pncd = premise.PIN },
                    contdtls = new { em = premise.Email, mbno = premise.Mobile, tlphno = premise.PhoneNo, fxno = premise.FAXNo },
                    psnt = premise.NatureofPossessionID,
                    ntbz = ent.PartyPremiseNatureBusinesses.Where(n => n.PartyPremiseId == premiseId && n.delflag == 0).Select(n => n.NatureofBusinessId).ToList(),
                },
            });
            string places = new RegisterAdditionalPlace(this).RegAddtinalPlace(partyId, premiseId, ref errorMessage);
            JObject answer = ExecuteJson("services/registration", registration.Substring(0, registration.Length - 1) + places + "}", out errorMessage);
            if (errorMessage == "") errorMessage = "Registration submitted. ARN: " + answer["arn"];
        }

        public void Logout() => Execute("services/logout");

        /// <summary>A new captcha for the status search: the image, base64.</summary>
        public string LoadStatusCaptcha() => LoadCaptcha();

        /// <summary>The status of the registration found by searchBy ("pan") and value in the state; "" and the
        /// portal's message when it finds none or refuses the captcha.</summary>
        public string CheckStatus(string state, string searchBy, string value, string captcha, out string errorMessage)
        {
            return (string)ExecuteJson("services/search/status", new { stcd = state, type = searchBy, value, captcha }, out errorMessage)["status"] ?? "";
        }
    }
}
