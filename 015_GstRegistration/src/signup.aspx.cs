/*
 * Creates a new login on postback once the captcha and the page validators pass. Registration
 * rejects any login id the availability procedure already counts. Otherwise it inserts a
 * partymasterlogin with party and premises ids of 0, reads that row back by username and party id
 * 0, stores the entered email against its Id through inserttempemail, and then shows the msform
 * element.
 */
using System;
using System.Linq;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using System.Data.EntityClient;
namespace GstRegistration
{
    public partial class signup : System.Web.UI.Page
    {
        gstrcomp2Entities1 ent;
        EntityConnection connection = new System.Data.EntityClient.EntityConnection(Utility.getconstr());
        
        /// <summary>
        /// Never changed in the shown code, so every login created here gets premiseid 0 and
        /// partyid 0, the party id that ForgotIris searches on.
        /// </summary>
        int id = 0;
        int partyid = 0;
        protected void Page_Load(object sender, EventArgs e)
        {
           
            ent = new gstrcomp2Entities1(connection);
            Encryption64 e1 = new Encryption64();

            if (IsPostBack)
            {
                // The captcha is checked first, so a wrong captcha skips validation and
                // Registration entirely.
                Captcha1.ValidateCaptcha(txt_captcha.Text.Trim());

                if (Captcha1.UserValidated)
                {
                    Page.Validate();
                    if (Page.IsValid)
                    {
                        Registration();
                    }
                }
                else
                {
                    msg.InnerText = "Invalid Captcha";

                }
            }
            // Applied on every request, so any text in msg renders red and bold.
            msg.Style.Add(HtmlTextWriterStyle.Color, "red");
                msg.Style.Add(HtmlTextWriterStyle.FontWeight, "bolder");

        }

        
        private void Registration()
        {

            if (uid.Value.Trim().Trim() != "")
            {
                Decimal? countuser = 0;
                // Sums countuser over all returned rows; any total above 0, such as one row with
                // 1, means the id is taken.
                foreach (var dr in ent.checkavailabilityofusernew(uid.Value.Trim()))
                {

                    countuser = countuser + dr.countuser;
                }
                if (countuser > 0) { msg.InnerText = "Login id exist."; msg.Style.Add(HtmlTextWriterStyle.Color, "red");
                    msg.Style.Add(HtmlTextWriterStyle.FontWeight, "bolder"); return; }


                partymasterlogin newLogin = new partymasterlogin();
                newLogin.partyid = (decimal)partyid;
                newLogin.premiseid = (decimal)id;
                newLogin.username = uid.Value.Trim();
                newLogin.password = pwd.Value.Trim();
                newLogin.dateofcreation = DateTime.Now.ToString();
                ent.partymasterlogins.AddObject(newLogin);
                ent.SaveChanges();
                // Read back after SaveChanges to get the stored Id used as the tempemails key.
                var createdLogin = (from ob in ent.partymasterlogins where ob.username==uid.Value.Trim() && ob.partyid==0 select ob).FirstOrDefault();
                if (createdLogin != null)
                {
                    ent.inserttempemail(txtemail.Value.Trim(), Convert.ToInt32(createdLogin.Id));
                    

                }
                msform.Style.Add(HtmlTextWriterStyle.Display, "block");
            }
        }
    }
}
