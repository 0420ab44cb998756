/*
 * Builds sales-register records for a date range from voucher XML, either fetched through PushXML
 * once per sales voucher type or taken from a day-book document the caller supplies.
 * GetSaleRegistList stores its arguments in fields. GetBankListEntries then loads each response,
 * and PushListOfHSN picks the vouchers posted to each income ledger, filters them by date, key and
 * type, and fills their line items through GetSaleItemDataCollection and GetItemLedgerFlag.
 * PushListOfHSN_Raw is a second builder that reads one voucher node through
 * GetInvoiceItemDataCollection and the GetVAT collectors. PushListOfHSN rebuilds Nmspc before
 * GetSaleItemDataCollection reads it, so that order matters.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Text;
using System.Windows.Forms;
using System.Xml;
using System.Data;
using App.Resources;
using GSTEntity.Config;
using GSTEntity.Tally;
using GSTUtility;

using GSTUtility.SqlHelper;
using GSTEntity;
namespace IxbeVik.Tally
{
    /// <summary>
    /// Extends TallyBase, which supplies PushXML and the child-text helpers. Its name is the same
    /// as the entity type GSTEntity.Tally.SaleRegister. Inside this namespace the bare name
    /// SaleRegister means this class, so every reference to the entity is written fully qualified.
    /// </summary>
    public class SaleRegister : TallyBase
    {
        /// <summary>
        /// When this is null or empty at the time GetSaleList runs, it is filled from
        /// GetAppConfig.GetTallyCompany and kept for later calls on the same instance.
        /// </summary>
        public string CompanyName = null;
        /// <summary>
        /// Collects the parsed registers. GetBankListEntries replaces it with a new list whenever
        /// it has at least one document to parse, and GetSaleRegistList returns it directly.
        /// </summary>
        private List<GSTEntity.Tally.SaleRegister> SaleList = null;
        /// <summary>
        /// DTFrom and DTTo bound the period twice: they are formatted into each request, and
        /// PushListOfHSN checks every voucher date against them through Util.IsDateInRange.
        /// </summary>
        private DateTime DTFrom;
        private DateTime DTTo;
        /// <summary>
        /// The sales voucher types to request. GetSaleList sends one request for each entry, so an
        /// empty list sends nothing and yields no registers.
        /// </summary>
        private List<string> SaleLed;
        /// <summary>
        /// Namespace manager for the current document. PushListOfHSN rebuilds it for each income
        /// ledger, and GetSaleItemDataCollection uses it for its own selections, so it must be set
        /// before any line items are read.
        /// </summary>
        private XmlNamespaceManager Nmspc;
        /// <summary>
        /// Item names accepted as item lines. GetSaleItemDataCollection keeps an item row only if
        /// its raw description is in this list.
        /// </summary>
        private List<string> itmList;
        /// <summary>
        /// Income ledger names. PushListOfHSN selects vouchers once for each name, and
        /// GetSaleItemDataCollection keeps a ledger row only if its raw description is in this
        /// list.
        /// </summary>
        private List<string> IncomeList;
        /// <summary>
        /// Optional item-ledger document queried by GetItemLedgerFlag. When it is null, that method
        /// falls into its catch and returns its fallback code.
        /// </summary>
        private XmlDocument itmLdgr;
        /// <summary>
        /// Maps a party name to a GSTIN. PushListOfHSN_Raw consults it when a voucher's own GSTIN
        /// text is blank after trimming.
        /// </summary>
        private Hashtable LedgerTable = new Hashtable();
        /// <summary>
        /// Takes the connection settings only and passes them unchanged to TallyBase. All
        /// sale-specific state is set later by GetSaleRegistList.
        /// </summary>
        public SaleRegister(string TallyPort, string TallyServer, string TPath) : base(TallyPort, TallyServer, TPath)
        {
        }

        /// <summary>
        /// Sends one request per sales voucher type and returns the distinct raw response texts of
        /// the requests that succeeded. Failed requests are dropped without notice, so the result may
        /// hold fewer entries than SaleLed, or none.
        /// </summary>
        private List<string> GetSaleList()
        {
            List <string> DayBookList = new List<string>();

            // A missing company name is looked up once from configuration and then stored, so
            // later calls on this instance reuse it without another lookup.
            if (CompanyName == null || CompanyName == "")
            {
                CompanyName = GetAppConfig.GetTallyCompany(this);
            }
            // A name that trims to nothing sends no requests, and the method returns an empty
            // list; GetBankListEntries then leaves SaleList untouched.
            if (CompanyName.Trim().Length > 0)
            {

                foreach (string SV in SaleLed)
                {
                    // Both period ends are formatted with the same format string from
                    // SecondaryBlobLoader, so the two dates in the request always share one
                    // layout.
                    string xmlStr = GenerateSaleListXML(DTFrom.ToString(SecondaryBlobLoader.GetString(12358)), DTTo.ToString(SecondaryBlobLoader.GetString(12358)), SV);

                    TallyResult result = PushXML(xmlStr);
                    // Only results whose code equals the success code from PrimaryBlobLoader are
                    // kept, and identical response texts are stored once. For example, two voucher
                    // types that return byte-for-byte the same day book give one entry, so those
                    // vouchers are not parsed twice.
                    if (result.ResultCode == PrimaryBlobLoader.GetInt32(2804) && !DayBookList.Contains(result.ResultData))
                    {
                        DayBookList.Add(result.ResultData);
                    }
                }
            }
            return DayBookList;
        }

        /// <summary>
        /// Builds the request text by joining five pieces in a fixed order: a leading fragment, the
        /// start date, a middle fragment, the end date and a closing fragment.
        /// </summary>
        private string GenerateSaleListXML(string startDate, string endDate, string SaleType)
        {
            string[] _tags = {
                    SecondaryBlobLoader.GetString(14506), startDate,
                    SecondaryBlobLoader.GetString(2738), endDate,
                    SecondaryBlobLoader.GetString(2821)
                };

            return string.Concat(_tags);
        }

        /// <summary>
        /// Entry point. It records the period, voucher types, item and income lists and the
        /// item-ledger document in fields, gathers raw XML texts, parses them, and returns
        /// SaleList. The item and income lists are read without null checks during parsing, so
        /// callers need to supply them when any voucher text is to be parsed.
        /// </summary>
        public List<GSTEntity.Tally.SaleRegister> GetSaleRegistList(DateTime PeriodFrom, DateTime PeriodTo, List<string> SaleVoucherType, List<string> itemlist = null, List<string> incomeList = null, XmlDocument DayBook = null,XmlDocument itmldgrs=null)
        {
            // These assignments must come before GetSaleList and GetBankListEntries, because both
            // of them, and the parsing methods they call, read the fields rather than parameters.
            itmLdgr = itmldgrs;
            DTFrom = PeriodFrom;
            DTTo = PeriodTo;
            SaleLed = SaleVoucherType;
            itmList = itemlist;
            IncomeList = incomeList;
            List<string> bankList = new List<string>();
            // A supplied day book skips every request. Its OuterXml becomes the single text to
            // parse, so the date filter in PushListOfHSN is the only period limit applied to it.
            if (DayBook == null)
            {
                bankList = GetSaleList();
            }
            else
            {
                bankList.Add(DayBook.OuterXml);
            }
            // When bankList is empty, GetBankListEntries does nothing, and the return value is
            // whatever SaleList already held: null on a fresh instance, or the list from an
            // earlier call.
            GetBankListEntries(bankList);
            return SaleList;
        }

        /// <summary>
        /// Parses each raw XML text in turn into the shared SaleList. PushListOfHSN appends to that
        /// list, so the registers from every text end up in one list, in the order of DList.
        /// </summary>
        private void GetBankListEntries(List<string> DList)
        {
            if (DList.Count > 0)
            {
                // The list is replaced here and not in GetSaleRegistList, so results from an
                // earlier call survive only when there is nothing new to parse.
                SaleList = new List<GSTEntity.Tally.SaleRegister>();
                XmlDocument tmpXml = new XmlDocument();
                // With no resolver, XmlDocument does not fetch external DTDs or entities
                // referenced by the response text while loading it.
                tmpXml.XmlResolver = null;
                foreach (string tmp in DList)
                {
                    // One XmlDocument is reused. LoadXml discards the previous content, so each
                    // PushListOfHSN call sees only the current text. Malformed text throws
                    // XmlException out of this method, and the texts after it are not parsed.
                    tmpXml.LoadXml(tmp);
                    PushListOfHSN(tmpXml);
                }
                tmpXml = null;
            }
        }

        /// <summary>
        /// Turns a ledger name into a literal that can be spliced into the XPath built in
        /// PushListOfHSN. There are three cases: wrap the name in the first wrapper string, wrap it
        /// in the second, or, when the name contains both, split it and rebuild it piecewise.
        /// </summary>
        private string ConvertTallyBankDate(string date)
        {

            if (!date.Contains(SecondaryBlobLoader.GetString(13905)))
            {
                // The name does not contain the first wrapper string, so wrapping it on both sides
                // with that string is enough and the name passes through unchanged between them.
                return string.Concat(SecondaryBlobLoader.GetString(13905), date, SecondaryBlobLoader.GetString(13905));
            }
            else if (!date.Contains(SecondaryBlobLoader.GetString(13908)))
            {
                // The name contains the first wrapper but not the second, so the second wrapper is
                // used on both sides instead.
                return string.Concat(SecondaryBlobLoader.GetString(13908), date, SecondaryBlobLoader.GetString(13908));
            }
            else
            {
                // The name contains both wrapper strings. It is split on a delimiter character,
                // and the pieces are rebuilt between an opening string (13911) and a closing
                // string (13938).
                StringBuilder HagdHandT = new StringBuilder();

                StringBuilder strb = HagdHandT.Append(SecondaryBlobLoader.GetString(13911));
                string sa = date;
                // The delimiter is a character built from a numeric code read from
                // PrimaryBlobLoader, not from a literal.
                char[] delimiters = new char[] { (char)PrimaryBlobLoader.GetInt32(2844) };
                String[] split_date = sa.Split(delimiters);
                // Trace for a name that splits into "a" and "b", writing Q, S and T for strings
                // 13905, 13926 and 13931. At h=0 the builder gets Q a Q, then S and T. At h=1 it
                // gets S and then Q b Q. The result is opening + Q a Q + S + T + S + Q b Q +
                // closing.
                for (int h = 0; h < split_date.Length; h++)
                {
                    // This starts true for every piece after the first. An empty piece past index
                    // 0 therefore still writes S before the T separator, while an empty first
                    // piece writes only T.
                    bool isvarchar = h > 0;
                    if (split_date[h] != "")
                    {
                        if (h > 0) HagdHandT.Append(SecondaryBlobLoader.GetString(13926));
                        HagdHandT.Append(SecondaryBlobLoader.GetString(13905));
                        HagdHandT.Append(split_date[h]);
                        HagdHandT.Append(SecondaryBlobLoader.GetString(13905));
                        isvarchar = true;
                    }
                    // Separators go only between pieces. The last piece gets no trailing S or T,
                    // which keeps the closing string right after it.
                    if ((h < split_date.Length - 1))
                    {

                        if (isvarchar) { StringBuilder strb2 = HagdHandT.Append(SecondaryBlobLoader.GetString(13926)); }
                        StringBuilder strb3 = HagdHandT.Append(SecondaryBlobLoader.GetString(13931));

                    }
                }
                // The closing string is appended exactly once, after the loop, whatever number of
                // pieces the split produced.
                StringBuilder strb4 = HagdHandT.Append(SecondaryBlobLoader.GetString(13938));

                return HagdHandT.ToString();
            }
        }

        /// <summary>
        /// Adds one register for each qualifying voucher in doc. It runs a voucher selection for
        /// every income ledger, so a voucher posted to two income ledgers is found twice. The local
        /// VoucherList then keeps only the first copy, and only within this one document.
        /// </summary>
        private void PushListOfHSN(XmlDocument doc)
        {
            if (SaleList == null)
            {
                SaleList = new List<GSTEntity.Tally.SaleRegister>();
            }
            // Holds the voucher keys already added from this document. It is rebuilt on every
            // call, so the same voucher arriving in two different response texts is added once for
            // each text.
            ArrayList VoucherList = new ArrayList();

            foreach (string ldgs in IncomeList)
            {
                if (doc != null)
                {
                    XmlNodeList nodes = null;

                    try
                    {
                        // The manager is rebuilt for each income ledger on doc's NameTable.
                        // GetSaleItemDataCollection later uses this same field instance for the
                        // voucher's line selections.
                        Nmspc = new XmlNamespaceManager(doc.NameTable);
                        Nmspc.AddNamespace(SecondaryBlobLoader.GetString(2951), SecondaryBlobLoader.GetString(2958));
                        // The converted name is inserted three times into one XPath built from
                        // four fixed fragments. The name must go through ConvertTallyBankDate so
                        // that its wrapper characters do not break the expression.
                        string ledgerName = ConvertTallyBankDate(ldgs);
                        string[] xmltag = {
                                SecondaryBlobLoader.GetString(12678), ledgerName,
                                SecondaryBlobLoader.GetString(15049), ledgerName,
                                SecondaryBlobLoader.GetString(15193), ledgerName,
                                SecondaryBlobLoader.GetString(15403)
                            };
                        // Any failure while building the manager or the expression, or while
                        // running SelectNodes, is swallowed and leaves nodes null. That ledger is
                        // then skipped silently and the loop moves on.
                        nodes = doc.SelectNodes(string.Concat(xmltag), Nmspc);
                    }
                    catch (Exception)
                    {
                    }
                    if (nodes != null)
                    {
                        foreach (XmlNode node in nodes)
                        {
                            // A voucher is considered only if it has attributes, including
                            // attribute 3383. The voucher-type attribute read below is fetched
                            // without its own null check.
                            if (node.Attributes.Count > 0)
                            {
                                if (node.Attributes[SecondaryBlobLoader.GetString(3383)] != null)
                                {
                                    // The voucher's date child goes through Util.ConvertTallyDate
                                    // and Convert.ToDateTime before the range check. That
                                    // conversion is outside the try block, so an unparsable date
                                    // throws out of the method.
                                    if (Util.IsDateInRange(DTFrom, DTTo, Convert.ToDateTime(Util.ConvertTallyDate(GetChildText(node, SecondaryBlobLoader.GetString(3398))))))
                                    {
                                        GSTEntity.Tally.SaleRegister reg = new GSTEntity.Tally.SaleRegister();
                                        // Vouchers are de-duplicated on this key child. Only the
                                        // key is added to VoucherList, and only after the voucher
                                        // passes every later filter.
                                        string vchKey = GetChildText(node, SecondaryBlobLoader.GetString(13338));
                                        if (!VoucherList.Contains(vchKey))
                                        {
                                            string vchType = node.Attributes[SecondaryBlobLoader.GetString(13312)].Value;
                                            // RegNo joins a fixed-position slice of the
                                            // voucher-type attribute, a separator string and the
                                            // party child. A voucher type shorter than that slice
                                            // makes Substring throw ArgumentOutOfRangeException,
                                            // which is not caught here.
                                            reg.Header.RegNo = string.Concat(vchType.Substring(PrimaryBlobLoader.GetInt32(2908), PrimaryBlobLoader.GetInt32(2912)), SecondaryBlobLoader.GetString(12408), GetChildText(node, SecondaryBlobLoader.GetString(3407)));
                                            // A second skip applies when the built RegNo string
                                            // already appears in VoucherList.
                                            if (!VoucherList.Contains(reg.Header.RegNo))
                                            {
                                                // Voucher types containing either of two excluded
                                                // strings, compared after upper-casing the type, are
                                                // dropped whatever their case in the data.
                                                if (!vchType.ToUpper().Contains(SecondaryBlobLoader.GetString(15552)))
                                                {
                                                    if (!vchType.ToUpper().Contains(SecondaryBlobLoader.GetString(15561)))
                                                    {
                                                        // VoucherDate and Period are both parsed from the
                                                        // same date child, so the two always hold the same
                                                        // decimal.
                                                        reg.Header.VoucherDate = Converter.ToDecimal(GetChildText(node, SecondaryBlobLoader.GetString(3398)));
                                                        reg.Header.PartyName = GetChildText(node, SecondaryBlobLoader.GetString(3407));
                                                        reg.Header.Period = Converter.ToDecimal(GetChildText(node, SecondaryBlobLoader.GetString(3398)));
                                                        reg.Header.State = GetChildText(node, SecondaryBlobLoader.GetString(3434));
                                                        reg.Header.PartyGSTN = GetChildText(node, SecondaryBlobLoader.GetString(13355));
                                                        reg.Header.VchNo = GetChildText(node, SecondaryBlobLoader.GetString(3508));
                                                        reg.Header.VoucherType = GetChildText(node, SecondaryBlobLoader.GetString(13376));
                                                        // TaxType depends on which of up to five paths finds
                                                        // a node, and on whether that node's upper-cased
                                                        // InnerXml equals string 3701. The primary path and
                                                        // the four fallback paths set different code pairs,
                                                        // so callers can tell where the value came from.
                                                        XmlNode bckNode = node.SelectSingleNode(SecondaryBlobLoader.GetString(3604), Nmspc);
                                                        if (bckNode == null)
                                                        {
                                                            // The fallback paths are tried in order 13440,
                                                            // 13539, 13644, 13751, and the first one that
                                                            // matches wins.
                                                            bckNode = node.SelectSingleNode(SecondaryBlobLoader.GetString(13440), Nmspc);
                                                            if (bckNode == null)
                                                            {
                                                                bckNode = node.SelectSingleNode(SecondaryBlobLoader.GetString(13539), Nmspc);
                                                            }
                                                            if (bckNode == null)
                                                            {
                                                                bckNode = node.SelectSingleNode(SecondaryBlobLoader.GetString(13644), Nmspc);
                                                            }
                                                            if (bckNode == null)
                                                            {
                                                                bckNode = node.SelectSingleNode(SecondaryBlobLoader.GetString(13751), Nmspc);
                                                            }
                                                            if (bckNode == null)
                                                            {
                                                                // With no matching node on any path, TaxType gets
                                                                // its own fifth code, distinct from the four codes
                                                                // set on the matched branches.
                                                                reg.Header.TaxType = (short)PrimaryBlobLoader.GetInt32(2916);
                                                            }
                                                            else if (bckNode.InnerXml.ToUpper() == SecondaryBlobLoader.GetString(3701))
                                                            {
                                                                reg.Header.TaxType = (short)PrimaryBlobLoader.GetInt32(2920);
                                                            }
                                                            else
                                                            {
                                                                reg.Header.TaxType = (short)PrimaryBlobLoader.GetInt32(2924);
                                                            }
                                                        }
                                                        else if (bckNode.InnerXml.ToUpper() == SecondaryBlobLoader.GetString(3701))
                                                        {
                                                            // The primary path matched, and its text equals 3701
                                                            // after upper-casing. Any other text takes the else
                                                            // branch and code 2932.
                                                            reg.Header.TaxType = (short)PrimaryBlobLoader.GetInt32(2928);
                                                        }
                                                        else
                                                        {
                                                            reg.Header.TaxType = (short)PrimaryBlobLoader.GetInt32(2932);
                                                        }
                                                        // Line items are read only now, after the filters
                                                        // above. This relies on Nmspc having been set for
                                                        // this ledger a few lines earlier.
                                                        reg.InvoiceItemDetails = GetSaleItemDataCollection(node);
                                                        // The key is recorded only after the voucher is
                                                        // fully built, so a voucher rejected above can still
                                                        // be accepted through a later income ledger.
                                                        VoucherList.Add(vchKey);
                                                        SaleList.Add(reg);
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

        /// <summary>
        /// Returns one of three codes for an item name. The first means the item-ledger document
        /// has a matching node, and the second means it has none. The third covers any exception,
        /// such as a null itmLdgr when no document was passed, or an item name that breaks the
        /// XPath.
        /// </summary>
        private int GetItemLedgerFlag(string itemName)
        {
            try
            {
                // The item name is concatenated into the XPath without escaping, and no namespace
                // manager is passed here.
                if (itmLdgr.SelectNodes(string.Concat(SecondaryBlobLoader.GetString(12152), itemName, SecondaryBlobLoader.GetString(12221))).Count > 0)
                {
                    return PrimaryBlobLoader.GetInt32(2940);
                }
                return PrimaryBlobLoader.GetInt32(2944);
            }
            catch (Exception)
            {
                return PrimaryBlobLoader.GetInt32(2948);
            }
        }

        /// <summary>
        /// Collects line items from four selections made in order: item rows (path 15575), two
        /// kinds of ledger rows (15644 and 15701), then item rows again (15863). Item rows are kept
        /// only when the description is in itmList, and ledger rows only when it is in IncomeList.
        /// Every kept row gets its rates, amounts, CESS_TYPE and ItemFlag filled.
        /// </summary>
        private List<GSTEntity.Tally.SaleItemDetail> GetSaleItemDataCollection(XmlNode node)
        {
            List<GSTEntity.Tally.SaleItemDetail> InList = new List<GSTEntity.Tally.SaleItemDetail>();
            GSTEntity.Tally.SaleItemDetail invlist;
            // Every selection in this method uses Nmspc, so the prefixes set up in PushListOfHSN
            // must cover these paths.
            XmlNodeList nodelist = node.SelectNodes(SecondaryBlobLoader.GetString(15575), Nmspc);
            if (nodelist != null)
            {

                foreach (XmlNode node3 in nodelist)
                {
                    if (node3.ChildNodes.Count > 0)
                    {
                        XmlNode invnode = null;
                        invlist = new GSTEntity.Tally.SaleItemDetail();
                        invlist.ProductDescription = GetChildValue(node3, SecondaryBlobLoader.GetString(3817));
                        // The membership test uses the raw description, before the Trim below, so
                        // an item name with extra spaces must appear in itmList with those same
                        // spaces.
                        if (itmList.Contains(invlist.ProductDescription))
                        {
                            invlist.ProductDescription = invlist.ProductDescription.Trim();
                            invlist.HSN_SAC = GetChildText(node3, SecondaryBlobLoader.GetString(3844));
                            // Qty is the decimal parse of a child that UOM later keeps as text.
                            invlist.Qty = Converter.ToDecimal(GetChildText(node3, SecondaryBlobLoader.GetString(3863)));
                            invlist.TaxAmount.Taxable = Converter.ToDecimal(GetChildText(node3, SecondaryBlobLoader.GetString(3872)));
                            // When this node is missing, both InvoiceValue and TotalValue copy
                            // Taxable. A row with Taxable 1000 and no such node reports 1000, 1000
                            // and 1000.
                            invnode = node3.SelectSingleNode(SecondaryBlobLoader.GetString(14014), Nmspc);
                            if (invnode == null)
                            {
                                invlist.TaxAmount.InvoiceValue = invlist.TaxAmount.Taxable;
                                invlist.TaxAmount.TotalValue = invlist.TaxAmount.Taxable;
                            }
                            else
                            {
                                invlist.TaxAmount.InvoiceValue = Converter.ToDecimal(invnode.InnerText);
                                invlist.TaxAmount.TotalValue = Converter.ToDecimal(invnode.InnerText);
                            }
                            invlist.UOM = GetChildText(node3, SecondaryBlobLoader.GetString(3863));
                            // Item rows get a fixed ItemType and TaxCategory from
                            // SecondaryBlobLoader rather than values from the data.
                            invlist.ItemType = SecondaryBlobLoader.GetString(3885);
                            invlist.TaxCategory = SecondaryBlobLoader.GetString(3888);
                            // Each rate below follows the same rule: a missing node means zero,
                            // and a present node is parsed from its InnerText.
                            invnode = node3.SelectSingleNode(SecondaryBlobLoader.GetString(3897), Nmspc);
                            if (invnode == null)
                            {
                                invlist.TaxRate.IGST = decimal.Zero;
                            }
                            else
                            {
                                invlist.TaxRate.IGST = Converter.ToDecimal(invnode.InnerText);
                            }
                            invnode = node3.SelectSingleNode(SecondaryBlobLoader.GetString(3982), Nmspc);
                            if (invnode == null)
                            {
                                invlist.TaxRate.CGST = decimal.Zero;
                            }
                            else
                            {
                                invlist.TaxRate.CGST = Converter.ToDecimal(invnode.InnerText);
                            }
                            invnode = node3.SelectSingleNode(SecondaryBlobLoader.GetString(4067), Nmspc);
                            if (invnode == null)
                            {
                                invlist.TaxRate.SGST = decimal.Zero;
                            }
                            else
                            {
                                invlist.TaxRate.SGST = Converter.ToDecimal(invnode.InnerText);
                            }
                            invnode = node3.SelectSingleNode(SecondaryBlobLoader.GetString(4152), Nmspc);
                            if (invnode == null)
                            {
                                invlist.TaxRate.Cess = decimal.Zero;
                            }
                            else
                            {
                                invlist.TaxRate.Cess = Converter.ToDecimal(invnode.InnerText);
                            }
                            // The tax amounts use the same missing-means-zero rule, but are read
                            // from paths separate from the rates.
                            invnode = node3.SelectSingleNode(SecondaryBlobLoader.GetString(4237), Nmspc);
                            if (invnode == null)
                            {
                                invlist.TaxAmount.IGST = decimal.Zero;
                            }
                            else
                            {
                                invlist.TaxAmount.IGST = Converter.ToDecimal(invnode.InnerText);
                            }
                            invnode = node3.SelectSingleNode(SecondaryBlobLoader.GetString(4326), Nmspc);
                            if (invnode == null)
                            {
                                invlist.TaxAmount.CGST = decimal.Zero;
                            }
                            else
                            {
                                invlist.TaxAmount.CGST = Converter.ToDecimal(invnode.InnerText);
                            }
                            invnode = node3.SelectSingleNode(SecondaryBlobLoader.GetString(4415), Nmspc);
                            if (invnode == null)
                            {
                                invlist.TaxAmount.SGST = decimal.Zero;
                            }
                            else
                            {
                                invlist.TaxAmount.SGST = Converter.ToDecimal(invnode.InnerText);
                            }
                            invnode = node3.SelectSingleNode(SecondaryBlobLoader.GetString(4504), Nmspc);
                            if (invnode == null)
                            {
                                invlist.TaxAmount.Cess = decimal.Zero;
                            }
                            else
                            {
                                invlist.TaxAmount.Cess = Converter.ToDecimal(invnode.InnerText);
                            }
                            // A missing node sets CESS_TYPE to empty. A node whose text is blank
                            // or equals string 4698 leaves the default value of SaleItemDetail.
                            // Any other text is stored as it stands, untrimmed and in its original
                            // case, even though the test was made on the trimmed, upper-cased
                            // form.
                            invnode = node3.SelectSingleNode(SecondaryBlobLoader.GetString(4593), Nmspc);
                            if (invnode == null)
                            {
                                invlist.CESS_TYPE = "";
                            }
                            else if (invnode.InnerText.Trim().ToUpper() != "")
                            {
                                if (invnode.InnerText.Trim().ToUpper() != SecondaryBlobLoader.GetString(4698))
                                {
                                    invlist.CESS_TYPE = invnode.InnerText;
                                }
                            }
                            // GetItemLedgerFlag runs once per kept line, so each line costs one
                            // more XPath query on itmLdgr.
                            invlist.ItemFlag = GetItemLedgerFlag(invlist.ProductDescription);
                            InList.Add(invlist);
                        }
                    }
                }
            }
            // The second selection takes ledger rows. The field handling matches the item rows,
            // but the description, quantity, invoice-value and tax paths differ, and HSN_SAC, UOM,
            // ItemType and TaxCategory are fixed strings.
            nodelist = node.SelectNodes(SecondaryBlobLoader.GetString(15644), Nmspc);
            if (nodelist != null)
            {
                foreach (XmlNode node2 in nodelist)
                {
                    if (node2.ChildNodes.Count > 0)
                    {
                        XmlNode invnode = null;
                        invlist = new GSTEntity.Tally.SaleItemDetail();
                        invlist.ProductDescription = GetChildValue(node2, SecondaryBlobLoader.GetString(4814));
                        // Ledger rows are matched against IncomeList, not itmList, again on the
                        // untrimmed description.
                        if (IncomeList.Contains(invlist.ProductDescription))
                        {
                            invlist.ProductDescription = invlist.ProductDescription.Trim();
                            // HSN_SAC and UOM both get string 4835, so ledger lines carry no code
                            // or unit from the data.
                            invlist.HSN_SAC = SecondaryBlobLoader.GetString(4835);
                            invlist.Qty = Converter.ToDecimal(GetChildText(node2, SecondaryBlobLoader.GetString(4838)));
                            invlist.TaxAmount.Taxable = Converter.ToDecimal(GetChildText(node2, SecondaryBlobLoader.GetString(3872)));
                            // The invoice value uses path 14115 here, in place of the 14014 used
                            // for item rows, with the same fallback to Taxable.
                            invnode = node2.SelectSingleNode(SecondaryBlobLoader.GetString(14115), Nmspc);
                            if (invnode == null)
                            {
                                invlist.TaxAmount.InvoiceValue = invlist.TaxAmount.Taxable;
                                invlist.TaxAmount.TotalValue = invlist.TaxAmount.Taxable;
                            }
                            else
                            {
                                invlist.TaxAmount.InvoiceValue = Converter.ToDecimal(invnode.InnerText);
                                invlist.TaxAmount.TotalValue = Converter.ToDecimal(invnode.InnerText);
                            }
                            invlist.UOM = SecondaryBlobLoader.GetString(4835);
                            invlist.ItemType = SecondaryBlobLoader.GetString(4857);
                            invlist.TaxCategory = SecondaryBlobLoader.GetString(4860);
                            // The rate and amount paths for ledger rows are 4873 through 5633,
                            // parallel to 3897 through 4593 for item rows.
                            invnode = node2.SelectSingleNode(SecondaryBlobLoader.GetString(4873), Nmspc);
                            if (invnode == null)
                            {
                                invlist.TaxRate.IGST = decimal.Zero;
                            }
                            else
                            {
                                invlist.TaxRate.IGST = Converter.ToDecimal(invnode.InnerText);
                            }
                            invnode = node2.SelectSingleNode(SecondaryBlobLoader.GetString(4966), Nmspc);
                            if (invnode == null)
                            {
                                invlist.TaxRate.CGST = decimal.Zero;
                            }
                            else
                            {
                                invlist.TaxRate.CGST = Converter.ToDecimal(invnode.InnerText);
                            }
                            invnode = node2.SelectSingleNode(SecondaryBlobLoader.GetString(5059), Nmspc);
                            if (invnode == null)
                            {
                                invlist.TaxRate.SGST = decimal.Zero;
                            }
                            else
                            {
                                invlist.TaxRate.SGST = Converter.ToDecimal(invnode.InnerText);
                            }
                            invnode = node2.SelectSingleNode(SecondaryBlobLoader.GetString(5152), Nmspc);
                            if (invnode == null)
                            {
                                invlist.TaxRate.Cess = decimal.Zero;
                            }
                            else
                            {
                                invlist.TaxRate.Cess = Converter.ToDecimal(invnode.InnerText);
                            }
                            invnode = node2.SelectSingleNode(SecondaryBlobLoader.GetString(5245), Nmspc);
                            if (invnode == null)
                            {
                                invlist.TaxAmount.IGST = decimal.Zero;
                            }
                            else
                            {
                                invlist.TaxAmount.IGST = Converter.ToDecimal(invnode.InnerText);
                            }
                            invnode = node2.SelectSingleNode(SecondaryBlobLoader.GetString(5342), Nmspc);
                            if (invnode == null)
                            {
                                invlist.TaxAmount.CGST = decimal.Zero;
                            }
                            else
                            {
                                invlist.TaxAmount.CGST = Converter.ToDecimal(invnode.InnerText);
                            }
                            invnode = node2.SelectSingleNode(SecondaryBlobLoader.GetString(5439), Nmspc);
                            if (invnode == null)
                            {
                                invlist.TaxAmount.SGST = decimal.Zero;
                            }
                            else
                            {
                                invlist.TaxAmount.SGST = Converter.ToDecimal(invnode.InnerText);
                            }
                            invnode = node2.SelectSingleNode(SecondaryBlobLoader.GetString(5536), Nmspc);
                            if (invnode == null)
                            {
                                invlist.TaxAmount.Cess = decimal.Zero;
                            }
                            else
                            {
                                invlist.TaxAmount.Cess = Converter.ToDecimal(invnode.InnerText);
                            }
                            invnode = node2.SelectSingleNode(SecondaryBlobLoader.GetString(5633), Nmspc);
                            if (invnode == null)
                            {
                                invlist.CESS_TYPE = "";
                            }
                            else if (invnode.InnerText.Trim().ToUpper() != "")
                            {
                                if (invnode.InnerText.Trim().ToUpper() != SecondaryBlobLoader.GetString(4698))
                                {
                                    invlist.CESS_TYPE = invnode.InnerText;
                                }
                            }
                            invlist.ItemFlag = GetItemLedgerFlag(invlist.ProductDescription);
                            InList.Add(invlist);
                        }
                    }
                }

            }
            // The third selection, path 15701, is handled exactly like the second; only the rows
            // it picks differ.
            nodelist = node.SelectNodes(SecondaryBlobLoader.GetString(15701), Nmspc);
            if (nodelist != null)
            {
                foreach (XmlNode node2 in nodelist)
                {
                    if (node2.ChildNodes.Count > 0)
                    {
                        XmlNode invnode = null;
                        invlist = new GSTEntity.Tally.SaleItemDetail();
                        invlist.ProductDescription = GetChildValue(node2, SecondaryBlobLoader.GetString(4814));
                        if (IncomeList.Contains(invlist.ProductDescription))
                        {
                            invlist.ProductDescription = invlist.ProductDescription.Trim();
                            invlist.HSN_SAC = SecondaryBlobLoader.GetString(4835);
                            invlist.Qty = Converter.ToDecimal(GetChildText(node2, SecondaryBlobLoader.GetString(4838)));
                            invlist.TaxAmount.Taxable = Converter.ToDecimal(GetChildText(node2, SecondaryBlobLoader.GetString(3872)));
                            invnode = node2.SelectSingleNode(SecondaryBlobLoader.GetString(14115), Nmspc);
                            if (invnode == null)
                            {
                                invlist.TaxAmount.InvoiceValue = invlist.TaxAmount.Taxable;
                                invlist.TaxAmount.TotalValue = invlist.TaxAmount.Taxable;
                            }
                            else
                            {
                                invlist.TaxAmount.InvoiceValue = Converter.ToDecimal(invnode.InnerText);
                                invlist.TaxAmount.TotalValue = Converter.ToDecimal(invnode.InnerText);
                            }
                            invlist.UOM = SecondaryBlobLoader.GetString(4835);
                            invlist.ItemType = SecondaryBlobLoader.GetString(4857);
                            invlist.TaxCategory = SecondaryBlobLoader.GetString(4860);
                            invnode = node2.SelectSingleNode(SecondaryBlobLoader.GetString(4873), Nmspc);
                            if (invnode == null)
                            {
                                invlist.TaxRate.IGST = decimal.Zero;
                            }
                            else
                            {
                                invlist.TaxRate.IGST = Converter.ToDecimal(invnode.InnerText);
                            }
                            invnode = node2.SelectSingleNode(SecondaryBlobLoader.GetString(4966), Nmspc);
                            if (invnode == null)
                            {
                                invlist.TaxRate.CGST = decimal.Zero;
                            }
                            else
                            {
                                invlist.TaxRate.CGST = Converter.ToDecimal(invnode.InnerText);
                            }
                            invnode = node2.SelectSingleNode(SecondaryBlobLoader.GetString(5059), Nmspc);
                            if (invnode == null)
                            {
                                invlist.TaxRate.SGST = decimal.Zero;
                            }
                            else
                            {
                                invlist.TaxRate.SGST = Converter.ToDecimal(invnode.InnerText);
                            }
                            invnode = node2.SelectSingleNode(SecondaryBlobLoader.GetString(5152), Nmspc);
                            if (invnode == null)
                            {
                                invlist.TaxRate.Cess = decimal.Zero;
                            }
                            else
                            {
                                invlist.TaxRate.Cess = Converter.ToDecimal(invnode.InnerText);
                            }
                            invnode = node2.SelectSingleNode(SecondaryBlobLoader.GetString(5245), Nmspc);
                            if (invnode == null)
                            {
                                invlist.TaxAmount.IGST = decimal.Zero;
                            }
                            else
                            {
                                invlist.TaxAmount.IGST = Converter.ToDecimal(invnode.InnerText);
                            }
                            invnode = node2.SelectSingleNode(SecondaryBlobLoader.GetString(5342), Nmspc);
                            if (invnode == null)
                            {
                                invlist.TaxAmount.CGST = decimal.Zero;
                            }
                            else
                            {
                                invlist.TaxAmount.CGST = Converter.ToDecimal(invnode.InnerText);
                            }
                            invnode = node2.SelectSingleNode(SecondaryBlobLoader.GetString(5439), Nmspc);
                            if (invnode == null)
                            {
                                invlist.TaxAmount.SGST = decimal.Zero;
                            }
                            else
                            {
                                invlist.TaxAmount.SGST = Converter.ToDecimal(invnode.InnerText);
                            }
                            invnode = node2.SelectSingleNode(SecondaryBlobLoader.GetString(5536), Nmspc);
                            if (invnode == null)
                            {
                                invlist.TaxAmount.Cess = decimal.Zero;
                            }
                            else
                            {
                                invlist.TaxAmount.Cess = Converter.ToDecimal(invnode.InnerText);
                            }
                            invnode = node2.SelectSingleNode(SecondaryBlobLoader.GetString(5633), Nmspc);
                            if (invnode == null)
                            {
                                invlist.CESS_TYPE = "";
                            }
                            else if (invnode.InnerText.Trim().ToUpper() != "")
                            {
                                if (invnode.InnerText.Trim().ToUpper() != SecondaryBlobLoader.GetString(4698))
                                {
                                    invlist.CESS_TYPE = invnode.InnerText;
                                }
                            }
                            invlist.ItemFlag = GetItemLedgerFlag(invlist.ProductDescription);
                            InList.Add(invlist);
                        }
                    }
                }
            }
            // The fourth selection, path 15863, is handled exactly like the first.
            nodelist = node.SelectNodes(SecondaryBlobLoader.GetString(15863), Nmspc);
            if (nodelist != null)
            {
                foreach (XmlNode node3 in nodelist)
                {
                    if (node3.ChildNodes.Count > 0)
                    {
                        XmlNode invnode = null;
                        invlist = new GSTEntity.Tally.SaleItemDetail();
                        invlist.ProductDescription = GetChildValue(node3, SecondaryBlobLoader.GetString(3817));
                        if (itmList.Contains(invlist.ProductDescription))
                        {
                            invlist.ProductDescription = invlist.ProductDescription.Trim();
                            invlist.HSN_SAC = GetChildText(node3, SecondaryBlobLoader.GetString(3844));
                            invlist.Qty = Converter.ToDecimal(GetChildText(node3, SecondaryBlobLoader.GetString(3863)));
                            invlist.TaxAmount.Taxable = Converter.ToDecimal(GetChildText(node3, SecondaryBlobLoader.GetString(3872)));
                            invnode = node3.SelectSingleNode(SecondaryBlobLoader.GetString(14014), Nmspc);
                            if (invnode == null)
                            {
                                invlist.TaxAmount.InvoiceValue = invlist.TaxAmount.Taxable;
                                invlist.TaxAmount.TotalValue = invlist.TaxAmount.Taxable;
                            }
                            else
                            {
                                invlist.TaxAmount.InvoiceValue = Converter.ToDecimal(invnode.InnerText);
                                invlist.TaxAmount.TotalValue = Converter.ToDecimal(invnode.InnerText);
                            }
                            invlist.UOM = GetChildText(node3, SecondaryBlobLoader.GetString(3863));
                            invlist.ItemType = SecondaryBlobLoader.GetString(3885);
                            invlist.TaxCategory = SecondaryBlobLoader.GetString(3888);
                            invnode = node3.SelectSingleNode(SecondaryBlobLoader.GetString(3897), Nmspc);
                            if (invnode == null)
                            {
                                invlist.TaxRate.IGST = decimal.Zero;
                            }
                            else
                            {
                                invlist.TaxRate.IGST = Converter.ToDecimal(invnode.InnerText);
                            }
                            invnode = node3.SelectSingleNode(SecondaryBlobLoader.GetString(3982), Nmspc);
                            if (invnode == null)
                            {
                                invlist.TaxRate.CGST = decimal.Zero;
                            }
                            else
                            {
                                invlist.TaxRate.CGST = Converter.ToDecimal(invnode.InnerText);
                            }
                            invnode = node3.SelectSingleNode(SecondaryBlobLoader.GetString(4067), Nmspc);
                            if (invnode == null)
                            {
                                invlist.TaxRate.SGST = decimal.Zero;
                            }
                            else
                            {
                                invlist.TaxRate.SGST = Converter.ToDecimal(invnode.InnerText);
                            }
                            invnode = node3.SelectSingleNode(SecondaryBlobLoader.GetString(4152), Nmspc);
                            if (invnode == null)
                            {
                                invlist.TaxRate.Cess = decimal.Zero;
                            }
                            else
                            {
                                invlist.TaxRate.Cess = Converter.ToDecimal(invnode.InnerText);
                            }
                            invnode = node3.SelectSingleNode(SecondaryBlobLoader.GetString(4237), Nmspc);
                            if (invnode == null)
                            {
                                invlist.TaxAmount.IGST = decimal.Zero;
                            }
                            else
                            {
                                invlist.TaxAmount.IGST = Converter.ToDecimal(invnode.InnerText);
                            }
                            invnode = node3.SelectSingleNode(SecondaryBlobLoader.GetString(4326), Nmspc);
                            if (invnode == null)
                            {
                                invlist.TaxAmount.CGST = decimal.Zero;
                            }
                            else
                            {
                                invlist.TaxAmount.CGST = Converter.ToDecimal(invnode.InnerText);
                            }
                            invnode = node3.SelectSingleNode(SecondaryBlobLoader.GetString(4415), Nmspc);
                            if (invnode == null)
                            {
                                invlist.TaxAmount.SGST = decimal.Zero;
                            }
                            else
                            {
                                invlist.TaxAmount.SGST = Converter.ToDecimal(invnode.InnerText);
                            }
                            invnode = node3.SelectSingleNode(SecondaryBlobLoader.GetString(4504), Nmspc);
                            if (invnode == null)
                            {
                                invlist.TaxAmount.Cess = decimal.Zero;
                            }
                            else
                            {
                                invlist.TaxAmount.Cess = Converter.ToDecimal(invnode.InnerText);
                            }
                            invnode = node3.SelectSingleNode(SecondaryBlobLoader.GetString(4593), Nmspc);
                            if (invnode == null)
                            {
                                invlist.CESS_TYPE = "";
                            }
                            else if (invnode.InnerText.Trim().ToUpper() != "")
                            {
                                if (invnode.InnerText.Trim().ToUpper() != SecondaryBlobLoader.GetString(4698))
                                {
                                    invlist.CESS_TYPE = invnode.InnerText;
                                }
                            }
                            invlist.ItemFlag = GetItemLedgerFlag(invlist.ProductDescription);
                            InList.Add(invlist);
                        }
                    }
                }
            }
            // Lines come out grouped by selection: first-path items, both ledger groups, then
            // fourth-path items.
            return InList;
        }

        /// <summary>
        /// Builds one detail for each row on path 5853, skipping rows whose child 5890 text equals
        /// string 5917. Unlike the line-item readers, it selects without Nmspc, so its paths must
        /// not use namespace prefixes.
        /// </summary>
        private List<GSTEntity.Tally.SaleVATClassifiactionDetail> GetVATClassifiactionDetailDataCollection(XmlNode node)
        {
            List<GSTEntity.Tally.SaleVATClassifiactionDetail> IIList = new List<GSTEntity.Tally.SaleVATClassifiactionDetail>();
            XmlNodeList nodelist = node.SelectNodes(SecondaryBlobLoader.GetString(5853));
            if (nodelist != null)
            {
                foreach (XmlNode node2 in nodelist)
                {
                    // The comparison is exact and case-sensitive on untrimmed text.
                    if (!String.Equals(GetChildText(node2, SecondaryBlobLoader.GetString(5890)), SecondaryBlobLoader.GetString(5917)))
                    {
                        GSTEntity.Tally.SaleVATClassifiactionDetail vlist = new GSTEntity.Tally.SaleVATClassifiactionDetail();
                        vlist.LedgerName = GetChildText(node2, SecondaryBlobLoader.GetString(4814));
                        vlist.Rate = Converter.ToDecimal(GetChildText(node2, SecondaryBlobLoader.GetString(5924)));
                        vlist.GSTDescription = GetChildText(node2, SecondaryBlobLoader.GetString(6021));
                        vlist.AMOUNT = Converter.ToDecimal(GetChildText(node2, SecondaryBlobLoader.GetString(3872)));
                        vlist.TaxAmount = Converter.ToDecimal(GetChildText(node2, SecondaryBlobLoader.GetString(6064)));
                        IIList.Add(vlist);
                    }
                }
            }
            return IIList;
        }

        /// <summary>
        /// Builds tax details from the rows on path 5853. A row counts when its description (6021)
        /// is non-blank and either child 6101 has text or the description names a single-use tax
        /// ledger. If no row counts, the last description seen becomes a description-only entry.
        /// </summary>
        private List<GSTEntity.Tally.SaleVATClassifiactionDetail> GetIIVATClassificationDataCollection(XmlNode node)
        {
            bool isAlrPresent = false;
            string helperStr = null;
            XmlNode bckNode;
            List<GSTEntity.Tally.SaleVATClassifiactionDetail> IIList = new List<GSTEntity.Tally.SaleVATClassifiactionDetail>();
            GSTEntity.Tally.SaleVATClassifiactionDetail vlist = new GSTEntity.Tally.SaleVATClassifiactionDetail();
            XmlNodeList nodelist = node.SelectNodes(SecondaryBlobLoader.GetString(5853));
            helperStr = "";
            // An empty selection skips the loop and leaves helperStr empty, so the method returns
            // an empty list.
            if (nodelist.Count > 0)
            {
                for (int i = 0; i <= nodelist.Count - 1; i++)
                {
                    bckNode = nodelist[i].SelectSingleNode(SecondaryBlobLoader.GetString(6021));
                    if (bckNode != null)
                    {
                        // helperStr is overwritten by every row that has a description child, even
                        // a blank one. The final fallback therefore sees the last such row's text.
                        helperStr = BugFix(bckNode.InnerText);
                        if (helperStr.Trim().Length > 0)
                        {
                            // A 6101 child that exists but holds blank text adds nothing. The
                            // single-ledger branch runs only when the child is absent altogether.
                            bckNode = nodelist[i].SelectSingleNode(SecondaryBlobLoader.GetString(6101));
                            if (bckNode != null)
                            {
                                if (BugFix(bckNode.InnerText).Trim().Length > 0)
                                {
                                    vlist = new GSTEntity.Tally.SaleVATClassifiactionDetail();
                                    vlist.GSTDescription = helperStr;
                                    bckNode = nodelist[i].SelectSingleNode(SecondaryBlobLoader.GetString(3872));
                                    if (bckNode != null)
                                    {
                                        vlist.AMOUNT = Converter.ToDecimal(BugFix(bckNode.InnerText));
                                    }
                                    bckNode = nodelist[i].SelectSingleNode(SecondaryBlobLoader.GetString(6064));
                                    if (bckNode != null)
                                    {
                                        vlist.TaxAmount = Converter.ToDecimal(BugFix(bckNode.InnerText));
                                    }
                                    bckNode = nodelist[i].SelectSingleNode(SecondaryBlobLoader.GetString(6170));
                                    if (bckNode != null)
                                    {
                                        bckNode = bckNode.SelectSingleNode(SecondaryBlobLoader.GetString(6275));
                                        if (bckNode != null)
                                        {
                                            vlist.Rate = Converter.ToDecimal(BugFix(bckNode.InnerText));
                                        }
                                    }

                                    // A rate that is missing or parses to zero is recovered from
                                    // the description text by GetRateFromDescription, which itself
                                    // yields zero on failure.
                                    if (vlist.Rate == decimal.Zero)
                                    {
                                        vlist.Rate = GetRateFromDescription(vlist.GSTDescription);
                                    }
                                    IIList.Add(vlist);
                                    isAlrPresent = true;
                                }
                            }
                            else if (IsSingleTaxLedger(helperStr.Trim(), nodelist, i))
                            {
                                // In this branch, the value under path 3872 goes into TaxAmount,
                                // not AMOUNT, and Rate stays at its default.
                                vlist = new GSTEntity.Tally.SaleVATClassifiactionDetail();
                                vlist.GSTDescription = helperStr;
                                bckNode = nodelist[i].SelectSingleNode(SecondaryBlobLoader.GetString(3872));
                                if (bckNode != null)
                                {
                                    vlist.TaxAmount = Converter.ToDecimal(BugFix(bckNode.InnerText));
                                }
                                IIList.Add(vlist);
                                isAlrPresent = true;
                            }
                        }
                    }
                }
            }
            // Example: with descriptions "X" then blank and no row accepted, helperStr ends blank
            // and nothing is added. With "X" last, one entry holding only "X" is returned.
            if (!isAlrPresent)
            {
                if (helperStr.Trim().Length > 0)
                {
                    vlist = new GSTEntity.Tally.SaleVATClassifiactionDetail();
                    vlist.GSTDescription = BugFix(helperStr).Trim();
                    IIList.Add(vlist);
                    isAlrPresent = true;
                }
            }
            return IIList;
        }

        /// <summary>
        /// Builds one register from a single voucher node. It fills the header, reads the item
        /// rows, picks a tax collector based on whether items exist, and appends to SaleList only
        /// when some tax detail results. SaleList must already exist, since it is not created here.
        /// </summary>
        private void PushListOfHSN_Raw(XmlNode node)
        {
            // Any exception anywhere in the build, including a null SaleList, is swallowed, and
            // the voucher is dropped with nothing added.
            try
            {
                XmlNode bckNode = null;
                GSTEntity.Tally.SaleRegister reg = new GSTEntity.Tally.SaleRegister();
                bckNode = node.SelectSingleNode(SecondaryBlobLoader.GetString(3407));
                if (bckNode != null)
                {
                    // Empty text is replaced with string 6290, but whitespace-only text has a
                    // length above zero and is kept as it stands.
                    reg.Header.RegNo = (BugFix(bckNode.InnerText).Length > 0) ? BugFix(bckNode.InnerText) : SecondaryBlobLoader.GetString(6290);
                }
                bckNode = node.SelectSingleNode(SecondaryBlobLoader.GetString(3398));
                if (bckNode != null)
                {
                    reg.Header.VoucherDate = Converter.ToDecimal(BugFix(bckNode.InnerText));
                }
                bckNode = node.SelectSingleNode(SecondaryBlobLoader.GetString(3434));
                if (bckNode != null)
                {
                    reg.Header.State = (BugFix(bckNode.InnerText).Length > 0) ? BugFix(bckNode.InnerText) : SecondaryBlobLoader.GetString(6290);
                }
                bckNode = node.SelectSingleNode(SecondaryBlobLoader.GetString(3465));
                if (bckNode != null)
                {
                    // Example: GSTIN text "  " has length 2, so it is kept. Trimmed it is empty,
                    // so the LedgerTable lookup below runs.
                    reg.Header.PartyGSTN = (BugFix(bckNode.InnerText).Length > 0) ? BugFix(bckNode.InnerText) : SecondaryBlobLoader.GetString(6290);
                    if (string.IsNullOrEmpty(reg.Header.PartyGSTN.Trim()))
                    {
                        // The lookup key is the header's PartyName, which this method never sets
                        // itself.
                        if (LedgerTable[reg.Header.PartyName] != null)
                        {
                            reg.Header.PartyGSTN = LedgerTable[reg.Header.PartyName].ToString();
                        }
                    }
                }
                // GetInvoiceItemDataCollection decides the tax path: with any item allocations
                // GetVATItemDataCollection is used, otherwise GetVATLedgerDataCollection.
                reg.InvoiceItemDetails = GetInvoiceItemDataCollection(node);
                if (reg.InvoiceItemDetails.Count > 0)
                {
                    reg.VAT_IIList = GetVATItemDataCollection(node);
                }
                else
                {
                    reg.VAT_IIList = GetVATLedgerDataCollection(node);
                }
                // A voucher with no tax details is not added, even when it has items.
                if (reg.VAT_IIList.Count > 0)
                {
                    SaleList.Add(reg);
                }
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Builds tax details from ledger rows (path 6408) in up to three passes, each tried only
        /// when the ones before added nothing. The first needs a non-blank 6101 child or a single
        /// tax ledger. The second needs a non-blank tax amount (6064). The third takes any row with
        /// a non-blank description.
        /// </summary>
        private List<GSTEntity.Tally.SaleVATClassifiactionDetail> GetVATLedgerDataCollection(XmlNode node)
        {
            XmlNode bckNode;
            List<GSTEntity.Tally.SaleVATClassifiactionDetail> IIList = new List<GSTEntity.Tally.SaleVATClassifiactionDetail>();
            GSTEntity.Tally.SaleVATClassifiactionDetail vlist = null;
            XmlNodeList nodelist = node.SelectNodes(SecondaryBlobLoader.GetString(6408));
            string helperStr = "";
            bool isAlrPresent = false;
            // The first pass follows the same rules as GetIIVATClassificationDataCollection,
            // except that the rate is read from the first node of the 6170 selection.
            for (int i = 0; i <= nodelist.Count - 1; i++)
            {
                XmlNode ledNode = nodelist[i];
                if (ledNode != null)
                {
                    bckNode = ledNode.SelectSingleNode(SecondaryBlobLoader.GetString(6021));
                    if (bckNode != null)
                    {
                        helperStr = BugFix(bckNode.InnerText);
                        if (helperStr.Trim().Length > 0)
                        {
                            // As in the other collector, a present but blank 6101 child adds
                            // nothing, and the single-ledger test runs only when the child is
                            // absent.
                            bckNode = ledNode.SelectSingleNode(SecondaryBlobLoader.GetString(6101));
                            if (bckNode != null)
                            {
                                if (BugFix(bckNode.InnerText).Trim().Length > 0)
                                {
                                    vlist = new GSTEntity.Tally.SaleVATClassifiactionDetail();
                                    vlist.GSTDescription = helperStr;
                                    bckNode = ledNode.SelectSingleNode(SecondaryBlobLoader.GetString(3872));
                                    if (bckNode != null)
                                    {
                                        vlist.AMOUNT = Converter.ToDecimal(BugFix(bckNode.InnerText));
                                    }
                                    bckNode = ledNode.SelectSingleNode(SecondaryBlobLoader.GetString(6064));
                                    if (bckNode != null)
                                    {
                                        vlist.TaxAmount = Converter.ToDecimal(BugFix(bckNode.InnerText));
                                    }
                                    // Only the first rate node is read, so a row with several rate
                                    // blocks reports the rate of the first.
                                    XmlNodeList rateNodes = ledNode.SelectNodes(SecondaryBlobLoader.GetString(6170));
                                    if (rateNodes.Count > 0)
                                    {
                                        bckNode = rateNodes[0].SelectSingleNode(SecondaryBlobLoader.GetString(6275));
                                        if (bckNode != null)
                                        {
                                            vlist.Rate = Converter.ToDecimal(BugFix(bckNode.InnerText));
                                        }
                                    }
                                    if (vlist.Rate == decimal.Zero)
                                    {
                                        vlist.Rate = GetRateFromDescription(vlist.GSTDescription);
                                    }
                                    IIList.Add(vlist);
                                    isAlrPresent = true;
                                }
                            }
                            else if (IsSingleTaxLedger(helperStr.Trim(), nodelist, i))
                            {
                                vlist = new GSTEntity.Tally.SaleVATClassifiactionDetail();
                                vlist.GSTDescription = helperStr;
                                bckNode = nodelist[i].SelectSingleNode(SecondaryBlobLoader.GetString(3872));
                                if (bckNode != null)
                                {
                                    vlist.TaxAmount = Converter.ToDecimal(BugFix(bckNode.InnerText));
                                }
                                IIList.Add(vlist);
                                isAlrPresent = true;
                            }
                        }
                    }
                }
            }
            // The second pass runs only if the first added nothing. It accepts rows whose
            // tax-amount child has non-blank text, whatever 6101 holds.
            if (!isAlrPresent)
            {
                for (int i = 0; i <= nodelist.Count - 1; i++)
                {
                    XmlNode ledNode = nodelist[i];
                    if (ledNode != null)
                    {
                        bckNode = ledNode.SelectSingleNode(SecondaryBlobLoader.GetString(6021));
                        if (bckNode != null)
                        {
                            helperStr = BugFix(bckNode.InnerText);
                            if (helperStr.Trim().Length > 0)
                            {
                                bckNode = ledNode.SelectSingleNode(SecondaryBlobLoader.GetString(6064));
                                // Both conditions are tested in one expression, so a missing node
                                // short-circuits before its InnerText is read.
                                if (bckNode != null && BugFix(bckNode.InnerText).Trim().Length > 0)
                                {
                                    vlist = new GSTEntity.Tally.SaleVATClassifiactionDetail();
                                    vlist.GSTDescription = helperStr;
                                    bckNode = ledNode.SelectSingleNode(SecondaryBlobLoader.GetString(3872));
                                    if (bckNode != null)
                                    {
                                        vlist.AMOUNT = Converter.ToDecimal(BugFix(bckNode.InnerText));
                                    }
                                    bckNode = ledNode.SelectSingleNode(SecondaryBlobLoader.GetString(6064));
                                    if (bckNode != null)
                                    {
                                        vlist.TaxAmount = Converter.ToDecimal(BugFix(bckNode.InnerText));
                                    }
                                    XmlNodeList rateNodes = ledNode.SelectNodes(SecondaryBlobLoader.GetString(6170));
                                    if (rateNodes.Count > 0)
                                    {
                                        bckNode = rateNodes[0].SelectSingleNode(SecondaryBlobLoader.GetString(6275));
                                        if (bckNode != null)
                                        {
                                            vlist.Rate = Converter.ToDecimal(BugFix(bckNode.InnerText));
                                        }
                                    }
                                    if (vlist.Rate == decimal.Zero)
                                    {
                                        vlist.Rate = GetRateFromDescription(vlist.GSTDescription);
                                    }
                                    IIList.Add(vlist);
                                    isAlrPresent = true;
                                }
                            }
                        }
                    }
                }
            }
            // The third pass accepts every row with a non-blank description, so any voucher that
            // has one ends this method with at least one entry.
            if (!isAlrPresent)
            {
                for (int i = 0; i <= nodelist.Count - 1; i++)
                {
                    XmlNode ledNode = nodelist[i];
                    if (ledNode != null)
                    {
                        bckNode = ledNode.SelectSingleNode(SecondaryBlobLoader.GetString(6021));
                        if (bckNode != null)
                        {
                            helperStr = BugFix(bckNode.InnerText);
                            if (helperStr.Trim().Length > 0)
                            {
                                vlist = new GSTEntity.Tally.SaleVATClassifiactionDetail();
                                vlist.GSTDescription = helperStr;
                                // As in the single-ledger branch, the 3872 value goes into
                                // TaxAmount and AMOUNT is left at its default.
                                bckNode = ledNode.SelectSingleNode(SecondaryBlobLoader.GetString(3872));
                                if (bckNode != null)
                                {
                                    vlist.TaxAmount = Converter.ToDecimal(BugFix(bckNode.InnerText));
                                }
                                XmlNodeList rateNodes = ledNode.SelectNodes(SecondaryBlobLoader.GetString(6170));
                                if (rateNodes.Count > 0)
                                {
                                    bckNode = rateNodes[0].SelectSingleNode(SecondaryBlobLoader.GetString(6275));
                                    if (bckNode != null)
                                    {
                                        vlist.Rate = Converter.ToDecimal(BugFix(bckNode.InnerText));
                                    }
                                }
                                if (vlist.Rate == decimal.Zero)
                                {
                                    vlist.Rate = GetRateFromDescription(vlist.GSTDescription);
                                }
                                IIList.Add(vlist);
                                isAlrPresent = true;
                            }
                        }
                    }
                }
            }
            if (!isAlrPresent)
            {
                if (helperStr.Trim().Length > 0)
                {
                    vlist = new GSTEntity.Tally.SaleVATClassifiactionDetail();
                    vlist.GSTDescription = helperStr;
                    IIList.Add(vlist);
                }
            }
            return IIList;
        }

        /// <summary>
        /// Returns true only when ledgerName equals one of eleven names from SecondaryBlobLoader
        /// and the number of rows in nodelist whose trimmed description equals it matches a count
        /// from PrimaryBlobLoader. The index parameter is not read.
        /// </summary>
        private bool IsSingleTaxLedger(string ledgerName, XmlNodeList nodelist, int index)
        {
            bool isSingle = false;
            // The comparison is exact and case-sensitive, and callers pass the name already
            // trimmed.
            if (ledgerName == SecondaryBlobLoader.GetString(15978) || ledgerName == SecondaryBlobLoader.GetString(16007) || ledgerName == SecondaryBlobLoader.GetString(16078) || ledgerName == SecondaryBlobLoader.GetString(16149) || ledgerName == SecondaryBlobLoader.GetString(16220) || ledgerName == SecondaryBlobLoader.GetString(16291) || ledgerName == SecondaryBlobLoader.GetString(6893) || ledgerName == SecondaryBlobLoader.GetString(16372) || ledgerName == SecondaryBlobLoader.GetString(16401) || ledgerName == SecondaryBlobLoader.GetString(7012) || ledgerName == SecondaryBlobLoader.GetString(7059))
            {
                XmlNode bckNode;
                int count = 0;
                // Every row is counted, including the one at the caller's index. Rows without a
                // description child or with blank text are skipped.
                for (int i = 0; i <= nodelist.Count - 1; i++)
                {
                    bckNode = nodelist[i].SelectSingleNode(SecondaryBlobLoader.GetString(6021));
                    if (bckNode != null)
                    {
                        if (bckNode.InnerText.Trim().Length > 0)
                        {
                            if (bckNode.InnerText.Trim() == ledgerName)
                            {
                                count += 1;
                            }
                        }
                    }
                }
                // The count must match exactly, so a name appearing more or fewer times than the
                // configured number returns false.
                if (count == PrimaryBlobLoader.GetInt32(3216))
                {
                    isSingle = true;
                }
            }
            return isSingle;
        }

        /// <summary>
        /// Gathers the distinct names of ledger rows that carry item allocations (path 7130) and
        /// notes whether any row has tax entry marker 7248. It then builds details either from
        /// qualifying amount rows or from flagged rows matching each name. A description-only
        /// fallback runs when the last name handled produced nothing.
        /// </summary>
        private List<GSTEntity.Tally.SaleVATClassifiactionDetail> GetVATItemDataCollection(XmlNode node)
        {
            string ledgerName = null;
            XmlNode bckNode;
            List<GSTEntity.Tally.SaleVATClassifiactionDetail> IIList = new List<GSTEntity.Tally.SaleVATClassifiactionDetail>();
            GSTEntity.Tally.SaleVATClassifiactionDetail vlist = new GSTEntity.Tally.SaleVATClassifiactionDetail();
            XmlNodeList nodelist = node.SelectNodes(SecondaryBlobLoader.GetString(6408));
            Hashtable taxLedgers = new Hashtable();
            bool isAlrPresent = false;
            bool hasTaxEntry = false;
            // The first scan fills taxLedgers and hasTaxEntry before any detail is built, so the
            // branch chosen below depends on the whole voucher.
            for (int i = 0; i <= nodelist.Count - 1; i++)
            {
                XmlNode ledNode = nodelist[i];
                if (ledNode != null)
                {
                    if (ledNode.SelectNodes(SecondaryBlobLoader.GetString(7130)).Count > 0)
                    {
                        bckNode = ledNode.SelectSingleNode(SecondaryBlobLoader.GetString(6021));
                        if (bckNode != null)
                        {
                            // ledgerName keeps its value from an earlier row when this row has no
                            // description child. That earlier name is then checked again, and
                            // ContainsKey keeps it from being added twice.
                            ledgerName = BugFix(bckNode.InnerText);
                        }
                        if (BugFix(ledgerName).Trim().Length > 0)
                        {
                            if (!taxLedgers.ContainsKey(ledgerName))
                            {
                                taxLedgers.Add(ledgerName, ledgerName);
                            }
                        }
                    }
                    // Any single row whose 7181 text, trimmed, equals 7248 sets hasTaxEntry, and
                    // the flag is never cleared.
                    bckNode = ledNode.SelectSingleNode(SecondaryBlobLoader.GetString(7181));
                    if (bckNode != null)
                    {
                        if (BugFix(bckNode.InnerText).Trim() == SecondaryBlobLoader.GetString(7248))
                        {
                            hasTaxEntry = true;
                        }
                    }
                }
            }
            if (hasTaxEntry)
            {
                foreach (string taxLedger in taxLedgers.Keys)
                {
                    // isAlrPresent is reset for each ledger, so after the loop it reflects only
                    // the last key visited, and Hashtable key order is not defined.
                    isAlrPresent = false;
                    for (int j = 0; j <= nodelist.Count - 1; j++)
                    {
                        XmlNode entry = nodelist[j];
                        if (entry != null)
                        {
                            bckNode = entry.SelectSingleNode(SecondaryBlobLoader.GetString(5890));
                            if (bckNode != null)
                            {
                                // Rows qualify only if their 5890 text is 7261, they have neither
                                // 7130 nor 7181, and they do have both 7266 and 7287.
                                if (BugFix(bckNode.InnerText).Trim() == SecondaryBlobLoader.GetString(7261))
                                {
                                    bckNode = entry.SelectSingleNode(SecondaryBlobLoader.GetString(7130));
                                    if (bckNode == null)
                                    {
                                        bckNode = entry.SelectSingleNode(SecondaryBlobLoader.GetString(7181));
                                        if (bckNode == null)
                                        {
                                            bckNode = entry.SelectSingleNode(SecondaryBlobLoader.GetString(7266));
                                            if (bckNode != null)
                                            {
                                                bckNode = entry.SelectSingleNode(SecondaryBlobLoader.GetString(7287));
                                                if (bckNode != null)
                                                {
                                                    bckNode = entry.SelectSingleNode(SecondaryBlobLoader.GetString(3872));
                                                    if (bckNode != null)
                                                    {
                                                        // The amount is compared as a double against a
                                                        // threshold from PrimaryBlobLoader, and only rows at
                                                        // or above it become details.
                                                        if (Converter.ToDouble(BugFix(bckNode.InnerText)) >= PrimaryBlobLoader.GetDouble(3268))
                                                        {
                                                            vlist = new GSTEntity.Tally.SaleVATClassifiactionDetail();
                                                            // The detail takes the outer ledger name, not the
                                                            // row's own description. With two tax ledgers and
                                                            // one qualifying row, two details result, one per
                                                            // name, both with that row's amounts.
                                                            vlist.GSTDescription = taxLedger;
                                                            vlist.AMOUNT = Converter.ToDecimal(BugFix(bckNode.InnerText));
                                                            bckNode = entry.SelectSingleNode(SecondaryBlobLoader.GetString(6064));
                                                            if (bckNode != null)
                                                            {
                                                                vlist.TaxAmount = Converter.ToDecimal(BugFix(bckNode.InnerText));
                                                            }
                                                            XmlNodeList rateNodes = entry.SelectNodes(SecondaryBlobLoader.GetString(6170));
                                                            if (rateNodes.Count > 0)
                                                            {
                                                                bckNode = rateNodes[0].SelectSingleNode(SecondaryBlobLoader.GetString(6275));
                                                                if (bckNode != null)
                                                                {
                                                                    vlist.Rate = Converter.ToDecimal(BugFix(bckNode.InnerText));
                                                                }
                                                            }
                                                            if (vlist.Rate == decimal.Zero)
                                                            {
                                                                vlist.Rate = GetRateFromDescription(vlist.GSTDescription);
                                                            }
                                                            IIList.Add(vlist);
                                                            isAlrPresent = true;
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
                // Without a tax-entry row, details come from rows with a 7318 child whose
                // description equals the current ledger name exactly, with no trimming.
                foreach (string taxLedger in taxLedgers.Keys)
                {
                    isAlrPresent = false;
                    for (int k = 0; k <= nodelist.Count - 1; k++)
                    {
                        XmlNode entry = nodelist[k];
                        if (entry != null)
                        {
                            XmlNodeList flagNodes = entry.SelectNodes(SecondaryBlobLoader.GetString(7318));
                            if (flagNodes.Count > 0)
                            {
                                if (flagNodes[0] != null)
                                {
                                    // A non-blank first flag yields a detail with only the
                                    // description and rate; AMOUNT and TaxAmount stay at their
                                    // defaults.
                                    if (BugFix(flagNodes[0].InnerText).Trim().Length > 0)
                                    {
                                        bckNode = entry.SelectSingleNode(SecondaryBlobLoader.GetString(6021));
                                        if (bckNode != null)
                                        {
                                            if (taxLedger == BugFix(bckNode.InnerText))
                                            {
                                                vlist = new GSTEntity.Tally.SaleVATClassifiactionDetail();
                                                vlist.GSTDescription = taxLedger;
                                                XmlNodeList rateNodes = entry.SelectNodes(SecondaryBlobLoader.GetString(6170));
                                                if (rateNodes.Count > 0)
                                                {
                                                    bckNode = rateNodes[0].SelectSingleNode(SecondaryBlobLoader.GetString(6275));
                                                    if (bckNode != null)
                                                    {
                                                        vlist.Rate = Converter.ToDecimal(BugFix(bckNode.InnerText));
                                                    }
                                                }
                                                if (vlist.Rate == decimal.Zero)
                                                {
                                                    vlist.Rate = GetRateFromDescription(vlist.GSTDescription);
                                                }
                                                IIList.Add(vlist);
                                                isAlrPresent = true;
                                            }
                                        }
                                    }
                                    else
                                    {
                                        // A blank flag yields a full detail, but only for rows
                                        // without item allocations, so the item-bearing row that
                                        // supplied the name is not counted here.
                                        bckNode = entry.SelectSingleNode(SecondaryBlobLoader.GetString(6021));
                                        if (bckNode != null)
                                        {
                                            if (taxLedger == BugFix(bckNode.InnerText))
                                            {
                                                if (entry.SelectNodes(SecondaryBlobLoader.GetString(7130)).Count == 0)
                                                {
                                                    vlist = new GSTEntity.Tally.SaleVATClassifiactionDetail();
                                                    vlist.GSTDescription = taxLedger;
                                                    bckNode = entry.SelectSingleNode(SecondaryBlobLoader.GetString(3872));
                                                    if (bckNode != null)
                                                    {
                                                        vlist.AMOUNT = Converter.ToDecimal(BugFix(bckNode.InnerText));
                                                    }
                                                    bckNode = entry.SelectSingleNode(SecondaryBlobLoader.GetString(6064));
                                                    if (bckNode != null)
                                                    {
                                                        vlist.TaxAmount = Converter.ToDecimal(BugFix(bckNode.InnerText));
                                                    }
                                                    XmlNodeList rateNodes = entry.SelectNodes(SecondaryBlobLoader.GetString(6170));
                                                    if (rateNodes.Count > 0)
                                                    {
                                                        bckNode = rateNodes[0].SelectSingleNode(SecondaryBlobLoader.GetString(6275));
                                                        if (bckNode != null)
                                                        {
                                                            vlist.Rate = Converter.ToDecimal(BugFix(bckNode.InnerText));
                                                        }
                                                    }
                                                    if (vlist.Rate == decimal.Zero)
                                                    {
                                                        vlist.Rate = GetRateFromDescription(vlist.GSTDescription);
                                                    }
                                                    IIList.Add(vlist);
                                                    isAlrPresent = true;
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
            // Each non-blank ledger name gets a description-only detail, which can repeat names
            // already added for earlier keys. With no tax ledgers at all, the result is empty.
            if (!isAlrPresent)
            {
                foreach (string taxLedger in taxLedgers.Keys)
                {
                    if (taxLedger.Trim().Length > 0)
                    {
                        vlist = new GSTEntity.Tally.SaleVATClassifiactionDetail();
                        vlist.GSTDescription = taxLedger;
                        IIList.Add(vlist);
                    }
                }
            }
            return IIList;
        }

        /// <summary>
        /// Pulls a rate out of a description that contains both marker strings 7369 and 7372. It
        /// starts a fixed offset past the first 7369, trims, cuts at the first 7372 and parses the
        /// rest. It returns zero when either marker is missing or anything throws.
        /// </summary>
        private decimal GetRateFromDescription(string description)
        {
            decimal rate = default(decimal);
            try
            {
                // Both markers must be present somewhere in the text, but their order is not
                // checked at this point.
                if (description.Contains(SecondaryBlobLoader.GetString(7369)))
                {
                    if (description.Contains(SecondaryBlobLoader.GetString(7372)))
                    {
                        // With 7369 at index i and offsets a (3356) and b (3360), this keeps
                        // Length - i - b characters starting at i + a. A negative length throws
                        // into the catch.
                        description = description.Substring(description.IndexOf(SecondaryBlobLoader.GetString(7369)) + PrimaryBlobLoader.GetInt32(3356), description.Length - description.IndexOf(SecondaryBlobLoader.GetString(7369)) - PrimaryBlobLoader.GetInt32(3360)).Trim();
                        // If 7372 no longer appears after the first cut, IndexOf returns -1 and
                        // Substring throws, so the method returns zero.
                        description = description.Substring(0, description.IndexOf(SecondaryBlobLoader.GetString(7372)));
                        rate = Converter.ToDecimal(description);
                    }
                }
            }
            catch (Exception)
            {
            }
            // A null description, or any parse failure, also ends here with zero.
            return rate;
        }

        /// <summary>
        /// Returns one SaleItemDetail for each item-allocation node (7130) under each ledger row
        /// (6408), in document order. Only the description and HSN_SAC come from the data; UOM is
        /// empty and ItemType is fixed.
        /// </summary>
        private List<GSTEntity.Tally.SaleItemDetail> GetInvoiceItemDataCollection(XmlNode node)
        {
            XmlNode itemNode = null;
            XmlNode invnode;
            List<GSTEntity.Tally.SaleItemDetail> InList = new List<GSTEntity.Tally.SaleItemDetail>();
            // This first instance is never added; each allocation gets its own new instance in the
            // loop.
            GSTEntity.Tally.SaleItemDetail invlist = new GSTEntity.Tally.SaleItemDetail();
            XmlNodeList nodelist5 = node.SelectNodes(SecondaryBlobLoader.GetString(6408));
            for (int i = 0; i <= nodelist5.Count - 1; i++)
            {
                XmlNode node5 = nodelist5[i];
                if (node5 != null)
                {
                    // A ledger row without allocations contributes nothing, so a voucher made only
                    // of such rows returns an empty list.
                    XmlNodeList itemNodes = node5.SelectNodes(SecondaryBlobLoader.GetString(7130));
                    if (itemNodes.Count > 0)
                    {
                        for (int j = 0; j <= itemNodes.Count - 1; j++)
                        {
                            itemNode = itemNodes[j];
                            if (itemNode != null)
                            {
                                invlist = new GSTEntity.Tally.SaleItemDetail();
                                invnode = itemNode.SelectSingleNode(SecondaryBlobLoader.GetString(3817));
                                if (invnode != null)
                                {
                                    // Empty text becomes string 6290. When the node is absent, the
                                    // field keeps its default.
                                    invlist.ProductDescription = BugFix(invnode.InnerText).Length > 0 ? BugFix(invnode.InnerText) : SecondaryBlobLoader.GetString(6290);
                                }
                                invnode = itemNode.SelectSingleNode(SecondaryBlobLoader.GetString(7375));
                                if (invnode != null)
                                {
                                    invlist.HSN_SAC = BugFix(invnode.InnerText).Length > 0 ? BugFix(invnode.InnerText) : SecondaryBlobLoader.GetString(6290);
                                }
                                // UOM is set to an empty string, not read from the allocation.
                                invlist.UOM = "";
                                invlist.ItemType = SecondaryBlobLoader.GetString(3885);
                                InList.Add(invlist);
                            }
                        }
                    }
                }
            }

            return InList;
        }


        /// <summary>
        /// Returns its input unchanged; a null input comes back as null, so callers that read
        /// Length or Trim on the result still need a non-null value.
        /// </summary>
        private string BugFix(string inVal)
        {
            string outVal = "";
            try
            {
                outVal = inVal;
            }
            catch
            {
            }
            return outVal;
        }
    }
}
