/*
 * Builds a JSON fragment that lists the additional places of business for one party premise, so it
 * can be appended to a larger request body. RegAddtinalPlace loads the matching
 * PartyAdditionalPlace rows that are not deleted and wraps each one in braces inside an "adbzdtls"
 * array. GetPostString writes one place's address, contact, possession and business-nature fields.
 * GetValue looks up the possession and business-nature texts through the shared context ent, which
 * RegAddtinalPlace creates before either helper runs.
 */
using System;
using System.Collections.Generic;
using System.Data.Entity;
using System.Linq;
using GstRegistration;
using ClientByTalmeRia;
namespace AutoPostRequest
{
    class RegisterAdditionalPlace : ExecuteRequest
    {
        gstrcomp2Entities1 ent;
        List<PartyAdditionalPlace> objPlaceList;
        /// <summary>
        /// Each call to RegAddtinalPlace builds a new entity context on this one connection object.
        /// </summary>
        System.Data.EntityClient.EntityConnection connection = new System.Data.EntityClient.EntityConnection(Utility.getconstr());
        public RegisterAdditionalPlace(ExecuteRequest exreq)
        {
            // Copies the caller's session objects so that this instance works with the same
            // cookies, request and response.
            this.cookies = exreq.cookies;
            this.request = exreq.request;
            this.response = exreq.response;

        }
        public string RegAddtinalPlace(decimal partyid, decimal partypremiseid, ref string res)
        {
            string returntext = string.Empty;
            // GetValue reads ent, so this assignment must happen before any GetPostString call.
            ent = new gstrcomp2Entities1(connection);
            objPlaceList = ent.PartyAdditionalPlaces.Where(p => p.PartyID == partyid && p.PartyPremiseID == partypremiseid && p.delflag == 0).ToList();
            if (objPlaceList != null && objPlaceList.Count > 0)
            {
                // The leading comma lets the fragment follow an existing JSON field. When no rows
                // match, the method returns an empty string and adds nothing.
                returntext = ",\"adbzdtls\":[";
                foreach (PartyAdditionalPlace objPartyAdditionalPlace in objPlaceList)
                {
                    returntext += "{";
                    returntext += GetPostString(objPartyAdditionalPlace, ref res);
                    returntext += "},";
                }
                // Replaces the comma after the last object with the closing bracket, for example
                // ,"adbzdtls":[{…},{…}].
                returntext = returntext.Substring(0, returntext.Length - 1) + "]";
            }
            return returntext;
        }

        private string GetPostString(PartyAdditionalPlace objPartyAdditionalPlace, ref string res)
        {
            string returnvalue = "\"add\":{\"stcd\":\"" + objPartyAdditionalPlace.StateCode + "\",\"bno\":\"" + objPartyAdditionalPlace.BuildingNo + "\",\"flno\":\"" + objPartyAdditionalPlace.FloorNo + "\",\"bnm\":\"" + objPartyAdditionalPlace.BuildingName + "\",\"st\":\"" + objPartyAdditionalPlace.StreetRoad + "\",\"loc\":\"" + objPartyAdditionalPlace.Area + "\",\"dst\":\"" + objPartyAdditionalPlace.City + "\",\"pncd\":\"" + objPartyAdditionalPlace.PIN + "\"}," +
               "\"contdtls\":{\"em\":\"" + objPartyAdditionalPlace.Email + "\",\"mbno\":\"" + objPartyAdditionalPlace.Mobile + "\",\"tlphno\":\"" + objPartyAdditionalPlace.PhoneNo + "\",\"fxno\":\"" + objPartyAdditionalPlace.FAXNo + "\"}," +
               "\"psnt\":\"" + GetValue(objPartyAdditionalPlace, "psnt") + "\",\"ntbz\":[" + GetValue(objPartyAdditionalPlace, "ntbz") + "]";
            return returnvalue;
        }
        private string GetValue(PartyAdditionalPlace objPartyAdditionalPlace, string Key)
        {
            string retvalue = string.Empty;
            switch (Key)
            {
                case "psnt":
                    // If no possession row has this ID, "psnt" is written as an empty string.
                    NatureofPossession objnatureofpossession = ent.NatureofPossessions.Where(p => p.ID == objPartyAdditionalPlace.NatureofPossessionID).FirstOrDefault();
                    if (objnatureofpossession != null)
                    {
                        retvalue = objnatureofpossession.Value;
                    }
                    break;
                case "ntbz":
                    List<decimal?> natBusIdList = ent.AdditionalPlaceBusinesses.Where(p => p.AdditionalPlaceID == objPartyAdditionalPlace.ID && p.delflag == 0).Select(p=>p.NatureBusinessID).ToList();
                    if (natBusIdList != null)
                    {
                        foreach (decimal _Id in natBusIdList)
                        {
                            // Each business-nature ID is looked up separately; IDs with no master
                            // row, or with a blank value, are skipped.
                            NatureofBusinessMaster objNatBusiMaster = ent.NatureofBusinessMasters.Where(p => p.ID == _Id).FirstOrDefault();
                            if (objNatBusiMaster != null && objNatBusiMaster.Value.Trim().Length > 0)
                            {
                                retvalue += "\"" + objNatBusiMaster.Value.Trim() + "\",";
                            }
                        }
                    }
                    // Strips the final comma, so values X and Y become "X","Y". If nothing was
                    // found, the ntbz array is written as [].
                    if (retvalue.Length > 0) 
                    { 
                      retvalue = retvalue.Substring(0, retvalue.Length - 1);
                    }
                    break;
                default:
                    break;
            }
             return retvalue;
        }        
    }
}
