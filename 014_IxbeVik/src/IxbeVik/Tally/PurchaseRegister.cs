/*
 * Builds purchase-register entries for a reporting period from XML voucher exports that TallyBase
 * requests and returns. GetPurchaseRegisterList takes the expense path: it loads a day-book export
 * (for reverse-charge lookups) and the ledger list, then walks each voucher document through
 * CreateExpensePurchaseRegisterList and CreatePurchaseItemData. GetPurchaseUnderRCMList takes the
 * second path: one day-book document goes through CreatePurchaseRegisterList and
 * CreateVATPurchaseItemData. Both paths share instance fields for the period, filters, namespace
 * manager and result list. The public method must set those fields before any private method reads
 * them.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.Text;
using System.Xml;
using App.Resources;
using GSTUtility;
using System.Windows.Forms;
using GSTEntity.Tally;

namespace IxbeVik.Tally
{
    /// <summary>
    /// Each public call overwrites the period, filters and result list left by the previous call,
    /// so one instance holds the state of a single run at a time.
    /// </summary>
    public class PurchaseRegister : TallyBase
    {
        #region Declarations
        /// <summary>
        /// Filled from GetCurrentCompanyName on first use when null or empty, and kept for later
        /// calls.
        /// </summary>
        public string CompanyName;
        /// <summary>
        /// The result list, replaced by a fresh list on each load and returned by both public
        /// methods.
        /// </summary>
        List<GSTEntity.Tally.PurchaseRegister> listPurchaseRegister = null;
        /// <summary>
        /// Built in CreateExpensePurchaseRegisterList and reused by CreatePurchaseItemData,
        /// GetNodeDecimal and the item builders, so those must run after it is set.
        /// </summary>
        XmlNamespaceManager namespaceMgr = null;
        /// <summary>
        /// Start and end of the period set by the public methods; they go into the request dates
        /// and the per-voucher date filters.
        /// </summary>
        DateTime PeriodtFrom;
        DateTime PeriodTo;
        List<string> PurchaseVoucherType;
        /// <summary>
        /// Inventory names that CreateInventoryItemDetail accepts; when it is null, every inventory
        /// entry is rejected.
        /// </summary>
        List<string> itemList;
        /// <summary>
        /// Ledger names that select vouchers and that CreateLedgerItemDetail accepts; when it is
        /// null, no expense vouchers are read.
        /// </summary>
        List<string> expenseList;
        /// <summary>
        /// Ledger names read from itemledgersXml; a ledger entry whose name is in this list gets a
        /// different VoucherItemName.
        /// </summary>
        List<string> louNatureOfPurchaseList;
        /// <summary>
        /// Ledger document passed in by the caller; GetLedgerStatus queries it and
        /// GetPurchaseRegisterList reads louNatureOfPurchaseList from it.
        /// </summary>
        XmlDocument itemledgersXml;
        /// <summary>
        /// Day-book export that nameChecker searches to set the reverse-charge flag.
        /// </summary>
        XmlDocument _AllLedgers;
        #endregion

        #region Constructor
        public PurchaseRegister(string TallyPort, string TallyServer, string TPath) : base(TallyPort, TallyServer, TPath) { }
        #endregion

        #region Public Methods
        /// <summary>
        /// Stores the period and filters, loads the lookup documents, then parses the vouchers and
        /// returns listPurchaseRegister. If DayBook is given, its XML is the only voucher document.
        /// Otherwise one document is fetched for each voucher type. If no voucher document is
        /// obtained, LoadVouchers leaves the result list as it was, so the previous result, or null
        /// on the first call, is returned.
        /// </summary>
        public List<GSTEntity.Tally.PurchaseRegister> GetPurchaseRegisterList(DateTime PeriodFrom, DateTime PeriodTo,List<string> PurchaseVoucherType,List<string> itemlist = null,List<string> expenseList = null,XmlDocument DayBook = null,XmlDocument itmldgrs = null)
        {
            PeriodtFrom = PeriodFrom;
            this.PeriodTo = PeriodTo;
            this.PurchaseVoucherType = PurchaseVoucherType;
            this.itemList = itemlist;
            this.expenseList = expenseList;
            this.itemledgersXml = itmldgrs;
            // Needs PeriodtFrom and PeriodTo, which are set just above, because the request dates
            // come from them.
            string Ledgers = GetUnderRCMVouchers();
            try
            {
                // The new document is created before LoadXml. If parsing fails, _AllLedgers stays
                // an empty document, nameChecker finds nothing, and no voucher is flagged for
                // reverse charge.
                this._AllLedgers = new XmlDocument();
                this._AllLedgers.LoadXml(Ledgers);
                // The list is created before the selection runs. A null itemledgersXml therefore
                // leaves it empty. A failure in LoadXml above leaves its earlier value, which can
                // be null.
                louNatureOfPurchaseList = new List<string>();
                foreach (XmlNode itm in itemledgersXml.SelectNodes(SecondaryBlobLoader.GetString(11592)))
                {
                    louNatureOfPurchaseList.Add(itm.InnerText);
                }
            }
            catch (Exception)
            {
            }
            // GetVouchers returns one XML string per voucher type; a supplied DayBook is passed in
            // as a single-item list instead.
            List<string> vouchersList = new List<string>();
            if (DayBook == null)
                vouchersList = GetVouchers();
            else
                vouchersList.Add(DayBook.InnerXml);
            // The List overload of LoadVouchers sends each document to the expense path, not to
            // CreatePurchaseRegisterList.
            LoadVouchers(vouchersList);
            return listPurchaseRegister;
        }
        /// <summary>
        /// Uses only the period fields. The filters and lookup documents keep any values from an
        /// earlier GetPurchaseRegisterList call, but the VAT path reads none of them.
        /// </summary>
        public List<GSTEntity.Tally.PurchaseRegister> GetPurchaseUnderRCMList(DateTime PeriodFrom, DateTime PeriodTo)
        {
            PeriodtFrom = PeriodFrom;
            this.PeriodTo = PeriodTo;
            string vouchersList = GetUnderRCMVouchers();
            LoadVouchers(vouchersList);
            return listPurchaseRegister;
        }
        #endregion

        #region Private Methods

        /// <summary>
        /// With an empty list the result is not reset. With a non-empty list, every document's
        /// entries go into one new list.
        /// </summary>
        private void LoadVouchers(List<string> vouchersList)
        {
            if (vouchersList.Count > 0)
            {
                listPurchaseRegister = new List<GSTEntity.Tally.PurchaseRegister>();
                XmlDocument fVouchersXml = new XmlDocument();
                foreach (string s in vouchersList)
                {
                    // One XmlDocument is reused; each LoadXml replaces the previous document's
                    // content before it is parsed.
                    fVouchersXml.LoadXml(s);
                    CreateExpensePurchaseRegisterList(fVouchersXml);
                }
                fVouchersXml = null;
            }
        }

        /// <summary>
        /// Resets the result and parses a single XML string, which must be well-formed for LoadXml
        /// to succeed.
        /// </summary>
        private void LoadVouchers(string vouchersList)
        {
            listPurchaseRegister = new List<GSTEntity.Tally.PurchaseRegister>();
            XmlDocument fVouchersXml = new XmlDocument();
            fVouchersXml.LoadXml(vouchersList);
            CreatePurchaseRegisterList(fVouchersXml);
            fVouchersXml = null;
        }

        /// <summary>
        /// Turns each non-empty node into a detail with no quantity, amount or HSN. Every tax value
        /// is stored as an absolute value, so negative figures in the export become positive. A
        /// null list yields an empty list.
        /// </summary>
        private List<PurchaseItemDetail> CreateVATPurchaseItemData(XmlNodeList nodelst)
        {
            List<PurchaseItemDetail> PurchaseItemList = new List<PurchaseItemDetail>();
            PurchaseItemDetail PIData;
            if (nodelst != null)
            {
                foreach (XmlNode node in nodelst)
                {
                    if (node.ChildNodes.Count > 0)
                    {
                        PIData = new PurchaseItemDetail();
                        // The default labels are the same ones CreateInventoryItemDetail assigns;
                        // the swapped labels below are the ones CreateLedgerItemDetail uses.
                        PIData.LedgerName = GetValue(node, SecondaryBlobLoader.GetString(11776));
                        PIData.VoucherItemName = SecondaryBlobLoader.GetString(11807);
                        PIData.Narraion = SecondaryBlobLoader.GetString(3885);
                        // When the first ledger path returns this loaded marker value, the name is
                        // read from a second path and the entry is labelled like a ledger entry.
                        if (Convert.ToString(PIData.LedgerName) == SecondaryBlobLoader.GetString(11824))
                        {
                            PIData.LedgerName = GetValue(node, SecondaryBlobLoader.GetString(11845));
                            PIData.VoucherItemName = SecondaryBlobLoader.GetString(11872);
                            PIData.Narraion = SecondaryBlobLoader.GetString(4857);
                        }
                        PIData.Qty = "";
                        PIData.Amount = decimal.Zero;
                        PIData.HSNSACCode = "";
                        // Taxable and assessable values come from the same path, so they are
                        // always equal here.
                        PIData.GSTAmountDetail.TaxableValue = Math.Abs(ConvertToDecimal(GetValue(node, SecondaryBlobLoader.GetString(11887))));
                        PIData.GSTAmountDetail.AssessableValue = Math.Abs(ConvertToDecimal(GetValue(node, SecondaryBlobLoader.GetString(11887))));
                        PIData.GSTRateDetail.CGSTRate = Math.Abs(ConvertToDecimal(GetValue(node, SecondaryBlobLoader.GetString(11904))));
                        PIData.GSTAmountDetail.CGSTAmount = Math.Abs(ConvertToDecimal(GetValue(node, SecondaryBlobLoader.GetString(11925))));
                        PIData.GSTRateDetail.IGSTRate = Math.Abs(ConvertToDecimal(GetValue(node, SecondaryBlobLoader.GetString(11950))));
                        PIData.GSTAmountDetail.IGSTAmount = Math.Abs(ConvertToDecimal(GetValue(node, SecondaryBlobLoader.GetString(11971))));
                        PIData.GSTRateDetail.CessRate = Math.Abs(ConvertToDecimal(GetValue(node, SecondaryBlobLoader.GetString(11996))));
                        PIData.GSTAmountDetail.CessAmount = Math.Abs(ConvertToDecimal(GetValue(node, SecondaryBlobLoader.GetString(12017))));
                        PIData.GSTRateDetail.SGSTRate = Math.Abs(ConvertToDecimal(GetValue(node, SecondaryBlobLoader.GetString(12042))));
                        PIData.GSTAmountDetail.SGSTAmount = Math.Abs(ConvertToDecimal(GetValue(node, SecondaryBlobLoader.GetString(12063))));
                        PurchaseItemList.Add(PIData);
                    }
                }
            }
            return PurchaseItemList;
        }

        /// <summary>
        /// Quotes the name with GetXPathLiteral before splicing it between two loaded fragments, so
        /// names containing quote characters still form a valid expression. It returns true when at
        /// least one node in _AllLedgers matches.
        /// </summary>
        private bool nameChecker(string inputVarible)
        {
            string lookupValue = GetXPathLiteral(inputVarible);
            if (_AllLedgers.SelectSingleNode(string.Concat(SecondaryBlobLoader.GetString(12088), lookupValue, SecondaryBlobLoader.GetString(12149))) == null)
                return false;
            return true;
        }

        /// <summary>
        /// Returns one of three loaded status codes: one when the name matches any node in
        /// itemledgersXml, one when nothing matches, and one when the query throws. For example, a
        /// null itemledgersXml or a name that makes the expression invalid gives the third code.
        /// </summary>
        private int GetLedgerStatus(string ledgerName)
        {
            try
            {
                // ledgerName is concatenated directly, without GetXPathLiteral.
                if (itemledgersXml.SelectNodes(string.Concat(SecondaryBlobLoader.GetString(12152), ledgerName, SecondaryBlobLoader.GetString(12221))).Count > 0)
                {
                    return PrimaryBlobLoader.GetInt32(2160);
                }
                return PrimaryBlobLoader.GetInt32(2164);
            }
            catch (Exception)
            {
                return PrimaryBlobLoader.GetInt32(2168);
            }
        }

        /// <summary>
        /// Returns the day-book XML for the stored period, or an empty string when the company name
        /// is too short or the response type is not 0.
        /// </summary>
        private string GetUnderRCMVouchers()
        {
            string VouchersXpath = String.Empty;
            if (CompanyName == null || CompanyName.Equals(""))
            {
                CompanyName = GetCurrentCompanyName();
            }
            // Convert.ToString turns a null name into an empty string, so a name of four
            // characters or fewer skips the request.
            if (Convert.ToString(CompanyName).Length > 4)
            {
                // Both dates use the same loaded format string, the same one GetVouchers uses.
                string requestXml = CreateDayBookRequest(PeriodtFrom.ToString(SecondaryBlobLoader.GetString(2120)), PeriodTo.ToString(SecondaryBlobLoader.GetString(2120)));
                TallyResult responseXml = this.ProcessRequest(requestXml);
                if (GetResponseType(responseXml) == 0)
                {
                    VouchersXpath = GetResult(responseXml);
                }
            }
            return VouchersXpath;
        }

        /// <summary>
        /// Sends one request per entry in PurchaseVoucherType and keeps only the responses whose
        /// type is 0. The list can therefore be shorter than the number of types, or empty.
        /// </summary>
        private List<string> GetVouchers()
        {
            List<string> VouchersList = new List<string>();
            if (CompanyName == null || CompanyName.Equals(""))
            {
                CompanyName = GetCurrentCompanyName();
            }
            if (Convert.ToString(CompanyName).Length > 4)
            {
                foreach (string lType in PurchaseVoucherType)
                {
                    string requestXml = CreateVouchersRequest(PeriodtFrom.ToString(SecondaryBlobLoader.GetString(2120)), PeriodTo.ToString(SecondaryBlobLoader.GetString(2120)), lType);
                    TallyResult responseXml = this.ProcessRequest(requestXml);
                    if (GetResponseType(responseXml) == 0)
                    {
                        VouchersList.Add(GetResult(responseXml));
                    }
                }
            }
            return VouchersList;
        }

        /// <summary>
        /// Collects one register entry per distinct voucher key whose date falls in the period. The
        /// key is built from part of one value plus a separator and a second value. The voucher's
        /// item lines are found by searching the whole document again with both values.
        /// </summary>
        private void CreatePurchaseRegisterList(XmlDocument fVouchersXml)
        {
            if (listPurchaseRegister == null)
            {
                listPurchaseRegister = new List<GSTEntity.Tally.PurchaseRegister>();
            }
            if (fVouchersXml != null)
            {
                XmlNodeList nodesPurVoucher = null;
                try
                {
                    // A selection error is swallowed; nodesPurVoucher then stays null and no
                    // entries are added.
                    nodesPurVoucher = fVouchersXml.SelectNodes(SecondaryBlobLoader.GetString(12304));
                }
                catch (Exception)
                {
                }
                if (nodesPurVoucher != null)
                {
                    ArrayList alOfInvoiceNos = new ArrayList();
                    foreach (XmlNode node in nodesPurVoucher)
                    {
                        string strInvDate = Convert.ToString(GetValue(node, SecondaryBlobLoader.GetString(12339)).ToString());
                        // A date of this loaded length gets a loaded prefix so that it fits the
                        // fixed format ParseExact expects; any other mismatch throws from
                        // ParseExact.
                        if (strInvDate.Length == PrimaryBlobLoader.GetInt32(2172))
                        {
                            strInvDate = string.Concat(SecondaryBlobLoader.GetString(4835), strInvDate);
                        }

                        DateTime invDate = DateTime.ParseExact(strInvDate, SecondaryBlobLoader.GetString(12358), CultureInfo.InvariantCulture);

                        if (PriceLevelUtility.IsDateBetweenPeriod(PeriodtFrom, PeriodTo, invDate))
                        {
                            // A voucher value shorter than the loaded substring start plus length
                            // makes Substring throw ArgumentOutOfRangeException.
                            string tmpVchNumber = string.Concat(GetValue(node, SecondaryBlobLoader.GetString(12381)).ToString().Substring(PrimaryBlobLoader.GetInt32(2176), PrimaryBlobLoader.GetInt32(2180)), SecondaryBlobLoader.GetString(12408), GetValue(node, SecondaryBlobLoader.GetString(12411)));
                            // Keys are compared after trimming, so keys that differ only by outer
                            // spaces count once; the stored UniqueKey keeps its spaces.
                            if (!alOfInvoiceNos.Contains(Convert.ToString(tmpVchNumber.Trim())))
                            {
                                GSTEntity.Tally.PurchaseRegister pgstData = new GSTEntity.Tally.PurchaseRegister();
                                pgstData.VoucherMaster.UniqueKey = tmpVchNumber;
                                PurchaseVoucherMaster voucherMaster = pgstData.VoucherMaster;
                                // The year, month and day texts are each formatted with a loaded
                                // format string, joined in that order, and read as one decimal for
                                // Date.
                                string yearText = invDate.Year.ToString(SecondaryBlobLoader.GetString(12434));
                                string monthText = invDate.Month.ToString(SecondaryBlobLoader.GetString(12445));
                                voucherMaster.Date = ConvertToDecimal(string.Concat(yearText, monthText, invDate.Day.ToString(SecondaryBlobLoader.GetString(12445))));
                                pgstData.VoucherMaster.PartyLedgerName = GetValue(node, SecondaryBlobLoader.GetString(12452));
                                pgstData.VoucherMaster.ReferenceNumber = "";
                                pgstData.VoucherMaster.Narration = "";
                                // The inventory query is built from both key values, so it
                                // searches the whole document rather than just this voucher node.
                                XmlNodeList nodesInventory = fVouchersXml.SelectNodes(string.Concat(SecondaryBlobLoader.GetString(12480), GetValue(node, SecondaryBlobLoader.GetString(12381)), SecondaryBlobLoader.GetString(12547), GetValue(node, SecondaryBlobLoader.GetString(12411)), SecondaryBlobLoader.GetString(12586)));
                                pgstData.GSTInputItemDetails = CreateVATPurchaseItemData(nodesInventory);
                                alOfInvoiceNos.Add(Convert.ToString(tmpVchNumber.Trim()));
                                listPurchaseRegister.Add(pgstData);
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Runs once per voucher document. Expense ledger names from expenseList select vouchers,
        /// and alOfVoucherKeys, shared across all expenses for that document, makes a voucher
        /// matching several expenses appear once. Each accepted voucher gets master fields, a
        /// registration type, an optional reverse-charge flag, and item details from
        /// CreatePurchaseItemData.
        /// </summary>
        private void CreateExpensePurchaseRegisterList(XmlDocument fVouchersXml)
        {
            if (listPurchaseRegister == null)
            {
                listPurchaseRegister = new List<GSTEntity.Tally.PurchaseRegister>();
            }
            ArrayList alOfVoucherKeys = new ArrayList();
            // The early return also means CreateLedgerItemDetail only runs when expenseList is
            // non-null.
            if (expenseList == null)
                return;
            foreach (string expense in expenseList)
            {
                if (fVouchersXml != null)
                {
                    XmlNodeList nodesPurVoucher = null;
                    try
                    {
                        // Rebuilt for every expense against this document's name table; the last
                        // one built stays in the field for later item parsing.
                        namespaceMgr = new XmlNamespaceManager(fVouchersXml.NameTable);
                        namespaceMgr.AddNamespace(SecondaryBlobLoader.GetString(2951), SecondaryBlobLoader.GetString(2958));
                        string expenseLiteral = GetXPathLiteral(expense);
                        // The quoted expense name is spliced into the expression three times
                        // between loaded fragments; a failure leaves nodesPurVoucher null, and
                        // that expense is skipped.
                        nodesPurVoucher = fVouchersXml.SelectNodes(string.Concat(SecondaryBlobLoader.GetString(12678), expenseLiteral, SecondaryBlobLoader.GetString(12822), expenseLiteral, SecondaryBlobLoader.GetString(12966), expenseLiteral, SecondaryBlobLoader.GetString(13176)), namespaceMgr);
                    }
                    catch (Exception)
                    {
                    }
                    if (nodesPurVoucher != null)
                    {
                        foreach (XmlNode node in nodesPurVoucher)
                        {
                            // Nodes without the required attribute are skipped before any date
                            // parsing.
                            if (node.Attributes.Count > 0 && node.Attributes[SecondaryBlobLoader.GetString(3383)] != null)
                            {
                                if (PriceLevelUtility.IsDateBetweenPeriod(PeriodtFrom, PeriodTo, Formatter.ConvertToTallyDate(GetValue(node, SecondaryBlobLoader.GetString(3398)))))
                                {
                                    GSTEntity.Tally.PurchaseRegister pgstData = new GSTEntity.Tally.PurchaseRegister();
                                    // UniqueKey uses a substring of one attribute; deduplication
                                    // below uses a different value, voucherKey, so two vouchers
                                    // with equal UniqueKey but different voucherKey are both kept.
                                    pgstData.VoucherMaster.UniqueKey = string.Concat(node.Attributes[SecondaryBlobLoader.GetString(13312)].Value.ToString().Substring(PrimaryBlobLoader.GetInt32(2244), PrimaryBlobLoader.GetInt32(2248)), SecondaryBlobLoader.GetString(12408), GetValue(node, SecondaryBlobLoader.GetString(3407)));
                                    string voucherKey = GetValue(node, SecondaryBlobLoader.GetString(13338));
                                    if (!alOfVoucherKeys.Contains(voucherKey))
                                    {
                                        pgstData.VoucherMaster.Date = ConvertToDecimal(GetValue(node, SecondaryBlobLoader.GetString(3398)));
                                        pgstData.VoucherMaster.VoucherTypeName = GetValue(node, SecondaryBlobLoader.GetString(3527));
                                        pgstData.VoucherMaster.Amount = ConvertToDecimal(GetValue(node, SecondaryBlobLoader.GetString(3546)));
                                        pgstData.VoucherMaster.PartyLedgerName = GetValue(node, SecondaryBlobLoader.GetString(3434));
                                        pgstData.VoucherMaster.PartyGSTIN = GetValue(node, SecondaryBlobLoader.GetString(13355));
                                        pgstData.VoucherMaster.ReferenceNumber = GetValue(node, SecondaryBlobLoader.GetString(3508));
                                        pgstData.VoucherMaster.Narration = GetValue(node, SecondaryBlobLoader.GetString(13376));

                                        // Tries the primary path, then up to four fallback paths
                                        // in order. The first node found decides the type. Five
                                        // loaded codes tell apart: nothing found, fallback node
                                        // matching the loaded text, other fallback node, primary
                                        // node matching the loaded text, and other primary node.
                                        XmlNode registrationNode = node.SelectSingleNode(SecondaryBlobLoader.GetString(3604), namespaceMgr);
                                        if (registrationNode == null)
                                        {
                                            registrationNode = node.SelectSingleNode(SecondaryBlobLoader.GetString(13440), namespaceMgr);
                                            if (registrationNode == null)
                                                registrationNode = node.SelectSingleNode(SecondaryBlobLoader.GetString(13539), namespaceMgr);
                                            if (registrationNode == null)
                                                registrationNode = node.SelectSingleNode(SecondaryBlobLoader.GetString(13644), namespaceMgr);
                                            if (registrationNode == null)
                                                registrationNode = node.SelectSingleNode(SecondaryBlobLoader.GetString(13751), namespaceMgr);
                                            if (registrationNode == null)
                                                pgstData.VoucherMaster.RegistrationType = (short)PrimaryBlobLoader.GetInt32(2252);
                                            else if (registrationNode.InnerText.Trim() == SecondaryBlobLoader.GetString(3701))
                                                pgstData.VoucherMaster.RegistrationType = (short)PrimaryBlobLoader.GetInt32(2256);
                                            else
                                                pgstData.VoucherMaster.RegistrationType = (short)PrimaryBlobLoader.GetInt32(2260);
                                        }
                                        else if (registrationNode.InnerText.Trim() == SecondaryBlobLoader.GetString(3701))
                                            pgstData.VoucherMaster.RegistrationType = (short)PrimaryBlobLoader.GetInt32(2264);
                                        else
                                            pgstData.VoucherMaster.RegistrationType = (short)PrimaryBlobLoader.GetInt32(2268);

                                        // When the voucher key is found in the day-book document
                                        // the flag is set; otherwise it keeps the entity's
                                        // default.
                                        if (nameChecker(voucherKey))
                                        {
                                            pgstData.VoucherMaster.isReverseChargeEligible = (short)PrimaryBlobLoader.GetInt32(2272);
                                        }
                                        pgstData.GSTInputItemDetails = CreatePurchaseItemData(node);
                                        alOfVoucherKeys.Add(voucherKey);
                                        listPurchaseRegister.Add(pgstData);
                                    }
                                }
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Returns the value as an XPath literal. If the value lacks the first delimiter, it is
        /// wrapped in that delimiter. Otherwise, if it lacks the second delimiter, it is wrapped in
        /// that one. Otherwise the value is split on a loaded character and joined back in a loaded
        /// wrapper.
        /// </summary>
        private string GetXPathLiteral(string value)
        {
            if (!value.Contains(SecondaryBlobLoader.GetString(13905)))
            {
                return string.Concat(SecondaryBlobLoader.GetString(13905), value, SecondaryBlobLoader.GetString(13905));
            }
            if (!value.Contains(SecondaryBlobLoader.GetString(13908)))
            {
                return string.Concat(SecondaryBlobLoader.GetString(13908), value, SecondaryBlobLoader.GetString(13908));
            }
            // Example with parts "a" and "b": opening, delimited a, separator, joining literal,
            // separator, delimited b, closing. With parts "" and "b", the empty first part adds no
            // segment and no leading separator.
            StringBuilder literal = new StringBuilder();
            literal.Append(SecondaryBlobLoader.GetString(13911));
            string[] parts = value.Split(new char[] { (char)PrimaryBlobLoader.GetInt32(2284) });
            for (int i = 0; i < parts.Length; i++)
            {
                // needSeparator turns true once any segment or joining literal is written, so a
                // separator only comes between items, never before the first.
                bool needSeparator = i > 0;
                if (parts[i] != "")
                {
                    if (i > 0)
                    {
                        literal.Append(SecondaryBlobLoader.GetString(13926));
                    }
                    literal.Append(SecondaryBlobLoader.GetString(13905));
                    literal.Append(parts[i]);
                    literal.Append(SecondaryBlobLoader.GetString(13905));
                    needSeparator = true;
                }
                // Every split point, including ones that leave empty parts at the ends or side by
                // side, adds one joining literal, so no split character is lost.
                if (i < parts.Length - 1)
                {
                    if (needSeparator)
                    {
                        literal.Append(SecondaryBlobLoader.GetString(13926));
                    }
                    literal.Append(SecondaryBlobLoader.GetString(13931));
                }
            }
            literal.Append(SecondaryBlobLoader.GetString(13938));
            return literal.ToString();
        }

        /// <summary>
        /// Adds entries in a fixed order: the first inventory query, the ledger query, a second
        /// ledger query, then a second inventory query. Builders that return null are left out, so
        /// the list holds only items in itemList and ledgers in expenseList.
        /// </summary>
        private List<PurchaseItemDetail> CreatePurchaseItemData(XmlNode voucherNode)
        {
            List<PurchaseItemDetail> PurchaseItemList = new List<PurchaseItemDetail>();
            PurchaseItemDetail PIData;

            // All four queries use namespaceMgr, which CreateExpensePurchaseRegisterList has set
            // for this document.
            XmlNodeList nodelst = voucherNode.SelectNodes(SecondaryBlobLoader.GetString(13941), namespaceMgr);
            if (nodelst != null)
            {
                foreach (XmlNode node in nodelst)
                {
                    PIData = CreateInventoryItemDetail(node);
                    if (PIData != null)
                        PurchaseItemList.Add(PIData);
                }
            }

            nodelst = voucherNode.SelectNodes(SecondaryBlobLoader.GetString(5853), namespaceMgr);
            if (nodelst != null)
            {
                foreach (XmlNode node in nodelst)
                {
                    PIData = CreateLedgerItemDetail(node);
                    if (PIData != null)
                        PurchaseItemList.Add(PIData);
                }
            }

            nodelst = voucherNode.SelectNodes(SecondaryBlobLoader.GetString(14251), namespaceMgr);
            if (nodelst != null)
            {
                foreach (XmlNode node in nodelst)
                {
                    PIData = CreateLedgerItemDetail(node);
                    if (PIData != null)
                        PurchaseItemList.Add(PIData);
                }
            }

            nodelst = voucherNode.SelectNodes(SecondaryBlobLoader.GetString(14387), namespaceMgr);
            if (nodelst != null)
            {
                foreach (XmlNode node in nodelst)
                {
                    PIData = CreateInventoryItemDetail(node);
                    if (PIData != null)
                        PurchaseItemList.Add(PIData);
                }
            }
            return PurchaseItemList;
        }

        /// <summary>
        /// Returns null for an empty node or a name not in itemList. Otherwise it fills quantity,
        /// amounts, rates and taxability from paths under the node. The four tax amounts are
        /// negated, so an export value of -18 is stored as 18.
        /// </summary>
        private PurchaseItemDetail CreateInventoryItemDetail(XmlNode node)
        {
            if (node.ChildNodes.Count <= 0)
                return null;
            PurchaseItemDetail PIData = new PurchaseItemDetail();
            PIData.LedgerName = GetNodeText(node, SecondaryBlobLoader.GetString(3817));
            if (itemList == null || !itemList.Contains(PIData.LedgerName))
                return null;
            PIData.Qty = GetValue(node, SecondaryBlobLoader.GetString(3844));
            PIData.Amount = ConvertToDecimal(GetValue(node, SecondaryBlobLoader.GetString(3863)));
            PIData.HSNSACCode = GetValue(node, SecondaryBlobLoader.GetString(3863));
            PIData.GSTAmountDetail.Amount = ConvertToDecimal(GetValue(node, SecondaryBlobLoader.GetString(3872)));
            // Runs after GSTAmountDetail.Amount is set, because SetTaxableValue falls back to that
            // amount when the node is missing.
            SetTaxableValue(PIData, node.SelectSingleNode(SecondaryBlobLoader.GetString(14014), namespaceMgr));
            PIData.Narraion = SecondaryBlobLoader.GetString(3885);
            PIData.VoucherItemName = SecondaryBlobLoader.GetString(11807);
            PIData.GSTRateDetail.IGSTRate = GetNodeDecimal(node, SecondaryBlobLoader.GetString(3897));
            PIData.GSTRateDetail.CGSTRate = GetNodeDecimal(node, SecondaryBlobLoader.GetString(3982));
            PIData.GSTRateDetail.SGSTRate = GetNodeDecimal(node, SecondaryBlobLoader.GetString(4067));
            PIData.GSTRateDetail.CessRate = GetNodeDecimal(node, SecondaryBlobLoader.GetString(4152));
            // Missing tax nodes give zero through GetNodeDecimal, and zero stays zero after
            // negation.
            PIData.GSTAmountDetail.IGSTAmount = decimal.Multiply(GetNodeDecimal(node, SecondaryBlobLoader.GetString(4237)), decimal.MinusOne);
            PIData.GSTAmountDetail.CGSTAmount = decimal.Multiply(GetNodeDecimal(node, SecondaryBlobLoader.GetString(4326)), decimal.MinusOne);
            PIData.GSTAmountDetail.SGSTAmount = decimal.Multiply(GetNodeDecimal(node, SecondaryBlobLoader.GetString(4415)), decimal.MinusOne);
            PIData.GSTAmountDetail.CessAmount = decimal.Multiply(GetNodeDecimal(node, SecondaryBlobLoader.GetString(4504)), decimal.MinusOne);
            SetTaxability(PIData, node.SelectSingleNode(SecondaryBlobLoader.GetString(4593), namespaceMgr));
            PIData.ItemLedgerStatus = GetLedgerStatus(PIData.LedgerName);
            return PIData;
        }

        /// <summary>
        /// Builds a ledger entry the same way as CreateInventoryItemDetail, with ledger-specific
        /// paths and labels. Names not in expenseList return null. Tax amounts are negated in the
        /// same way.
        /// </summary>
        private PurchaseItemDetail CreateLedgerItemDetail(XmlNode node)
        {
            if (node.ChildNodes.Count <= 0)
                return null;
            PurchaseItemDetail PIData = new PurchaseItemDetail();
            PIData.LedgerName = GetNodeText(node, SecondaryBlobLoader.GetString(4814));
            if (!expenseList.Contains(PIData.LedgerName))
                return null;
            PIData.Qty = SecondaryBlobLoader.GetString(4835);
            PIData.Amount = ConvertToDecimal(GetValue(node, SecondaryBlobLoader.GetString(4838)));
            PIData.GSTAmountDetail.Amount = ConvertToDecimal(GetValue(node, SecondaryBlobLoader.GetString(3872)));
            SetTaxableValue(PIData, node.SelectSingleNode(SecondaryBlobLoader.GetString(14115), namespaceMgr));
            PIData.HSNSACCode = SecondaryBlobLoader.GetString(4835);
            PIData.Narraion = SecondaryBlobLoader.GetString(4857);
            PIData.VoucherItemName = SecondaryBlobLoader.GetString(11872);
            // Ledgers listed in louNatureOfPurchaseList override the default VoucherItemName set
            // just above.
            if (louNatureOfPurchaseList != null && louNatureOfPurchaseList.Contains(PIData.LedgerName))
            {
                PIData.VoucherItemName = SecondaryBlobLoader.GetString(14224);
            }
            PIData.GSTRateDetail.IGSTRate = GetNodeDecimal(node, SecondaryBlobLoader.GetString(4873));
            PIData.GSTRateDetail.CGSTRate = GetNodeDecimal(node, SecondaryBlobLoader.GetString(4966));
            PIData.GSTRateDetail.SGSTRate = GetNodeDecimal(node, SecondaryBlobLoader.GetString(5059));
            PIData.GSTRateDetail.CessRate = GetNodeDecimal(node, SecondaryBlobLoader.GetString(5152));
            PIData.GSTAmountDetail.IGSTAmount = decimal.Multiply(GetNodeDecimal(node, SecondaryBlobLoader.GetString(5245)), decimal.MinusOne);
            PIData.GSTAmountDetail.CGSTAmount = decimal.Multiply(GetNodeDecimal(node, SecondaryBlobLoader.GetString(5342)), decimal.MinusOne);
            PIData.GSTAmountDetail.SGSTAmount = decimal.Multiply(GetNodeDecimal(node, SecondaryBlobLoader.GetString(5439)), decimal.MinusOne);
            PIData.GSTAmountDetail.CessAmount = decimal.Multiply(GetNodeDecimal(node, SecondaryBlobLoader.GetString(5536)), decimal.MinusOne);
            SetTaxability(PIData, node.SelectSingleNode(SecondaryBlobLoader.GetString(5633), namespaceMgr));
            PIData.ItemLedgerStatus = GetLedgerStatus(PIData.LedgerName);
            return PIData;
        }

        /// <summary>
        /// With no value node, taxable and assessable values copy GSTAmountDetail.Amount; otherwise
        /// both are parsed from the node text.
        /// </summary>
        private void SetTaxableValue(PurchaseItemDetail PIData, XmlNode valueNode)
        {
            if (valueNode == null)
            {
                PIData.GSTAmountDetail.TaxableValue = PIData.GSTAmountDetail.Amount;
                PIData.GSTAmountDetail.AssessableValue = PIData.GSTAmountDetail.Amount;
            }
            else
            {
                PIData.GSTAmountDetail.TaxableValue = ConvertToDecimal(valueNode.InnerText);
                PIData.GSTAmountDetail.AssessableValue = ConvertToDecimal(valueNode.InnerText);
            }
        }

        /// <summary>
        /// A missing node clears Taxability. Blank text or text equal to the loaded exclusion value
        /// leaves the current value untouched. Any other text is stored untrimmed.
        /// </summary>
        private void SetTaxability(PurchaseItemDetail PIData, XmlNode valueNode)
        {
            if (valueNode == null)
            {
                PIData.Taxability = "";
            }
            else if (Convert.ToString(valueNode.InnerText).Trim() != "")
            {
                if (Convert.ToString(valueNode.InnerText).Trim() != SecondaryBlobLoader.GetString(4698))
                {
                    PIData.Taxability = valueNode.InnerText;
                }
            }
        }

        /// <summary>
        /// Returns zero when the path matches nothing, so absent rates and amounts read as 0.
        /// </summary>
        private decimal GetNodeDecimal(XmlNode node, string xpath)
        {
            XmlNode valueNode = node.SelectSingleNode(xpath, namespaceMgr);
            if (valueNode == null)
                return decimal.Zero;
            return ConvertToDecimal(valueNode.InnerText);
        }
        #endregion

        #region Request XML
        /// <summary>
        /// Puts the two date strings between fixed loaded fragments; CreateDayBookRequest uses the
        /// same middle and closing fragments with a different opening.
        /// </summary>
        private string CreateVouchersRequest(string PeriodFrom, string PeriodTo, string VoucherType)
        {
            return string.Concat(SecondaryBlobLoader.GetString(10530), PeriodFrom, SecondaryBlobLoader.GetString(2738), PeriodTo, SecondaryBlobLoader.GetString(2821));
        }

        private string CreateDayBookRequest(string PeriodFrom, string PeriodTo)
        {
            return string.Concat(SecondaryBlobLoader.GetString(11062), PeriodFrom, SecondaryBlobLoader.GetString(2738), PeriodTo, SecondaryBlobLoader.GetString(2821));
        }
        #endregion
    }
}
