/*
 * Fetches debit and credit note vouchers for a period by sending one XML request per voucher type
 * through SendRequest, then parses the responses into GSTEntity.Tally.DebitCreditNote objects with
 * line items. GetDebitCreditNoteList stores the period and types in fields. GetCompanyList sends
 * the requests and keeps each response text whose Status is 1. GetDebitCreditNoteBill parses each
 * text through GetDebitCreditNoteDetailResponse and GetLstDebitCreditNoteItemDetail, which share
 * the manager field. GetDebitCreditNoteVoucherTypeClass builds a note with tax-rate classification
 * rows from one voucher node, using several fallback rules, and GetLVatInclude returns its
 * argument unchanged.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Security;
using System.Xml;

namespace IxbeVik.Tally
{
    /// <summary>
    /// Inherits request sending and the GetSingleValues and GetCurrentCompanyName helpers from
    /// TallyBase. Every fetch writes its intermediate values and its result into instance fields,
    /// so one instance holds the state of its latest call.
    /// </summary>
    public class DebitCreditNote : TallyBase
    {
        #region Global Declaration 
        
        /// <summary>
        /// Gates the fetch. When it is null or empty at fetch time it is filled from
        /// GetCurrentCompanyName and kept, so later fetches on the same instance reuse that name.
        /// When it is still blank after the lookup, no request is sent at all.
        /// </summary>
        public string CompanyName;
        /// <summary>
        /// The result of the last fetch. It is replaced by a new list when at least one response
        /// came back, and set to null otherwise.
        /// </summary>
        private List<GSTEntity.Tally.DebitCreditNote> _DebitCreditNote;
        /// <summary>
        /// Bounds for the voucher filter in GetDebitCreditNoteDetailResponse and for the dates
        /// written into each request. GetDebitCreditNoteList sets both, together with the voucher
        /// types, before any request is built.
        /// </summary>
        private DateTime _PeriodFrom;
        private DateTime _PeriodTo;
        /// <summary>
        /// Voucher types from the caller. One request is sent per entry in list order, so a
        /// duplicated entry sends the same request twice and its vouchers are parsed and added
        /// twice.
        /// </summary>
        private List<string> _PurchaseVoucherType;
        /// <summary>
        /// Namespace manager for the document being parsed. GetDebitCreditNoteDetailResponse
        /// replaces it for each document and GetLstDebitCreditNoteItemDetail uses it for its XPath
        /// queries, so item parsing has to happen after that replacement and before the next
        /// document is loaded.
        /// </summary>
        private XmlNamespaceManager manager;
        private Hashtable ht = new Hashtable();


        #endregion

        #region Constructor
        /// <summary>
        /// Passes port, server and path straight to TallyBase. Nothing is fetched until
        /// GetDebitCreditNoteList is called.
        /// </summary>
        public DebitCreditNote(string TallyPort, string TallyServer, string TPath) : base(TallyPort, TallyServer, TPath) { }
        #endregion

        #region Get Methods
        /// <summary>
        /// Collects raw response texts rather than company IDs. It sends one request per voucher
        /// type and keeps the Data of each result whose Status is 1. For example, with three
        /// voucher types where only the second request fails, the list holds two texts, for the
        /// first and third types. It reads _PeriodFrom, _PeriodTo and _PurchaseVoucherType, so
        /// GetDebitCreditNoteList has to set them first.
        /// </summary>
        private List<string> GetCompanyList()
        {
            List<string> lstCompanyIDs = new List<string>();
            if (CompanyName == null || CompanyName == "")
            {
                // Caches the looked-up name in the public field. A name set by the caller takes
                // precedence, and a blank lookup result is tried again on the next call.
                CompanyName = this.GetCurrentCompanyName();
            }
            // The null-coalescing and Trim treat a null or whitespace-only name as missing. In
            // that case no request is sent and _PurchaseVoucherType is not read, so a null type
            // list throws NullReferenceException in the loop only when a company name was found.
            if ((CompanyName ?? "").Trim().Length > 0)
            {
                foreach (string VoucherType in _PurchaseVoucherType)
                {
                    // Formats both period bounds with the same format string vwe and builds the
                    // request text for this one voucher type.
                    string sTDLreq = this.GetTDLStructureForDebitCreditNoteXML(_PeriodFrom.ToString(myStringConstant.vwe), _PeriodTo.ToString(myStringConstant.vwe), VoucherType);
                    TallyResult tallyResult = this.SendRequest(sTDLreq);
                    // A Status other than 1 drops that voucher type without any signal. The final
                    // result is null only when no request succeeds or none is sent; a successful
                    // response with no matching vouchers gives an empty list instead.
                    if (tallyResult.Status == 1)
                    {
                        lstCompanyIDs.Add(tallyResult.Data);
                    }

                }
            }
            return lstCompanyIDs;
        }

        /// <summary>
        /// Builds the request body by joining seven pieces in order: opening constant, voucher
        /// type, separator, start date, separator, end date and closing constant. Only the voucher
        /// type goes through SecurityElement.Escape, which replaces &amp;, &lt;, &gt;, quote and
        /// apostrophe with XML entities. So a type written A &amp; B is sent as A &amp;amp; B and
        /// cannot break the surrounding markup. The dates are inserted exactly as formatted.
        /// </summary>
        private string GetTDLStructureForDebitCreditNoteXML(string PeriodFrom, string PeriodTo, string VoucherType)
        {
            string[] str_Arr = new string[7];
            str_Arr[0] = myStringConstant.vwd;
            str_Arr[1] = SecurityElement.Escape(VoucherType);
            str_Arr[2] = myStringConstant.vwf;
            str_Arr[3] = PeriodFrom;
            str_Arr[4] = myStringConstant.vwg;
            str_Arr[5] = PeriodTo;
            str_Arr[6] = myStringConstant.vwh;
            return string.Concat(str_Arr);
        }

        /// <summary>
        /// Entry point. The period and the voucher types are stored in fields first because
        /// GetCompanyList and the voucher parser read them from there. The return value is null
        /// when no response succeeded.
        /// </summary>
        public List<GSTEntity.Tally.DebitCreditNote> GetDebitCreditNoteList(DateTime PeriodFrom, DateTime PeriodTo, List<string> PurchaseVoucherType)
        {
            // PeriodFrom and PeriodTo are stored with their time of day. The filter later compares
            // voucher dates taken at midnight against them, so a time on PeriodFrom excludes
            // vouchers dated on that first day.
            _PeriodFrom = PeriodFrom;
            _PeriodTo = PeriodTo;
            _PurchaseVoucherType = PurchaseVoucherType;
            List<string> _Company = GetCompanyList();
            // Fills _DebitCreditNote instead of returning a list. What comes back is the same list
            // object the instance keeps, and a later fetch on this instance assigns a new list or
            // null to the field.
            GetDebitCreditNoteBill(_Company);
            return _DebitCreditNote;
        }

        #endregion

        #region Get Methods For Debit Credit Note
        /// <summary>
        /// Parses every collected response into _DebitCreditNote. The list is reset when there is
        /// at least one response, and set to null for an empty input.
        /// </summary>
        private void GetDebitCreditNoteBill(List<string> szCompanyList)
        {
            if (szCompanyList.Count > 0)
            {
                // A fresh list is made here and null is set in the other branch, so notes from an
                // earlier call of GetDebitCreditNoteList never carry over into this one.
                _DebitCreditNote = new List<GSTEntity.Tally.DebitCreditNote>();
                // One XmlDocument is reused for all responses, and each LoadXml replaces its whole
                // content. Setting XmlResolver to null stops the parser from fetching external
                // DTDs or entities that a response refers to.
                XmlDocument doc = new XmlDocument();
                doc.XmlResolver = null;
                foreach (string str in szCompanyList)
                {
                    // A response that is not well-formed XML makes LoadXml throw XmlException. It
                    // is not caught here, so it leaves the method and the notes already parsed
                    // from earlier responses stay in _DebitCreditNote.
                    doc.LoadXml(str);
                    this.GetDebitCreditNoteDetailResponse(doc);
                }
            }
            else
            {
                _DebitCreditNote = null;
            }
        }

        /// <summary>
        /// Turns one response document into notes and appends them to _DebitCreditNote. A note is
        /// made only from a node matched by the XPath in vwl that carries the attribute named by
        /// vwm and whose date lies inside the period. Other nodes are skipped without error.
        /// </summary>
        private void GetDebitCreditNoteDetailResponse(XmlDocument tallyResponse)
        {
            // Creates the list when this method is reached without GetDebitCreditNoteBill having
            // set it, so the Add further down does not meet a null list.
            if (this._DebitCreditNote == null)
            {
                this._DebitCreditNote = new List<GSTEntity.Tally.DebitCreditNote>();
            }
            if (tallyResponse != null)
            {
                XmlNodeList xndcNode = null;
                // Namespace setup and the node query are wrapped so that a failure leaves xndcNode
                // null, and the document then contributes no notes instead of throwing. The
                // manager goes into the field because the line-item XPath queries below need the
                // same prefix mapping.
                try
                {
                    this.manager = new XmlNamespaceManager(tallyResponse.NameTable);
                    this.manager.AddNamespace(myStringConstant.vwj, myStringConstant.vwk);
                    xndcNode = tallyResponse.SelectNodes(myStringConstant.vwl, this.manager);
                }
                catch (Exception) { }

                // A null list here means the setup above threw, so this document adds nothing.
                if (xndcNode != null)
                {
                    foreach (XmlNode xnNode in xndcNode)
                    {
                        // Nodes without attributes, or without the attribute named by vwm, are
                        // passed over.
                        if (xnNode.Attributes.Count > 0)
                        {
                            if (xnNode.Attributes[myStringConstant.vwm] != null)
                            {
                                // Convert.ToDateTime parses with the current culture, and .Date
                                // drops the time of day. Text that does not parse throws
                                // FormatException, which leaves this method because the try above
                                // covers only the namespace setup and query.
                                DateTime dtVoucherDate = Convert.ToDateTime(this.GetSingleValues(xnNode, myStringConstant.vwn)).Date;
                                // Both bounds are inclusive. A voucher on the last day is kept
                                // when PeriodTo is at midnight or later that day. One on the first
                                // day is dropped when PeriodFrom carries a time after midnight,
                                // because the voucher date compares as midnight.
                                if (dtVoucherDate >= this._PeriodFrom && dtVoucherDate <= this._PeriodTo)
                                {
                                    GSTEntity.Tally.DebitCreditNote oDebitCreditNote = new GSTEntity.Tally.DebitCreditNote();
                                    // Header fields are read from the voucher node through
                                    // GetSingleValues. VoucherDate keeps the raw text, while the
                                    // filter above used its parsed form.
                                    oDebitCreditNote.CompanyID = this.GetSingleValues(xnNode, myStringConstant.vwo);
                                    oDebitCreditNote.VoucherDate = this.GetSingleValues(xnNode, myStringConstant.vwn);
                                    oDebitCreditNote.VoucherNumber = this.GetSingleValues(xnNode, myStringConstant.vwp);
                                    oDebitCreditNote.VoucherType = this.GetSingleValues(xnNode, myStringConstant.vwq);
                                    oDebitCreditNote.PartyLedgerName = this.GetSingleValues(xnNode, myStringConstant.vwr);
                                    oDebitCreditNote.PartyName = this.GetSingleValues(xnNode, myStringConstant.vws);
                                    oDebitCreditNote.GSTNumber = this.GetSingleValues(xnNode, myStringConstant.vwt);
                                    oDebitCreditNote.VoucherTypeClass = this.GetSingleValues(xnNode, myStringConstant.vwu);
                                    // BillType encodes three cases. It is 0 when the node named by
                                    // vww is absent, 1 when its upper-cased text starts with vwx,
                                    // and 2 for any other text.
                                    XmlNode xBillType = xnNode.SelectSingleNode(myStringConstant.vww, this.manager);

                                    if (xBillType == null)
                                    {
                                        oDebitCreditNote.BillType = 0;
                                    }
                                    else if (xBillType.InnerText.ToUpper().StartsWith(myStringConstant.vwx))
                                    {
                                        oDebitCreditNote.BillType = 1;
                                    }
                                    else
                                    {
                                        oDebitCreditNote.BillType = 2;
                                    }


                                    // Line items are read at this point, while this.manager still
                                    // maps the prefixes for the current document.
                                    oDebitCreditNote.lstItemDetail = this.GetLstDebitCreditNoteItemDetail(xnNode);

                                    // Within each response, notes are appended in document order;
                                    // across responses, they follow the order of the voucher
                                    // types.
                                    this._DebitCreditNote.Add(oDebitCreditNote);
                                }
                            }
                        }
                    }
                }
            }
        }


        /// <summary>
        /// Builds the line items of one voucher in three passes over three XPath selections (vwy,
        /// wab and waw). The result lists every entry of the first kind, then the second, then the
        /// third. Nodes with no children are skipped. The first pass reads its own set of duty
        /// paths, and the second and third share another set, differing only in LedgerType and
        /// NatureOfPayment2.
        /// </summary>
        private List<GSTEntity.Tally.DebitCreditNoteItemDetail> GetLstDebitCreditNoteItemDetail(XmlNode xDebitCreditNote)
        {
            List<GSTEntity.Tally.DebitCreditNoteItemDetail> lstDebitCreditNoteItemDetail = new List<GSTEntity.Tally.DebitCreditNoteItemDetail>();
            GSTEntity.Tally.DebitCreditNoteItemDetail objDebitCreditNoteItemDetail;
            XmlNodeList xnLedgerList = xDebitCreditNote.SelectNodes(myStringConstant.vwy, this.manager);

            if (xnLedgerList != null)
            {
                foreach (XmlNode xnLedger in xnLedgerList)
                {
                    if (xnLedger.ChildNodes.Count > 0)
                    {
                        // The new item needs an element already at index 0 of
                        // lstExpenseAllocations, because the code writes into it without adding
                        // one; otherwise the indexer throws.
                        objDebitCreditNoteItemDetail = new GSTEntity.Tally.DebitCreditNoteItemDetail();
                        objDebitCreditNoteItemDetail.NatureOfPayment = this.GetSingleValues(xnLedger, myStringConstant.vwz);
                        objDebitCreditNoteItemDetail.NatureOfPayment1 = this.GetSingleValues(xnLedger, myStringConstant.vxa);
                        // TaxRate is parsed as a number while TaxRateText below keeps the same raw
                        // text. The rate text therefore has to be numeric in the current culture,
                        // or the item fails to build.
                        objDebitCreditNoteItemDetail.TaxRate = Convert.ToDecimal(this.GetSingleValues(xnLedger, myStringConstant.vxb));
                        // The ledger amount is negated into all three amount fields: an amount of
                        // -500 becomes 500, and 250 becomes -250. Each field parses the text on
                        // its own, so text that is not a number throws FormatException at the
                        // first of them.
                        objDebitCreditNoteItemDetail.lstExpenseAllocations[0].Amount = -Convert.ToDecimal(this.GetSingleValues(xnLedger, myStringConstant.vxc));
                        objDebitCreditNoteItemDetail.lstExpenseAllocations[0].BillAmount = -Convert.ToDecimal(this.GetSingleValues(xnLedger, myStringConstant.vxc));
                        objDebitCreditNoteItemDetail.lstExpenseAllocations[0].UserEnterAmount = -Convert.ToDecimal(this.GetSingleValues(xnLedger, myStringConstant.vxc));
                        objDebitCreditNoteItemDetail.TaxRateText = this.GetSingleValues(xnLedger, myStringConstant.vxb);
                        objDebitCreditNoteItemDetail.LedgerType = myStringConstant.vxd;
                        objDebitCreditNoteItemDetail.NatureOfPayment2 = myStringConstant.vxe;
                        // Each duty amount follows one rule: a missing node gives 0, and a present
                        // node is parsed from its InnerText. A present node whose text is empty or
                        // not numeric throws FormatException instead of giving 0. The same
                        // variable is reused for all eight duty lookups of this pass.
                        XmlNode xnDutyIGST = xnLedger.SelectSingleNode(myStringConstant.vxg, this.manager);

                        if (xnDutyIGST == null)
                        {
                            objDebitCreditNoteItemDetail.IGSTAmount = 0;
                        }
                        else
                        {
                            objDebitCreditNoteItemDetail.IGSTAmount = Convert.ToDecimal(xnDutyIGST.InnerText);
                        }
                        xnDutyIGST = xnLedger.SelectSingleNode(myStringConstant.vxj, this.manager);
                        if (xnDutyIGST == null)
                        {
                            objDebitCreditNoteItemDetail.CGSTAmount = 0;
                        }
                        else
                        {
                            objDebitCreditNoteItemDetail.CGSTAmount = Convert.ToDecimal(xnDutyIGST.InnerText);
                        }
                        xnDutyIGST = xnLedger.SelectSingleNode(myStringConstant.vxm, this.manager);
                        if (xnDutyIGST == null)
                        {
                            objDebitCreditNoteItemDetail.SGSTAmount = 0;
                        }
                        else
                        {
                            objDebitCreditNoteItemDetail.SGSTAmount = Convert.ToDecimal(xnDutyIGST.InnerText);
                        }
                        xnDutyIGST = xnLedger.SelectSingleNode(myStringConstant.vxp, this.manager);
                        if (xnDutyIGST == null)
                        {
                            objDebitCreditNoteItemDetail.CESSAmount = 0;
                        }
                        else
                        {
                            objDebitCreditNoteItemDetail.CESSAmount = Convert.ToDecimal(xnDutyIGST.InnerText);
                        }
                        xnDutyIGST = xnLedger.SelectSingleNode(myStringConstant.vxs, this.manager);
                        if (xnDutyIGST == null)
                        {
                            objDebitCreditNoteItemDetail.IGSTCOMPOSITEAmount = 0;
                        }
                        else
                        {
                            objDebitCreditNoteItemDetail.IGSTCOMPOSITEAmount = Convert.ToDecimal(xnDutyIGST.InnerText);
                        }
                        xnDutyIGST = xnLedger.SelectSingleNode(myStringConstant.vxv, this.manager);
                        if (xnDutyIGST == null)
                        {
                            objDebitCreditNoteItemDetail.CGSTCOMPOSITEAmount = 0;
                        }
                        else
                        {
                            objDebitCreditNoteItemDetail.CGSTCOMPOSITEAmount = Convert.ToDecimal(xnDutyIGST.InnerText);
                        }
                        xnDutyIGST = xnLedger.SelectSingleNode(myStringConstant.vxw, this.manager);
                        if (xnDutyIGST == null)
                        {
                            objDebitCreditNoteItemDetail.SGSTCOMPOSITEAmount = 0;
                        }
                        else
                        {
                            objDebitCreditNoteItemDetail.SGSTCOMPOSITEAmount = Convert.ToDecimal(xnDutyIGST.InnerText);
                        }
                        xnDutyIGST = xnLedger.SelectSingleNode(myStringConstant.vxx, this.manager);
                        if (xnDutyIGST == null)
                        {
                            objDebitCreditNoteItemDetail.CESSCOMPOSITEAmount = 0;
                        }
                        else
                        {
                            objDebitCreditNoteItemDetail.CESSCOMPOSITEAmount = Convert.ToDecimal(xnDutyIGST.InnerText);
                        }
                        xnDutyIGST = xnLedger.SelectSingleNode(myStringConstant.vxy, this.manager);
                        // GSTOverrideDutyHead becomes empty when the node is missing. It copies
                        // the raw text only when the trimmed, upper-cased form equals vxz, so the
                        // stored value keeps its original spacing and case. Any other text leaves
                        // the property at the value a new item starts with.
                        if (xnDutyIGST == null)
                        {
                            objDebitCreditNoteItemDetail.GSTOverrideDutyHead = "";
                        }
                        else if (xnDutyIGST.InnerText.Trim().ToUpper() == myStringConstant.vxz)
                        {
                            objDebitCreditNoteItemDetail.GSTOverrideDutyHead = xnDutyIGST.InnerText;
                        }
                        lstDebitCreditNoteItemDetail.Add(objDebitCreditNoteItemDetail);
                    }
                }
            }
            // Second pass. NatureOfPayment comes from wac, NatureOfPayment1 and TaxRateText are
            // both fixed to wae, and the rate is parsed from wag; NatureOfPayment2 is not set. The
            // amount still comes from vxc and is negated as in the first pass.
            xnLedgerList = xDebitCreditNote.SelectNodes(myStringConstant.wab, this.manager);
            if (xnLedgerList != null)
            {
                foreach (XmlNode xnLedger in xnLedgerList)
                {

                    if (xnLedger.ChildNodes.Count > 0)
                    {
                        objDebitCreditNoteItemDetail = new GSTEntity.Tally.DebitCreditNoteItemDetail();
                        objDebitCreditNoteItemDetail.NatureOfPayment = this.GetSingleValues(xnLedger, myStringConstant.wac);
                        objDebitCreditNoteItemDetail.NatureOfPayment1 = myStringConstant.wae;
                        objDebitCreditNoteItemDetail.TaxRate = Convert.ToDecimal(this.GetSingleValues(xnLedger, myStringConstant.wag));
                        objDebitCreditNoteItemDetail.lstExpenseAllocations[0].Amount = -Convert.ToDecimal(this.GetSingleValues(xnLedger, myStringConstant.vxc));
                        objDebitCreditNoteItemDetail.lstExpenseAllocations[0].BillAmount = -Convert.ToDecimal(this.GetSingleValues(xnLedger, myStringConstant.vxc));
                        objDebitCreditNoteItemDetail.lstExpenseAllocations[0].UserEnterAmount = -Convert.ToDecimal(this.GetSingleValues(xnLedger, myStringConstant.vxc));
                        objDebitCreditNoteItemDetail.TaxRateText = myStringConstant.wae;
                        objDebitCreditNoteItemDetail.LedgerType = myStringConstant.wai;
                        // Duty paths wan through wav differ from the first pass and are repeated
                        // unchanged in the third pass. The override check still compares against
                        // vxz.
                        XmlNode xnDutyIGST = xnLedger.SelectSingleNode(myStringConstant.wan, this.manager);
                        if (xnDutyIGST == null)
                        {
                            objDebitCreditNoteItemDetail.IGSTAmount = 0;
                        }
                        else
                        {
                            objDebitCreditNoteItemDetail.IGSTAmount = Convert.ToDecimal(xnDutyIGST.InnerText);
                        }
                        xnDutyIGST = xnLedger.SelectSingleNode(myStringConstant.wao, this.manager);
                        if (xnDutyIGST == null)
                        {
                            objDebitCreditNoteItemDetail.CGSTAmount = 0;
                        }
                        else
                        {
                            objDebitCreditNoteItemDetail.CGSTAmount = Convert.ToDecimal(xnDutyIGST.InnerText);
                        }
                        xnDutyIGST = xnLedger.SelectSingleNode(myStringConstant.wap, this.manager);
                        if (xnDutyIGST == null)
                        {
                            objDebitCreditNoteItemDetail.SGSTAmount = 0;
                        }
                        else
                        {
                            objDebitCreditNoteItemDetail.SGSTAmount = Convert.ToDecimal(xnDutyIGST.InnerText);
                        }
                        xnDutyIGST = xnLedger.SelectSingleNode(myStringConstant.waq, this.manager);
                        if (xnDutyIGST == null)
                        {
                            objDebitCreditNoteItemDetail.CESSAmount = 0;
                        }
                        else
                        {
                            objDebitCreditNoteItemDetail.CESSAmount = Convert.ToDecimal(xnDutyIGST.InnerText);
                        }
                        xnDutyIGST = xnLedger.SelectSingleNode(myStringConstant.war, this.manager);
                        if (xnDutyIGST == null)
                        {
                            objDebitCreditNoteItemDetail.IGSTCOMPOSITEAmount = 0;
                        }
                        else
                        {
                            objDebitCreditNoteItemDetail.IGSTCOMPOSITEAmount = Convert.ToDecimal(xnDutyIGST.InnerText);
                        }
                        xnDutyIGST = xnLedger.SelectSingleNode(myStringConstant.was, this.manager);
                        if (xnDutyIGST == null)
                        {
                            objDebitCreditNoteItemDetail.CGSTCOMPOSITEAmount = 0;
                        }
                        else
                        {
                            objDebitCreditNoteItemDetail.CGSTCOMPOSITEAmount = Convert.ToDecimal(xnDutyIGST.InnerText);
                        }
                        xnDutyIGST = xnLedger.SelectSingleNode(myStringConstant.wat, this.manager);
                        if (xnDutyIGST == null)
                        {
                            objDebitCreditNoteItemDetail.SGSTCOMPOSITEAmount = 0;
                        }
                        else
                        {
                            objDebitCreditNoteItemDetail.SGSTCOMPOSITEAmount = Convert.ToDecimal(xnDutyIGST.InnerText);
                        }
                        xnDutyIGST = xnLedger.SelectSingleNode(myStringConstant.wau, this.manager);
                        if (xnDutyIGST == null)
                        {
                            objDebitCreditNoteItemDetail.CESSCOMPOSITEAmount = 0;
                        }
                        else
                        {
                            objDebitCreditNoteItemDetail.CESSCOMPOSITEAmount = Convert.ToDecimal(xnDutyIGST.InnerText);
                        }
                        xnDutyIGST = xnLedger.SelectSingleNode(myStringConstant.wav, this.manager);
                        if (xnDutyIGST == null)
                        {
                            objDebitCreditNoteItemDetail.GSTOverrideDutyHead = "";
                        }
                        else if (xnDutyIGST.InnerText.Trim().ToUpper() == myStringConstant.vxz)
                        {
                            objDebitCreditNoteItemDetail.GSTOverrideDutyHead = xnDutyIGST.InnerText;
                        }
                        lstDebitCreditNoteItemDetail.Add(objDebitCreditNoteItemDetail);
                    }
                }
            }
            // Third pass. It sets the same fields as the second, except that LedgerType is wah and
            // NatureOfPayment2 is wai, the value the second pass uses as its LedgerType.
            xnLedgerList = xDebitCreditNote.SelectNodes(myStringConstant.waw, this.manager);
            if (xnLedgerList != null)
            {
                foreach (XmlNode xnLedger in xnLedgerList)
                {
                    if (xnLedger.ChildNodes.Count > 0)
                    {
                        objDebitCreditNoteItemDetail = new GSTEntity.Tally.DebitCreditNoteItemDetail();
                        objDebitCreditNoteItemDetail.NatureOfPayment = this.GetSingleValues(xnLedger, myStringConstant.wac);
                        objDebitCreditNoteItemDetail.NatureOfPayment1 = myStringConstant.wae;
                        objDebitCreditNoteItemDetail.TaxRate = Convert.ToDecimal(this.GetSingleValues(xnLedger, myStringConstant.wag));
                        objDebitCreditNoteItemDetail.lstExpenseAllocations[0].Amount = -Convert.ToDecimal(this.GetSingleValues(xnLedger, myStringConstant.vxc));
                        objDebitCreditNoteItemDetail.lstExpenseAllocations[0].BillAmount = -Convert.ToDecimal(this.GetSingleValues(xnLedger, myStringConstant.vxc));
                        objDebitCreditNoteItemDetail.lstExpenseAllocations[0].UserEnterAmount = -Convert.ToDecimal(this.GetSingleValues(xnLedger, myStringConstant.vxc));
                        objDebitCreditNoteItemDetail.TaxRateText = myStringConstant.wae;
                        objDebitCreditNoteItemDetail.LedgerType = myStringConstant.wah;
                        objDebitCreditNoteItemDetail.NatureOfPayment2 = myStringConstant.wai;
                        XmlNode xnDutyIGST = xnLedger.SelectSingleNode(myStringConstant.wan, this.manager);
                        if (xnDutyIGST == null)
                        {
                            objDebitCreditNoteItemDetail.IGSTAmount = 0;
                        }
                        else
                        {
                            objDebitCreditNoteItemDetail.IGSTAmount = Convert.ToDecimal(xnDutyIGST.InnerText);
                        }
                        xnDutyIGST = xnLedger.SelectSingleNode(myStringConstant.wao, this.manager);
                        if (xnDutyIGST == null)
                        {
                            objDebitCreditNoteItemDetail.CGSTAmount = 0;
                        }
                        else
                        {
                            objDebitCreditNoteItemDetail.CGSTAmount = Convert.ToDecimal(xnDutyIGST.InnerText);
                        }
                        xnDutyIGST = xnLedger.SelectSingleNode(myStringConstant.wap, this.manager);
                        if (xnDutyIGST == null)
                        {
                            objDebitCreditNoteItemDetail.SGSTAmount = 0;
                        }
                        else
                        {
                            objDebitCreditNoteItemDetail.SGSTAmount = Convert.ToDecimal(xnDutyIGST.InnerText);
                        }
                        xnDutyIGST = xnLedger.SelectSingleNode(myStringConstant.waq, this.manager);
                        if (xnDutyIGST == null)
                        {
                            objDebitCreditNoteItemDetail.CESSAmount = 0;
                        }
                        else
                        {
                            objDebitCreditNoteItemDetail.CESSAmount = Convert.ToDecimal(xnDutyIGST.InnerText);
                        }
                        xnDutyIGST = xnLedger.SelectSingleNode(myStringConstant.war, this.manager);
                        if (xnDutyIGST == null)
                        {
                            objDebitCreditNoteItemDetail.IGSTCOMPOSITEAmount = 0;
                        }
                        else
                        {
                            objDebitCreditNoteItemDetail.IGSTCOMPOSITEAmount = Convert.ToDecimal(xnDutyIGST.InnerText);
                        }
                        xnDutyIGST = xnLedger.SelectSingleNode(myStringConstant.was, this.manager);
                        if (xnDutyIGST == null)
                        {
                            objDebitCreditNoteItemDetail.CGSTCOMPOSITEAmount = 0;
                        }
                        else
                        {
                            objDebitCreditNoteItemDetail.CGSTCOMPOSITEAmount = Convert.ToDecimal(xnDutyIGST.InnerText);
                        }
                        xnDutyIGST = xnLedger.SelectSingleNode(myStringConstant.wat, this.manager);
                        if (xnDutyIGST == null)
                        {
                            objDebitCreditNoteItemDetail.SGSTCOMPOSITEAmount = 0;
                        }
                        else
                        {
                            objDebitCreditNoteItemDetail.SGSTCOMPOSITEAmount = Convert.ToDecimal(xnDutyIGST.InnerText);
                        }
                        xnDutyIGST = xnLedger.SelectSingleNode(myStringConstant.wau, this.manager);
                        if (xnDutyIGST == null)
                        {
                            objDebitCreditNoteItemDetail.CESSCOMPOSITEAmount = 0;
                        }
                        else
                        {
                            objDebitCreditNoteItemDetail.CESSCOMPOSITEAmount = Convert.ToDecimal(xnDutyIGST.InnerText);
                        }
                        xnDutyIGST = xnLedger.SelectSingleNode(myStringConstant.wav, this.manager);
                        if (xnDutyIGST == null)
                        {
                            objDebitCreditNoteItemDetail.GSTOverrideDutyHead = "";
                        }
                        else if (xnDutyIGST.InnerText.Trim().ToUpper() == myStringConstant.vxz)
                        {
                            objDebitCreditNoteItemDetail.GSTOverrideDutyHead = xnDutyIGST.InnerText;
                        }
                        lstDebitCreditNoteItemDetail.Add(objDebitCreditNoteItemDetail);
                    }
                }
            }
            // Returns an empty list, not null, when none of the three selections has a node with
            // children.
            return lstDebitCreditNoteItemDetail;
        }


        /// <summary>
        /// Builds one classification per row selected by wbp. Amounts here keep the sign they were
        /// read with, unlike the negated line-item amounts.
        /// </summary>
        private List<GSTEntity.Tally.DebitCreditNoteVATClassifiactionDetail> GetLstDebitCreditNoteVATClassifiactionDetailAllOnly(XmlNode xDebitCreditNote)
        {
            List<GSTEntity.Tally.DebitCreditNoteVATClassifiactionDetail> lstDebitCreditNoteVATClassifiactionDetail = new List<GSTEntity.Tally.DebitCreditNoteVATClassifiactionDetail>();
            XmlNodeList xnLedgerList = xDebitCreditNote.SelectNodes(myStringConstant.wbp);

            if (xnLedgerList != null)
            {
                foreach (XmlNode xnLedger in xnLedgerList)
                {
                    // StartsWith with a string argument compares case-sensitively under the
                    // current culture. A row whose wbq text begins with the same words in
                    // different case is therefore kept, not skipped.
                    if (!this.GetSingleValues(xnLedger, myStringConstant.wbq).StartsWith("Product Name"))
                    {
                        GSTEntity.Tally.DebitCreditNoteVATClassifiactionDetail objDebitCreditNoteVATClassify = new GSTEntity.Tally.DebitCreditNoteVATClassifiactionDetail();
                        objDebitCreditNoteVATClassify.LedgerName = this.GetSingleValues(xnLedger, myStringConstant.wac);
                        // CessAmount is read straight from wbr here, with no fallback to the rate
                        // text as the other builders use.
                        objDebitCreditNoteVATClassify.CessAmount = Convert.ToDecimal(this.GetSingleValues(xnLedger, myStringConstant.wbr));
                        objDebitCreditNoteVATClassify.RateOFVat = this.GetSingleValues(xnLedger, myStringConstant.wbu);
                        objDebitCreditNoteVATClassify.AssessableAmount = Convert.ToDecimal(this.GetSingleValues(xnLedger, myStringConstant.vxc));
                        objDebitCreditNoteVATClassify.Amount = Convert.ToDecimal(this.GetSingleValues(xnLedger, myStringConstant.wbt));

                        lstDebitCreditNoteVATClassifiactionDetail.Add(objDebitCreditNoteVATClassify);
                    }
                }
            }
            return lstDebitCreditNoteVATClassifiactionDetail;

        }
        /// <summary>
        /// Builds classification rows from the rows selected by wbp. A row with a non-blank rate
        /// (wbu) yields a full entry when it also has a non-blank wbv node. It yields an
        /// amount-only entry when wbv is absent and CheckVATExistinstaxtring accepts its rate. A
        /// present but blank wbv yields nothing. When no row produces an entry, one bare entry is
        /// added from the rate of the last row read.
        /// </summary>
        private List<GSTEntity.Tally.DebitCreditNoteVATClassifiactionDetail> GetLstDebitCreditNoteVATClassifiactionDetailLedger(XmlNode xDebitCreditNote)
        {
            bool bISGSTInvoice = false;
            XmlNode xnLedger;
            List<GSTEntity.Tally.DebitCreditNoteVATClassifiactionDetail> lstDebitCreditNoteVATClassifiactionDetail = new List<GSTEntity.Tally.DebitCreditNoteVATClassifiactionDetail>();
            GSTEntity.Tally.DebitCreditNoteVATClassifiactionDetail objDebitCreditNoteVATClassify = new GSTEntity.Tally.DebitCreditNoteVATClassifiactionDetail();
            XmlNodeList xnExplodedLedgerList = xDebitCreditNote.SelectNodes(myStringConstant.wbp);
            // Every row that has a wbu node overwrites this value, even a blank one. So the
            // fallback at the end sees only the last such row: with rows rated X and then blank,
            // no fallback entry is made even though X was seen.
            string strRateOfVat = "";

            if (xnExplodedLedgerList.Count > 0)
            {
                for (int i = 0; i <= xnExplodedLedgerList.Count - 1; i++)
                {
                    xnLedger = xnExplodedLedgerList.Item(i).SelectSingleNode(myStringConstant.wbu);
                    if (xnLedger != null)
                    {
                        strRateOfVat = this.GetLVatInclude(xnLedger.InnerText);
                        if (strRateOfVat.Trim().Length > 0)
                        {
                            xnLedger = xnExplodedLedgerList.Item(i).SelectSingleNode(myStringConstant.wbv);
                            if (xnLedger != null)
                            {
                                if (this.GetLVatInclude(xnLedger.InnerText).Trim().Length > 0)
                                {
                                    objDebitCreditNoteVATClassify = new GSTEntity.Tally.DebitCreditNoteVATClassifiactionDetail();
                                    objDebitCreditNoteVATClassify.RateOFVat = strRateOfVat;
                                    xnLedger = xnExplodedLedgerList.Item(i).SelectSingleNode(myStringConstant.vxc);
                                    if (xnLedger != null)
                                    {
                                        objDebitCreditNoteVATClassify.AssessableAmount = Convert.ToDecimal(this.GetLVatInclude(xnLedger.InnerText));
                                    }
                                    xnLedger = xnExplodedLedgerList.Item(i).SelectSingleNode(myStringConstant.wbt);
                                    if (xnLedger != null)
                                    {
                                        objDebitCreditNoteVATClassify.Amount = Convert.ToDecimal(this.GetLVatInclude(xnLedger.InnerText));
                                    }
                                    xnLedger = xnExplodedLedgerList.Item(i).SelectSingleNode(myStringConstant.wbx);
                                    if (xnLedger != null)
                                    {
                                        xnLedger = xnLedger.SelectSingleNode(myStringConstant.wby);
                                        if (xnLedger != null)
                                        {
                                            objDebitCreditNoteVATClassify.CessAmount = Convert.ToDecimal(this.GetLVatInclude(xnLedger.InnerText));
                                        }
                                    }
                                    // A zero cess after the wbx and wby lookup, whether the node
                                    // was missing or held zero, is replaced by the number that
                                    // TransferCessAmountFromLdescription parses out of the rate
                                    // text. That number is itself 0 when no marked number is
                                    // found.
                                    if (objDebitCreditNoteVATClassify.CessAmount == decimal.Zero)
                                    {
                                        objDebitCreditNoteVATClassify.CessAmount = this.TransferCessAmountFromLdescription(objDebitCreditNoteVATClassify.RateOFVat);
                                    }

                                    lstDebitCreditNoteVATClassifiactionDetail.Add(objDebitCreditNoteVATClassify);
                                    bISGSTInvoice = true;
                                }
                            }
                            else if (this.CheckVATExistinstaxtring(strRateOfVat.Trim(), xnExplodedLedgerList, i))
                            {
                                // This entry records the row's vxc value as Amount rather than
                                // AssessableAmount, and reads no cess.
                                objDebitCreditNoteVATClassify = new GSTEntity.Tally.DebitCreditNoteVATClassifiactionDetail();
                                objDebitCreditNoteVATClassify.RateOFVat = strRateOfVat;
                                xnLedger = xnExplodedLedgerList.Item(i).SelectSingleNode(myStringConstant.vxc);
                                if (xnLedger != null)
                                {
                                    objDebitCreditNoteVATClassify.Amount = Convert.ToDecimal(this.GetLVatInclude(xnLedger.InnerText));
                                }
                                lstDebitCreditNoteVATClassifiactionDetail.Add(objDebitCreditNoteVATClassify);
                                bISGSTInvoice = true;
                            }
                        }
                    }
                }
            }
            // Adds a rate-only entry so that a voucher with a rate but no qualifying row still
            // reports that rate.
            if (!bISGSTInvoice)
            {
                if (strRateOfVat.Trim().Length > 0)
                {
                    objDebitCreditNoteVATClassify = new GSTEntity.Tally.DebitCreditNoteVATClassifiactionDetail();
                    objDebitCreditNoteVATClassify.RateOFVat = this.GetLVatInclude(strRateOfVat).Trim();
                    lstDebitCreditNoteVATClassifiactionDetail.Add(objDebitCreditNoteVATClassify);
                }
            }
            return lstDebitCreditNoteVATClassifiactionDetail;
        }

        /// <summary>
        /// Builds one note from a voucher node and appends it to _DebitCreditNote only when at
        /// least one classification row was produced. Any exception is swallowed, including one
        /// from a null _DebitCreditNote at the Add, so a voucher that fails anywhere is left out.
        /// </summary>
        private void GetDebitCreditNoteVoucherTypeClass(XmlNode xnDebitCreditNode)
        {
            try
            {
                XmlNode xnNode = null;
                GSTEntity.Tally.DebitCreditNote oPurchaseInvoice = new GSTEntity.Tally.DebitCreditNote();
                xnNode = xnDebitCreditNode.SelectSingleNode(myStringConstant.vwo);
                if (xnNode != null)
                {
                    // GetLVatInclude returns the text unchanged, so this keeps InnerText when it
                    // is non-empty and uses wca otherwise. Text made only of spaces counts as
                    // non-empty here.
                    oPurchaseInvoice.CompanyID = this.GetLVatInclude(xnNode.InnerText).Length > 0 ? this.GetLVatInclude(xnNode.InnerText) : myStringConstant.wca;
                }

                xnNode = xnDebitCreditNode.SelectSingleNode(myStringConstant.vwn);
                if (xnNode != null)
                {
                    // VoucherDate is copied without the empty-text fallback used for the other
                    // header fields.
                    oPurchaseInvoice.VoucherDate = xnNode.InnerText;
                }

                xnNode = xnDebitCreditNode.SelectSingleNode(myStringConstant.vwp);
                if (xnNode != null)
                {
                    oPurchaseInvoice.VoucherNumber = this.GetLVatInclude(xnNode.InnerText).Length > 0 ? this.GetLVatInclude(xnNode.InnerText) : myStringConstant.wca;
                }

                xnNode = xnDebitCreditNode.SelectSingleNode(myStringConstant.wce);
                if (xnNode != null)
                {
                    oPurchaseInvoice.VoucherType = this.GetLVatInclude(xnNode.InnerText).Length > 0 ? this.GetLVatInclude(xnNode.InnerText) : myStringConstant.wca;
                    // The lookup in ht runs when the type trims to empty, which happens for a type
                    // made only of spaces because that text passed the length test above. The
                    // voucher number is the key, and when nothing is stored under it the blank
                    // type stays.
                    if (string.IsNullOrEmpty(oPurchaseInvoice.VoucherType.Trim()))
                    {
                        if (ht[oPurchaseInvoice.VoucherNumber] != null)
                        {
                            oPurchaseInvoice.VoucherType = Convert.ToString(ht[oPurchaseInvoice.VoucherNumber]);
                        }
                    }
                }

                // The item count chooses the classification builder. Vouchers with at least one
                // wck node use the rate-set builder, and all others use the tiered one.
                oPurchaseInvoice.lstItemDetail = this.GetLstPurchaseInvoiceItemDetail(xnDebitCreditNode);

                if (oPurchaseInvoice.lstItemDetail.Count > 0)
                {
                    oPurchaseInvoice.lstVATClassifiactionDetail = this.GetLstDebitCreditNoteVATClassifiactionDetailLedger_BOCBCLTax(xnDebitCreditNode);
                }
                else
                {
                    oPurchaseInvoice.lstVATClassifiactionDetail = this.GetLstDebitCreditNoteVATClassifiactionDetailLedger2(xnDebitCreditNode);
                }

                // A voucher with no classification row is dropped, even when it has items.
                if (oPurchaseInvoice.lstVATClassifiactionDetail.Count > 0)
                {
                    this._DebitCreditNote.Add(oPurchaseInvoice);
                }

            }
            catch (Exception) { }  
        }


        /// <summary>
        /// Works in two steps. First it collects into a hashtable the distinct rates (wbu) of rows
        /// that have wck children, and notes whether any row's wcu text starts with wcl. Then, for
        /// every distinct rate, it scans all rows again and adds entries by one of two rule sets
        /// chosen by that note. Each qualifying row is matched once per rate, so one row can yield
        /// an entry for every rate.
        /// </summary>
        private List<GSTEntity.Tally.DebitCreditNoteVATClassifiactionDetail> GetLstDebitCreditNoteVATClassifiactionDetailLedger_BOCBCLTax(XmlNode xDebitCreditNote)
        {

            // Starts as null rather than empty, which is why the first rate check uses ?? before
            // calling Trim.
            string strRateOfVat = null;
            XmlNode xnLedger;
            List<GSTEntity.Tally.DebitCreditNoteVATClassifiactionDetail> lstDebitCreditNoteVATClassifiactionDetail = new List<GSTEntity.Tally.DebitCreditNoteVATClassifiactionDetail>();
            GSTEntity.Tally.DebitCreditNoteVATClassifiactionDetail objDebitCreditNoteVATClassify = new GSTEntity.Tally.DebitCreditNoteVATClassifiactionDetail();
            XmlNodeList xnExplodedLedgerList = xDebitCreditNote.SelectNodes(myStringConstant.wcd);
            Hashtable htRateOfVat = new Hashtable();
            bool bISGSTInvoice = false;
            bool bISBOC = false;

            // strRateOfVat is not reset between rows. A row with wck children but no wbu node
            // offers the previous row's rate again, and the ContainsKey check ignores it.
            for (int i = 0; i <= xnExplodedLedgerList.Count - 1; i++)
            {
                XmlNode xmlLedger = xnExplodedLedgerList.Item(i);
                if (xmlLedger != null)
                {
                    if (xmlLedger.SelectNodes(myStringConstant.wck).Count > 0)
                    {
                        xnLedger = xmlLedger.SelectSingleNode(myStringConstant.wbu);
                        if (xnLedger != null)
                        {
                            strRateOfVat = this.GetLVatInclude(xnLedger.InnerText);
                        }
                        if ((this.GetLVatInclude(strRateOfVat) ?? "").Trim().Length > 0)
                        {
                            if (!htRateOfVat.ContainsKey(strRateOfVat))
                            {
                                htRateOfVat.Add(strRateOfVat, strRateOfVat);
                            }
                        }
                    }
                    // The wcl test runs on every row, with or without wck children. One match
                    // anywhere switches the whole voucher to the first rule set.
                    xnLedger = xmlLedger.SelectSingleNode(myStringConstant.wcu);
                    if (xnLedger != null)
                    {
                        if (this.GetLVatInclude(xnLedger.InnerText).Trim().StartsWith(myStringConstant.wcl))
                        {
                            bISBOC = true;
                        }
                    }
                }
            }

            bISGSTInvoice = false;
            if (bISBOC)
            {
                // Hashtable key order is not defined, so entries for different rates can come out
                // in varying order.
                foreach (string sRateOfVat in htRateOfVat.Keys)
                {
                    bISGSTInvoice = false;
                    for (int i = 0; i <= xnExplodedLedgerList.Count - 1; i++)
                    {
                        XmlNode xmlLedger = xnExplodedLedgerList.Item(i);
                        if (xmlLedger != null)
                        {
                            // A row qualifies when its wbq text starts with wcv, it has no wck and
                            // no wcu node, it has both a wcw and a wcx node, and its vxc amount is
                            // zero or more. For example, two rates and one qualifying row give two
                            // entries with equal amounts and different RateOFVat.
                            xnLedger = xmlLedger.SelectSingleNode(myStringConstant.wbq);
                            if (xnLedger != null)
                            {
                                if (this.GetLVatInclude(xnLedger.InnerText).Trim().StartsWith(myStringConstant.wcv))
                                {
                                    xnLedger = xmlLedger.SelectSingleNode(myStringConstant.wck);
                                    if (xnLedger == null)
                                    {
                                        xnLedger = xmlLedger.SelectSingleNode(myStringConstant.wcu);
                                        if (xnLedger == null)
                                        {
                                            xnLedger = xmlLedger.SelectSingleNode(myStringConstant.wcw);
                                            if (xnLedger != null)
                                            {
                                                xnLedger = xmlLedger.SelectSingleNode(myStringConstant.wcx);
                                                if (xnLedger != null)
                                                {
                                                    xnLedger = xmlLedger.SelectSingleNode(myStringConstant.vxc);
                                                    if (xnLedger != null)
                                                    {
                                                        if (Convert.ToDouble(this.GetLVatInclude(xnLedger.InnerText)) >= 0)
                                                        {
                                                            objDebitCreditNoteVATClassify = new GSTEntity.Tally.DebitCreditNoteVATClassifiactionDetail();
                                                            objDebitCreditNoteVATClassify.RateOFVat = sRateOfVat;
                                                            objDebitCreditNoteVATClassify.AssessableAmount = Convert.ToDecimal(this.GetLVatInclude(xnLedger.InnerText));
                                                            xnLedger = xmlLedger.SelectSingleNode(myStringConstant.wbt);
                                                            if (xnLedger != null)
                                                            {
                                                                objDebitCreditNoteVATClassify.Amount = Convert.ToDecimal(this.GetLVatInclude(xnLedger.InnerText));
                                                            }
                                                            XmlNodeList xnCessList = xmlLedger.SelectNodes(myStringConstant.wbx);
                                                            if (xnCessList.Count > 0)
                                                            {
                                                                xnLedger = xnCessList.Item(0).SelectSingleNode(myStringConstant.wby);
                                                                if (xnLedger != null)
                                                                {
                                                                    objDebitCreditNoteVATClassify.CessAmount = Convert.ToDecimal(this.GetLVatInclude(xnLedger.InnerText));
                                                                }
                                                            }
                                                            if (objDebitCreditNoteVATClassify.CessAmount == decimal.Zero)
                                                            {
                                                                objDebitCreditNoteVATClassify.CessAmount = this.TransferCessAmountFromLdescription(objDebitCreditNoteVATClassify.RateOFVat);
                                                            }
                                                            lstDebitCreditNoteVATClassifiactionDetail.Add(objDebitCreditNoteVATClassify);
                                                            bISGSTInvoice = true;
                                                        }
                                                    }
                                                }
                                            }
                                        }
                                    }
                                }
                            }
                        }
                    }
                }
            }
            else
            {
                foreach (string sRateOfVat in htRateOfVat.Keys)
                {
                    bISGSTInvoice = false;
                    for (int i = 0; i <= xnExplodedLedgerList.Count - 1; i++)
                    {
                        XmlNode xmlLedger = xnExplodedLedgerList.Item(i);
                        if (xmlLedger != null)
                        {
                            // Second rule set, applied only to rows with wcy nodes. When the first
                            // wcy text is non-blank, a row whose rate is a prefix of the current
                            // rate gives an entry holding only rate and cess. When that text is
                            // blank, the same prefix test plus the absence of wck children gives a
                            // full entry with amounts.
                            XmlNodeList xnRateList = xmlLedger.SelectNodes(myStringConstant.wcy);
                            if (xnRateList.Count > 0)
                            {
                                if (xnRateList.Item(0) != null)
                                {
                                    if (this.GetLVatInclude(xnRateList.Item(0).InnerText).Trim().Length > 0)
                                    {
                                        xnLedger = xmlLedger.SelectSingleNode(myStringConstant.wbu);
                                        if (xnLedger != null)
                                        {
                                            // The test checks that the current rate starts with
                                            // the row's rate, not that they are equal. A rate of
                                            // 12 matches a row rated 1, and a row whose wbu text
                                            // is empty matches every rate.
                                            if (sRateOfVat.StartsWith(this.GetLVatInclude(xnLedger.InnerText)))
                                            {
                                                objDebitCreditNoteVATClassify = new GSTEntity.Tally.DebitCreditNoteVATClassifiactionDetail();
                                                objDebitCreditNoteVATClassify.RateOFVat = sRateOfVat;
                                                XmlNodeList xnCessList = xmlLedger.SelectNodes(myStringConstant.wbx);
                                                if (xnCessList.Count > 0)
                                                {
                                                    xnLedger = xnCessList.Item(0).SelectSingleNode(myStringConstant.wby);
                                                    if (xnLedger != null)
                                                    {
                                                        objDebitCreditNoteVATClassify.CessAmount = Convert.ToDecimal(this.GetLVatInclude(xnLedger.InnerText));
                                                    }
                                                }
                                                if (objDebitCreditNoteVATClassify.CessAmount == decimal.Zero)
                                                {
                                                    objDebitCreditNoteVATClassify.CessAmount = this.TransferCessAmountFromLdescription(objDebitCreditNoteVATClassify.RateOFVat);
                                                }
                                                lstDebitCreditNoteVATClassifiactionDetail.Add(objDebitCreditNoteVATClassify);
                                                bISGSTInvoice = true;
                                            }
                                        }
                                    }
                                    else
                                    {
                                        xnLedger = xmlLedger.SelectSingleNode(myStringConstant.wbu);
                                        if (xnLedger != null)
                                        {
                                            if (sRateOfVat.StartsWith(this.GetLVatInclude(xnLedger.InnerText)))
                                            {
                                                // Rows with wck children are excluded here, so
                                                // entries with amounts in this branch come only from
                                                // rows without item nodes.
                                                if (xmlLedger.SelectNodes(myStringConstant.wck).Count == 0)
                                                {
                                                    objDebitCreditNoteVATClassify = new GSTEntity.Tally.DebitCreditNoteVATClassifiactionDetail();
                                                    objDebitCreditNoteVATClassify.RateOFVat = sRateOfVat;
                                                    xnLedger = xmlLedger.SelectSingleNode(myStringConstant.vxc);
                                                    if (xnLedger != null)
                                                    {
                                                        objDebitCreditNoteVATClassify.AssessableAmount = Convert.ToDecimal(this.GetLVatInclude(xnLedger.InnerText));
                                                    }
                                                    xnLedger = xmlLedger.SelectSingleNode(myStringConstant.wbt);
                                                    if (xnLedger != null)
                                                    {
                                                        objDebitCreditNoteVATClassify.Amount = Convert.ToDecimal(this.GetLVatInclude(xnLedger.InnerText));
                                                    }
                                                    XmlNodeList xnCessList = xmlLedger.SelectNodes(myStringConstant.wbx);
                                                    if (xnCessList.Count > 0)
                                                    {
                                                        xnLedger = xnCessList.Item(0).SelectSingleNode(myStringConstant.wby);
                                                        if (xnLedger != null)
                                                        {
                                                            objDebitCreditNoteVATClassify.CessAmount = Convert.ToDecimal(this.GetLVatInclude(xnLedger.InnerText));
                                                        }
                                                    }
                                                    if (objDebitCreditNoteVATClassify.CessAmount == decimal.Zero)
                                                    {
                                                        objDebitCreditNoteVATClassify.CessAmount = this.TransferCessAmountFromLdescription(objDebitCreditNoteVATClassify.RateOFVat);
                                                    }
                                                    lstDebitCreditNoteVATClassifiactionDetail.Add(objDebitCreditNoteVATClassify);
                                                    bISGSTInvoice = true;
                                                }
                                            }
                                        }
                                    }
                                }
                            }
                        }
                    }
                }
            }
            // The flag is reset for each rate, so here it reflects only the last rate visited. If
            // that rate produced no entry, a bare entry is added for every non-blank rate,
            // including rates that already produced entries above.
            if (!bISGSTInvoice)
            {
                foreach (string sRateOfVat in htRateOfVat.Keys)
                {
                    if (sRateOfVat.Trim().Length > 0)
                    {
                        objDebitCreditNoteVATClassify = new GSTEntity.Tally.DebitCreditNoteVATClassifiactionDetail();
                        objDebitCreditNoteVATClassify.RateOFVat = sRateOfVat;
                        lstDebitCreditNoteVATClassifiactionDetail.Add(objDebitCreditNoteVATClassify);
                    }
                }
            }
            return lstDebitCreditNoteVATClassifiactionDetail;

        }

        /// <summary>
        /// Tiered builder for vouchers without wck items, over rows selected by wcd. Tier one
        /// follows the rules of GetLstDebitCreditNoteVATClassifiactionDetailLedger. If it adds
        /// nothing, tier two takes every row with a non-blank rate and a non-blank wbt, and if
        /// still nothing, tier three takes every row with a non-blank rate. Each later tier runs
        /// only when all earlier tiers added nothing.
        /// </summary>
        private List<GSTEntity.Tally.DebitCreditNoteVATClassifiactionDetail> GetLstDebitCreditNoteVATClassifiactionDetailLedger2(XmlNode xDebitCreditNote)
        {
            XmlNode xnLedger;

            List<GSTEntity.Tally.DebitCreditNoteVATClassifiactionDetail> lstDebitCreditNoteVATClassifiactionDetail = new List<GSTEntity.Tally.DebitCreditNoteVATClassifiactionDetail>();
            GSTEntity.Tally.DebitCreditNoteVATClassifiactionDetail objDebitCreditNoteVATClassify = null;
            XmlNodeList xnExplodedLedgerList = xDebitCreditNote.SelectNodes(myStringConstant.wcd);
            string strRateOfVat = "";
            bool bISGSTInvoice = false;
            for (int i = 0; i <= xnExplodedLedgerList.Count - 1; i++)
            {
                XmlNode xmlLedger = xnExplodedLedgerList.Item(i);

                if (xmlLedger != null)
                {
                    xnLedger = xmlLedger.SelectSingleNode(myStringConstant.wbu);
                    if (xnLedger != null)
                    {
                        strRateOfVat = this.GetLVatInclude(xnLedger.InnerText);
                        if (strRateOfVat.Trim().Length > 0)
                        {
                            xnLedger = xmlLedger.SelectSingleNode(myStringConstant.wbv);
                            if (xnLedger != null)
                            {
                                if (this.GetLVatInclude(xnLedger.InnerText).Trim().Length > 0)
                                {
                                    objDebitCreditNoteVATClassify = new GSTEntity.Tally.DebitCreditNoteVATClassifiactionDetail();
                                    objDebitCreditNoteVATClassify.RateOFVat = strRateOfVat;
                                    xnLedger = xmlLedger.SelectSingleNode(myStringConstant.vxc);
                                    if (xnLedger != null)
                                    {
                                        objDebitCreditNoteVATClassify.AssessableAmount = Convert.ToDecimal(this.GetLVatInclude(xnLedger.InnerText));
                                    }
                                    xnLedger = xmlLedger.SelectSingleNode(myStringConstant.wbt);
                                    if (xnLedger != null)
                                    {
                                        objDebitCreditNoteVATClassify.Amount = Convert.ToDecimal(this.GetLVatInclude(xnLedger.InnerText));
                                    }
                                    XmlNodeList xnCessList = xmlLedger.SelectNodes(myStringConstant.wbx);
                                    if (xnCessList.Count > 0)
                                    {
                                        xnLedger = xnCessList.Item(0).SelectSingleNode(myStringConstant.wby);
                                        if (xnLedger != null)
                                        {
                                            objDebitCreditNoteVATClassify.CessAmount = Convert.ToDecimal(this.GetLVatInclude(xnLedger.InnerText));
                                        }
                                    }
                                    if (objDebitCreditNoteVATClassify.CessAmount == decimal.Zero)
                                    {
                                        objDebitCreditNoteVATClassify.CessAmount = this.TransferCessAmountFromLdescription(objDebitCreditNoteVATClassify.RateOFVat);
                                    }
                                    lstDebitCreditNoteVATClassifiactionDetail.Add(objDebitCreditNoteVATClassify);
                                    bISGSTInvoice = true;
                                }
                            }
                            else if (this.CheckVATExistinstaxtring(strRateOfVat.Trim(), xnExplodedLedgerList, i))
                            {
                                objDebitCreditNoteVATClassify = new GSTEntity.Tally.DebitCreditNoteVATClassifiactionDetail();
                                objDebitCreditNoteVATClassify.RateOFVat = strRateOfVat;
                                xnLedger = xnExplodedLedgerList.Item(i).SelectSingleNode(myStringConstant.vxc);
                                if (xnLedger != null)
                                {
                                    objDebitCreditNoteVATClassify.Amount = Convert.ToDecimal(this.GetLVatInclude(xnLedger.InnerText));
                                }
                                lstDebitCreditNoteVATClassifiactionDetail.Add(objDebitCreditNoteVATClassify);
                                bISGSTInvoice = true;
                            }
                        }
                    }
                }
            }
            // Tier two drops the wbv requirement but needs a non-blank wbt amount. The rest of the
            // entry is read as in tier one's full case, including the cess fallback.
            if (bISGSTInvoice == false)
            {
                for (int i = 0; i <= xnExplodedLedgerList.Count - 1; i++)
                {
                    XmlNode xmlLedger = xnExplodedLedgerList.Item(i);

                    if (xmlLedger != null)
                    {
                        xnLedger = xmlLedger.SelectSingleNode(myStringConstant.wbu);
                        if (xnLedger != null)
                        {
                            strRateOfVat = this.GetLVatInclude(xnLedger.InnerText);
                            if (strRateOfVat.Trim().Length > 0)
                            {
                                xnLedger = xmlLedger.SelectSingleNode(myStringConstant.wbt);
                                if (xnLedger != null && this.GetLVatInclude(xnLedger.InnerText).Trim().Length > 0)
                                {
                                    objDebitCreditNoteVATClassify = new GSTEntity.Tally.DebitCreditNoteVATClassifiactionDetail();
                                    objDebitCreditNoteVATClassify.RateOFVat = strRateOfVat;
                                    xnLedger = xmlLedger.SelectSingleNode(myStringConstant.vxc);
                                    if (xnLedger != null)
                                    {
                                        objDebitCreditNoteVATClassify.AssessableAmount = Convert.ToDecimal(this.GetLVatInclude(xnLedger.InnerText));
                                    }
                                    xnLedger = xmlLedger.SelectSingleNode(myStringConstant.wbt);
                                    if (xnLedger != null)
                                    {
                                        objDebitCreditNoteVATClassify.Amount = Convert.ToDecimal(this.GetLVatInclude(xnLedger.InnerText));
                                    }
                                    XmlNodeList xnCessList = xmlLedger.SelectNodes(myStringConstant.wbx);
                                    if (xnCessList.Count > 0)
                                    {
                                        xnLedger = xnCessList.Item(0).SelectSingleNode(myStringConstant.wby);
                                        if (xnLedger != null)
                                        {
                                            objDebitCreditNoteVATClassify.CessAmount = Convert.ToDecimal(this.GetLVatInclude(xnLedger.InnerText));
                                        }
                                    }
                                    if (objDebitCreditNoteVATClassify.CessAmount == decimal.Zero)
                                    {
                                        objDebitCreditNoteVATClassify.CessAmount = this.TransferCessAmountFromLdescription(objDebitCreditNoteVATClassify.RateOFVat);
                                    }
                                    lstDebitCreditNoteVATClassifiactionDetail.Add(objDebitCreditNoteVATClassify);
                                    bISGSTInvoice = true;
                                }
                            }
                        }
                    }
                }
            }
            // Tier three keeps every rated row and stores the vxc value as Amount, leaving
            // AssessableAmount unset, as in tier one's amount-only case.
            if (bISGSTInvoice == false)
            {
                for (int i = 0; i <= xnExplodedLedgerList.Count - 1; i++)
                {
                    XmlNode xmlLedger = xnExplodedLedgerList.Item(i);

                    if (xmlLedger != null)
                    {
                        xnLedger = xmlLedger.SelectSingleNode(myStringConstant.wbu);
                        if (xnLedger != null)
                        {
                            strRateOfVat = this.GetLVatInclude(xnLedger.InnerText);
                            if (strRateOfVat.Trim().Length > 0)
                            {
                                objDebitCreditNoteVATClassify = new GSTEntity.Tally.DebitCreditNoteVATClassifiactionDetail();
                                objDebitCreditNoteVATClassify.RateOFVat = strRateOfVat;
                                xnLedger = xmlLedger.SelectSingleNode(myStringConstant.vxc);
                                if (xnLedger != null)
                                {
                                    objDebitCreditNoteVATClassify.Amount = Convert.ToDecimal(this.GetLVatInclude(xnLedger.InnerText));
                                }
                                XmlNodeList xnCessList = xmlLedger.SelectNodes(myStringConstant.wbx);
                                if (xnCessList.Count > 0)
                                {
                                    xnLedger = xnCessList.Item(0).SelectSingleNode(myStringConstant.wby);
                                    if (xnLedger != null)
                                    {
                                        objDebitCreditNoteVATClassify.CessAmount = Convert.ToDecimal(this.GetLVatInclude(xnLedger.InnerText));
                                    }
                                }
                                if (objDebitCreditNoteVATClassify.CessAmount == decimal.Zero)
                                {
                                    objDebitCreditNoteVATClassify.CessAmount = this.TransferCessAmountFromLdescription(objDebitCreditNoteVATClassify.RateOFVat);
                                }
                                lstDebitCreditNoteVATClassifiactionDetail.Add(objDebitCreditNoteVATClassify);
                                bISGSTInvoice = true;
                            }
                        }
                    }
                }
            }
            // Last resort keyed on strRateOfVat, which holds the rate of the last row with a wbu
            // node read by the tier that ran last.
            if (bISGSTInvoice == false)
            {
                if (strRateOfVat.Trim().Length > 0)
                {
                    objDebitCreditNoteVATClassify = new GSTEntity.Tally.DebitCreditNoteVATClassifiactionDetail();
                    objDebitCreditNoteVATClassify.RateOFVat = strRateOfVat;
                    lstDebitCreditNoteVATClassifiactionDetail.Add(objDebitCreditNoteVATClassify);
                }
            }
            return lstDebitCreditNoteVATClassifiactionDetail;

        }

        /// <summary>
        /// Accepts a rate only when it starts with one of eleven prefixes from myStringConstant and
        /// exactly one row in the list has a trimmed rate starting with it. Callers pass the
        /// current row's own trimmed rate, which counts that row once. So true means no other row's
        /// rate begins with it: rows rated X and X2 give a count of 2 for X, hence false, and 1 for
        /// X2.
        /// </summary>
        private bool CheckVATExistinstaxtring(string sTaxString, XmlNodeList xnExplodedLedgerList, int Index)
        {
            bool status = false;
            // The prefix test is case-sensitive and uses the current culture. A rate outside these
            // prefixes returns false without scanning any row.
            if (sTaxString.StartsWith(myStringConstant.wcg) || sTaxString.StartsWith(myStringConstant.wch) || sTaxString.StartsWith(myStringConstant.wci) || sTaxString.StartsWith(myStringConstant.wcj) || sTaxString.StartsWith(myStringConstant.wcm) || sTaxString.StartsWith(myStringConstant.wcn) || sTaxString.StartsWith(myStringConstant.wco) || sTaxString.StartsWith(myStringConstant.wcp) || sTaxString.StartsWith(myStringConstant.wcq) || sTaxString.StartsWith(myStringConstant.wcr) || sTaxString.StartsWith(myStringConstant.wcs))
            {

                XmlNode xnLedger;
                int iLedgerCount = 0;
                for (int j = 0; j <= xnExplodedLedgerList.Count - 1; j++)
                {
                    xnLedger = xnExplodedLedgerList.Item(j).SelectSingleNode(myStringConstant.wbu);
                    if (xnLedger != null)
                    {
                        if (xnLedger.InnerText.Trim().Length > 0)
                        {
                            if (xnLedger.InnerText.Trim().StartsWith(sTaxString))
                            {
                                iLedgerCount = iLedgerCount + 1;
                            }
                        }
                    }
                }
                if (iLedgerCount == 1)
                {
                    status = true;
                }
            }
            return status;
        }

        /// <summary>
        /// Pulls a number out of a rate description. It takes the text after the first wda, trims
        /// it, cuts it at the first wdb in that remainder and parses the piece as a decimal; text,
        /// wda, ' 2.5', wdb gives 2.5. Any failure returns 0: a null description, a wdb only before
        /// wda (IndexOf gives -1 and Substring throws), or a piece that is not a number.
        /// </summary>
        private decimal TransferCessAmountFromLdescription(string sldescription)
        {
            decimal cessamount;
            cessamount = default(decimal);
            try
            {
                if (sldescription.Contains(myStringConstant.wda))
                {
                    if (sldescription.Contains(myStringConstant.wdb))
                    {
                        // The +1 skips one character from where wda starts, which removes the
                        // whole marker only when wda is a single character.
                        sldescription = sldescription.Substring(sldescription.IndexOf(myStringConstant.wda) + 1, sldescription.Length - sldescription.IndexOf(myStringConstant.wda) - 1).Trim();
                        sldescription = sldescription.Substring(0, sldescription.IndexOf(myStringConstant.wdb));
                        // Convert.ToDecimal parses with the current culture, so the decimal
                        // separator in the description has to match it.
                        cessamount = Convert.ToDecimal(sldescription);
                    }
                }
            }
            catch (Exception)
            {
            }
            return cessamount;
        }


        /// <summary>
        /// Creates one item for every wck node under every row selected by wcd, so the count equals
        /// the total number of such nodes and rows without them add nothing. Items carry only the
        /// two nature-of-payment texts, an empty TaxRateText and LedgerType vxd, with no amounts.
        /// GetDebitCreditNoteVoucherTypeClass uses the count to choose a classification builder.
        /// </summary>
        private List<GSTEntity.Tally.DebitCreditNoteItemDetail> GetLstPurchaseInvoiceItemDetail(XmlNode xDebitCreditNote)
        {
            XmlNode xInvEnt = null;
            XmlNode xnItem;
            List<GSTEntity.Tally.DebitCreditNoteItemDetail> lstDebitCreditNoteItemDetail = new List<GSTEntity.Tally.DebitCreditNoteItemDetail>();
            GSTEntity.Tally.DebitCreditNoteItemDetail objDebitCreditNoteItemDetail;
            XmlNodeList xnItemList = xDebitCreditNote.SelectNodes(myStringConstant.wcd);

            for (int i = 0; i <= xnItemList.Count - 1; i++)
            {
                XmlNode xmltrLedger = xnItemList.Item(i);
                if (xmltrLedger != null)
                {
                    XmlNodeList xnBatchList = xmltrLedger.SelectNodes(myStringConstant.wck);
                    if (xnBatchList.Count > 0)
                    {
                        for (int j = 0; j <= xnBatchList.Count - 1; j++)
                        {
                            xInvEnt = xnBatchList.Item(j);
                            if (xInvEnt != null)
                            {
                                objDebitCreditNoteItemDetail = new GSTEntity.Tally.DebitCreditNoteItemDetail();
                                xnItem = xInvEnt.SelectSingleNode(myStringConstant.vwz);
                                if (xnItem != null)
                                {
                                    // NatureOfPayment and NatureOfPayment1 fall back to wca only
                                    // when the node exists with empty text. A missing node leaves
                                    // the property unset.
                                    objDebitCreditNoteItemDetail.NatureOfPayment = this.GetLVatInclude(xnItem.InnerText).Length > 0 ? this.GetLVatInclude(xnItem.InnerText) : myStringConstant.wca;
                                }
                                xnItem = xInvEnt.SelectSingleNode(myStringConstant.wdc);
                                if (xnItem != null)
                                {
                                    objDebitCreditNoteItemDetail.NatureOfPayment1 = this.GetLVatInclude(xnItem.InnerText).Length > 0 ? this.GetLVatInclude(xnItem.InnerText) : myStringConstant.wca;
                                }
                                objDebitCreditNoteItemDetail.TaxRateText = "";
                                objDebitCreditNoteItemDetail.LedgerType = myStringConstant.vxd;
                                lstDebitCreditNoteItemDetail.Add(objDebitCreditNoteItemDetail);
                            }
                        }
                    }
                }
            }
            return lstDebitCreditNoteItemDetail;
        }
        /// <summary>
        /// Returns its argument as given. The try wraps a plain assignment that cannot throw, so
        /// null comes back as null, which the ?? guard in the rate-set builder handles at its call
        /// site.
        /// </summary>
        private string GetLVatInclude(string sLedString)
        {
            string strLedString = "";
            try
            {
                strLedString = sLedString;
            }
            catch { }
            return strLedString;
        }

        #endregion
    }
}
