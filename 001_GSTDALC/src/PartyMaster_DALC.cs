/*
 * Reads, checks, updates and deletes party records by turning each stored-procedure call into one
 * "@ProcName" string and handing it to BaseDAC. The party list methods pick the procedure from two
 * global settings on ApplicationRegistration_DALC. The party master type chooses between the
 * Sp_PartyMaster and Sp_PartyAll families. The party level chooses the HO, BRANCH or UNIT variant,
 * which takes no ID, the assessee ID, or the assessee and premise IDs. Parameters follow the
 * procedure name as name and value pieces joined with "!". Each query method catches its own
 * exceptions, reports them through webex and returns what it had by then: an empty DataSet or
 * false if the data call failed.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Data;
using System.Windows.Forms;
using BrasatiaException;
using GSTUtility;
using GSTEntity;
using System.Data.SqlClient;
using MySql.Data.MySqlClient;


namespace GSTDALC
{
    public class PartyMaster_DALC : BaseDALC
    {
        /// <summary>
        /// Parameter map passed to BaseDAC.GetAll. Each query method replaces it with a new
        /// dictionary before filling it, so it only holds the entries of the latest call on this
        /// instance.
        /// </summary>
        Dictionary<string, string> dctprms;

        public PartyMaster_DALC()
        {

        }

        public DataSet GetDataPartylist(double Assesseeid, double PremiseId, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet ds = new DataSet();
            dctprms = new Dictionary<string, string>();
            try
            {
                // Any type other than PartyMaster falls through to the Sp_PartyAll procedures,
                // which take the same parameters at each level.
                if (ApplicationRegistration_DALC.GlobalPartyMasterType == PartyMasterType.PartyMaster)
                {

                    if ((int)(ApplicationRegistration_DALC.GlobalPartyLevel) == 1)
                    {
                        // Level 1 sends the bare procedure name, so Assesseeid and PremiseId are
                        // ignored.
                        AddParameter(dctprms, "@ProcName", "Sp_PartyMaster_GetAll_HO");
                    }
                    else if ((int)(ApplicationRegistration_DALC.GlobalPartyLevel) == 2)
                    {

                        AddParameter(dctprms, "@ProcName", "Sp_PartyMaster_GetAll_BRANCH" + "!" + "@AssesseeID" + "!" + Assesseeid);
                    }
                    else
                    {

                        // Every level value other than 1 or 2, including 0 or a negative value,
                        // lands here and selects the UNIT procedure.
                        AddParameter(dctprms, "@ProcName", "Sp_PartyMaster_GetAll_UNIT" + "!" + "@AssesseeID" + "!" + Assesseeid + "!" + "@PREMISEID" + "!" + PremiseId);
                    }
                }
                else
                {
                    if ((int)(ApplicationRegistration_DALC.GlobalPartyLevel) == 1)
                    {
                        AddParameter(dctprms, "@ProcName", "Sp_PartyAll_GetAll_HO");
                    }
                    else if ((int)(ApplicationRegistration_DALC.GlobalPartyLevel) == 2)
                    {

                        AddParameter(dctprms, "@ProcName", "Sp_PartyAll_GetAll_BRANCH" + "!" + "@AssesseeID" + "!" + Assesseeid);
                    }
                    else
                    {

                        AddParameter(dctprms, "@ProcName", "Sp_PartyAll_GetAll_UNIT" + "!" + "@AssesseeID" + "!" + Assesseeid + "!" + "@PREMISEID" + "!" + PremiseId);
                    }


                }


                // The whole call travels as the single "@ProcName" entry. If GetAll throws, ds
                // stays the empty DataSet created above.
                ds = BaseDAC.GetAll(this, dctprms, ref webexception);
                // Reported after every completed call, whether or not rows came back.
                webex.BrasatiaInformation(MessageInfo.GS00024.ToString());
            }
            catch (Exception ex)
            {
                // Failures are not rethrown: the DC_2 code and the wrapped exception go to webex,
                // and the caller gets ds as it stood.
                webex.BrasatiaInformation(BrasatiaMessageCodes.DC_2.ToString());
                webex.BrasatiaException(BrasatiaExceptions.CommonError(ex));
            }

            return ds;
        }

        public DataSet GetDataParty_ById(int prmPartyId, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet ds = new DataSet();
            dctprms = new Dictionary<string, string>();
            try
            {
                string strProc = string.Concat("Sp_PartyMaster_ID!@ID!", prmPartyId);
                AddParameter(dctprms, "@ProcName", strProc);
                ds = BaseDAC.GetAll(this, dctprms, ref webexception);
                webex.BrasatiaInformation(MessageInfo.GS00024.ToString());
            }
            catch (Exception ex)
            {
                webex.BrasatiaInformation(BrasatiaMessageCodes.DC_2.ToString());
                webex.BrasatiaException(BrasatiaExceptions.CommonError(ex));
            }

            return ds;
        }

        /// <summary>
        /// Deletes through Sp_PartyMaster_Delete, scoped by assessee and premise, whatever the
        /// party master type or level. The result is BaseDAC.Delete's status, or false if anything
        /// throws.
        /// </summary>
        public bool DeletePartyMaster(double Assesseeid, double PremiseId, ref BrasatiaException.BrasatiaException webexception)
        {
            bool blnStatus = false;
            try
            {
                // No dictionary is used here; the assembled string goes straight to
                // BaseDAC.Delete, so dctprms is left as the previous call set it.
                string StrProc = "Sp_PartyMaster_Delete!" + "@AssesseeID" + "!" + Assesseeid + "!" + "@PREMISEID" + "!" + PremiseId;
                blnStatus = BaseDAC.Delete(this, StrProc, ref webexception);
                webex.BrasatiaInformation(MessageInfo.GS00024.ToString());
            }
            catch (Exception ex)
            {
                blnStatus = false;
                webex.BrasatiaInformation(BrasatiaMessageCodes.DC_2.ToString());
                webex.BrasatiaException(BrasatiaExceptions.CommonError(ex));
            }
            return blnStatus;
        }

        public DataSet API_GetDataPartylist(double Assesseeid, double PremiseId, ref BrasatiaException.BrasatiaException webexception, string PartyCode)
        {
            DataSet ds = new DataSet();
            dctprms = new Dictionary<string, string>();
            try
            {
                // PartyCode becomes an N-prefixed quoted literal with its apostrophes doubled;
                // e.g. O'Hara becomes N'O''Hara'. A null code yields N'' because string
                // concatenation treats null as empty.
                string StrPartyCode = "N'" + EscapeSqlLiteral(PartyCode) + "'";
                if (ApplicationRegistration_DALC.GlobalPartyMasterType == PartyMasterType.PartyMaster)
                {

                    if ((int)(ApplicationRegistration_DALC.GlobalPartyLevel) == 1)
                    {

                        // At level 1 only the party code is sent, with no assessee or premise
                        // scope.
                        AddParameter(dctprms, "@ProcName", "Sp_PartyMaster_GetAll_HO" + "!" + "@PartyCode" + "!" + StrPartyCode);
                    }
                    else if ((int)(ApplicationRegistration_DALC.GlobalPartyLevel) == 2)
                    {

                        AddParameter(dctprms, "@ProcName", "Sp_PartyMaster_GetAll_BRANCH" + "!" + "@AssesseeID" + "!" + Assesseeid + "!" + "@PartyCode" + "!" + StrPartyCode);
                    }
                    else
                    {

                        AddParameter(dctprms, "@ProcName", "Sp_PartyMaster_GetAll_UNIT" + "!" + "@AssesseeID" + "!" + Assesseeid + "!" + "@PREMISEID" + "!" + PremiseId + "!" + "@PartyCode" + "!" + StrPartyCode);
                    }
                }
                else
                {
                    if ((int)(ApplicationRegistration_DALC.GlobalPartyLevel) == 1)
                    {

                        AddParameter(dctprms, "@ProcName", "Sp_PartyAll_GetAll_HO" + "!" + "@PartyCode" + "!" + StrPartyCode);
                    }
                    else if ((int)(ApplicationRegistration_DALC.GlobalPartyLevel) == 2)
                    {

                        AddParameter(dctprms, "@ProcName", "Sp_PartyAll_GetAll_BRANCH" + "!" + "@AssesseeID" + "!" + Assesseeid + "!" + "@PartyCode" + "!" + StrPartyCode);
                    }
                    else
                    {

                        // The UNIT variant carries three parameters, with the party code after
                        // both IDs.
                        AddParameter(dctprms, "@ProcName", "Sp_PartyAll_GetAll_UNIT" + "!" + "@AssesseeID" + "!" + Assesseeid + "!" + "@PREMISEID" + "!" + PremiseId + "!" + "@PartyCode" + "!" + StrPartyCode);
                    }

                }


                ds = BaseDAC.GetAll(this, dctprms, ref webexception);
                webex.BrasatiaInformation(MessageInfo.GS00024.ToString());
            }
            catch (Exception ex)
            {
                webex.BrasatiaInformation(BrasatiaMessageCodes.DC_2.ToString());
                webex.BrasatiaException(BrasatiaExceptions.CommonError(ex));
            }

            return ds;
        }

        /// <summary>
        /// Passes the caller's complete query text to BaseDAC.Update unchanged; nothing in this
        /// method escapes or inspects it. Returns Update's status, or false if an exception is
        /// caught.
        /// </summary>
        public bool UpdatePartyMasterData(string Query, ref BrasatiaException.BrasatiaException webexception)
        {
            bool blnStatus = false;
            try
            {

                blnStatus = BaseDAC.Update(this, Query, ref webexception);

                webex.BrasatiaInformation(MessageInfo.GS00024.ToString());

            }
            catch (Exception ex)
            {
                blnStatus = false;
                webex.BrasatiaInformation(BrasatiaMessageCodes.DC_2.ToString());
                webex.BrasatiaException(BrasatiaExceptions.CommonError(ex));
            }


            return blnStatus;
        }

        /// <summary>
        /// Looks up a party by code, GSTIN and unit code through Sp_PartyMaster_CheckUnitCodeEXist.
        /// Apostrophes in each of the three values are doubled before the values are joined onto
        /// the procedure name.
        /// </summary>
        public DataSet CheckPartyUnitCodeExist(string PartyCode, string GSTIN, string UnitCode, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet ds = new DataSet();
            dctprms = new Dictionary<string, string>();
            try
            {

                string StrPrms = "N'" + EscapeSqlLiteral(PartyCode) + "'" + "'!GSTIN" + EscapeSqlLiteral(GSTIN) + "!UnitCode" + EscapeSqlLiteral(UnitCode) + "'";
                AddParameter(dctprms, "@ProcName", "Sp_PartyMaster_CheckUnitCodeEXist" + StrPrms);


                ds = BaseDAC.GetAll(this, dctprms, ref webexception);

                webex.BrasatiaInformation(MessageInfo.GS00024.ToString());

            }
            catch (Exception ex)
            {
                webex.BrasatiaInformation(BrasatiaMessageCodes.DC_2.ToString());
                webex.BrasatiaException(BrasatiaExceptions.CommonError(ex));
            }
            return ds;
        }

        /// <summary>
        /// Asks Sp_PartyMaster_CheckPartyExist about one party code and returns the DataSet
        /// unchanged, so the caller decides what counts as existing.
        /// </summary>
        public DataSet CheckPartyExist(string PartyCode, ref BrasatiaException.BrasatiaException webexception)
        {
            DataSet ds = new DataSet();
            dctprms = new Dictionary<string, string>();
            try
            {

                string StrPrms = "N'" + EscapeSqlLiteral(PartyCode) + "'";
                AddParameter(dctprms, "@ProcName", "Sp_PartyMaster_CheckPartyExist" + "!" + "@PartyCode" + "!" + StrPrms);


                ds = BaseDAC.GetAll(this, dctprms, ref webexception);

                webex.BrasatiaInformation(MessageInfo.GS00024.ToString());

            }
            catch (Exception ex)
            {
                webex.BrasatiaInformation(BrasatiaMessageCodes.DC_2.ToString());
                webex.BrasatiaException(BrasatiaExceptions.CommonError(ex));
            }
            return ds;
        }

        /// <summary>
        /// Doubles each apostrophe so the value can sit inside a quoted SQL string. Null passes
        /// through as null, and an empty value stays empty.
        /// </summary>
        private static string EscapeSqlLiteral(string value)
        {
            if (value == null)
                return null;
            return value.Replace("'", "''");
        }

    }
}
