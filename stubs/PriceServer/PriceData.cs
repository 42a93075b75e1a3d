// Stand-in for the vendor's price web service, which this machine can't reach: the answers to the
// operations the program calls, looked up in the server's own data file (see prices.xml). Only the
// one user the file names is signed in; its credentials are compared as the bytes the program
// sends, never decrypted. That user alone has quotation rights: a quote it sends is priced line by
// line from the price list of its market area and kept as a file in the quotes folder. The stand-in
// grants no internal rights and holds no offer infos.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Xml;
using System.Xml.Linq;

namespace PriceServer
{
    public sealed class PriceData
    {
        static readonly XNamespace Ws = "http://microsoft.com/webservices/";
        static readonly XNamespace Fe = "http://fentario.de/intranet";

        static readonly string[] PriceListFields1 = { "Id", "InternalId", "InternalCountryPrefix", "InternalErpCompany", "DisplayName", "Company", "MarketArea", "CountryShort", "ValidFrom", "ValidTo", "Year", "Sort" };
        static readonly string[] PriceListFields2 = { "Level", "CurrencyIsoCode" };
        static readonly string[] GroupFields = { "Id", "LegacyId", "Sort", "Name", "DisplayName", "UserSurcharge", "UserRebate", "UserComment" };
        static readonly string[] PriceFields = { "PriceBaseProduct", "PriceAttachmentsOnly", "PriceAttachments1Only", "PriceAttachments2Only", "PriceAccessoriesOnly", "PriceComplete", "HasDoubleAttachments" };
        static readonly string[] ServiceFields = { "Type", "Name", "Signature", "Description", "AdditionalDescription", "Price", "Factor", "Quantity", "Offset" };

        readonly XElement _root;

        PriceData(XElement root)
        {
            _root = root;
        }

        public static PriceData Load(string file)
        {
            return new PriceData(XDocument.Load(file).Root);
        }

        /// <summary>The folder the quotes are written to, one file per quote number.</summary>
        public string QuotesFolder { get; set; } = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "quotes");

        /// <summary>The result element of the operation, or null for one this server does not serve.</summary>
        public XElement Answer(string operation, XElement call)
        {
            var request = call.Element(Ws + "Request");
            switch (operation)
            {
                case "CheckCredentials":
                    return new XElement(Ws + "CheckCredentialsResult",
                        XmlConvert.ToString(IsUser((string)call.Element(Ws + "Username"), (string)call.Element(Ws + "Password"))));
                case "GetStartUpInfos":
                    return PriceLists(request, true);
                case "GetPriceListsNew":
                    return PriceLists(request, false);
                case "GetCurrentPrices":
                    return Prices(request, false);
                case "GetStandardVariants":
                    return Prices(request, true);
                case "GetELNOLORServices":
                    return Services(request);
                case "GenerateQuote":
                    return Quote(request);
                default:
                    return null;
            }
        }

        bool IsUser(string name, string password)
        {
            var user = _root.Element("User");
            return user != null && SameBytes(name, (string)user.Attribute("Name")) && SameBytes(password, (string)user.Attribute("Password"));
        }

        static bool SameBytes(string base64, string expected)
        {
            if (string.IsNullOrWhiteSpace(base64) || string.IsNullOrWhiteSpace(expected)) return false;
            try
            {
                return Convert.FromBase64String(base64.Trim()).SequenceEqual(Convert.FromBase64String(expected.Trim()));
            }
            catch (FormatException)
            {
                return false;
            }
        }

        /// <summary>A result element with the header every result message starts with: Success for the user signed in here, AuthenticationFailed for any other.</summary>
        XElement Result(string operation, XElement request, out bool signedIn)
        {
            signedIn = IsUser((string)request.Element(Fe + "TROXNETUsername"), (string)request.Element(Fe + "TROXNETPassword"));
            return new XElement(Ws + (operation + "Result"),
                Field("MessageId", (string)request.Element(Fe + "MessageId")),
                Field("RequestStart", (string)request.Element(Fe + "RequestStart")),
                Field("RequestEnd", XmlConvert.ToString(DateTime.UtcNow, XmlDateTimeSerializationMode.Utc)),
                Field("State", signedIn ? "Success" : "AuthenticationFailed"),
                Field("StateMessage", signedIn ? "Success" : "Authentication failed!"));
        }

        XElement PriceLists(XElement request, bool startUp)
        {
            bool signedIn;
            var result = Result(startUp ? "GetStartUpInfos" : "GetPriceListsNew", request, out signedIn);
            result.Add(Field("MarketArea", (string)request.Element(Fe + "MarketArea")),
                       Field("RequestDate", XmlConvert.ToString(DateTime.UtcNow, XmlDateTimeSerializationMode.Utc)));
            if (signedIn)
            {
                result.Add(new XElement(Fe + "PriceLists", _root.Elements("PriceList").Select(list =>
                    new XElement(Fe + "ServerPriceList",
                        Fields(list, PriceListFields1),
                        new XElement(Fe + "Groups", list.Elements("Group").Select(g => new XElement(Fe + "ServerPriceGroup", Fields(g, GroupFields)))),
                        Fields(list, PriceListFields2)))));
            }
            result.Add(Field("HasQuotationRights", XmlConvert.ToString(signedIn)), Field("HasInternalRights", "false"));
            if (startUp)
            {
                string state = signedIn ? "Success" : "AuthenticationFailed";
                result.Add(Field("PriceListState", state),
                           Field("OfferInfosState", signedIn ? "NotAvailable" : state),
                           new XElement(Fe + "Infos", _root.Elements("StartUpInfo").Select(i =>
                               new XElement(Fe + "ServerStartUpInfo", Fields(i, "Key", "Value")))));
            }
            return result;
        }

        XElement Prices(XElement request, bool standardVariants)
        {
            bool signedIn;
            var result = Result(standardVariants ? "GetStandardVariants" : "GetCurrentPrices", request, out signedIn);
            string listId = (string)request.Element(Fe + "PriceListId");
            if (!signedIn) return result;

            var list = _root.Elements("PriceList").FirstOrDefault(l => string.Equals((string)l.Attribute("Id"), listId, StringComparison.OrdinalIgnoreCase));
            if (list == null)
            {
                result.Element(Fe + "State").Value = "NotAvailable";
                result.Element(Fe + "StateMessage").Value = "Unknown price list " + listId;
                return result;
            }

            var answers = new List<XElement>();
            foreach (var item in request.Elements(Fe + "Requests").Elements(Fe + "PriceRequest"))
            {
                string ordercode = (string)item.Element(Fe + "Ordercode");
                var price = list.Elements("Price").FirstOrDefault(p => (string)p.Attribute("Ordercode") == ordercode);
                bool found = price != null && (!standardVariants || price.Attribute("StandardVariant") != null);
                var state = new object[]
                {
                    Field("State", found ? "Success" : "NotAvailable"),
                    Field("StateMessage", found ? "Success" : "No entry for this order code in the price list.")
                };
                var parents = new[] { Field("ParentSeries", (string)item.Element(Fe + "ParentSeries")), Field("ParentOrdercode", (string)item.Element(Fe + "ParentOrdercode")) };

                if (standardVariants)
                {
                    answers.Add(new XElement(Fe + "StandardVariantResult",
                        Field("Ordercode", ordercode),
                        Field("StandardVariant", found ? (string)price.Attribute("StandardVariant") : null),
                        parents, state));
                    continue;
                }

                var group = price == null ? null : list.Elements("Group").FirstOrDefault(g => (string)g.Attribute("Name") == (string)price.Attribute("Group"));
                answers.Add(new XElement(Fe + "PriceResult",
                    Field("MarketArea", (string)list.Attribute("MarketArea")),
                    Field("Country", (string)item.Element(Fe + "Country") ?? (string)list.Attribute("CountryShort")),
                    Field("Currency", (string)list.Attribute("CurrencyIsoCode")),
                    Field("GeneralArticle", (string)price?.Attribute("GeneralArticle")),
                    Field("Ordercode", ordercode),
                    Field("CacheOrderCode", (string)item.Element(Fe + "CacheOrderCode")),
                    Field("PriceGroup", (string)group?.Attribute("Name")),
                    Field("DisplayPriceGroup", (string)group?.Attribute("DisplayName")),
                    state,
                    Field("Version", (string)list.Attribute("InternalId")),
                    Field("VersionYear", (string)list.Attribute("Year")),
                    Field("Date", (string)list.Attribute("ValidFrom")),
                    parents,
                    price == null ? null : Fields(price, PriceFields)));
            }
            result.Add(new XElement(Fe + "Results", answers), Field("PriceListId", listId));
            return result;
        }

        XElement Services(XElement request)
        {
            bool signedIn;
            var result = Result("GetELNOLORServices", request, out signedIn);
            string marketArea = (string)request.Element(Fe + "MarketArea");
            result.Add(Field("MarketArea", marketArea));
            if (signedIn)
            {
                result.Add(new XElement(Fe + "Services", _root.Elements("Service")
                    .Where(s => string.Equals((string)s.Attribute("MarketArea"), marketArea, StringComparison.OrdinalIgnoreCase))
                    .Select(s => new XElement(Fe + "ELNOLORService", Fields(s, ServiceFields)))));
            }
            return result;
        }

        /// <summary>
        /// A line succeeds when its order code has a price in the price list of its market area (the
        /// first list when the line names none);
        /// the quote, with each line's state, is written to "number.xml" in the quotes folder.
        /// </summary>
        XElement Quote(XElement request)
        {
            bool signedIn;
            var result = Result("GenerateQuote", request, out signedIn);
            string number = (string)request.Element(Fe + "QuoteNumber");
            result.Add(Field("QuoteNumber", number));
            if (!signedIn) return result;

            var succeeded = new List<XElement>();
            var failed = new List<XElement>();
            var quote = new XElement("Quote", new XAttribute("Number", number ?? string.Empty));
            int position = 0;
            foreach (var line in request.Elements(Fe + "QuoteLines").Elements(Fe + "QuoteRequestLine"))
            {
                position++;
                var item = line.Element(Fe + "Item");
                string ordercode = (string)item?.Element(Fe + "Ordercode");
                var list = _root.Elements("PriceList").FirstOrDefault(l => string.Equals((string)l.Attribute("MarketArea"), (string)item?.Element(Fe + "MarketArea"), StringComparison.OrdinalIgnoreCase))
                           ?? _root.Elements("PriceList").OrderBy(l => (int?)l.Attribute("Sort") ?? 0).FirstOrDefault();
                var price = list?.Elements("Price").FirstOrDefault(p => (string)p.Attribute("Ordercode") == ordercode);
                var id = Field("Id", (string)line.Element(Fe + "Id"));
                var positionField = Field("Position", position.ToString(System.Globalization.CultureInfo.InvariantCulture));
                var alternative = Field("Alternative", (string)line.Element(Fe + "IsAlternative"));
                if (price != null)
                    succeeded.Add(new XElement(Fe + "QuoteResultPositionSuccess", id, positionField, alternative));
                else
                    failed.Add(new XElement(Fe + "QuoteResultPositionFail", id, positionField, alternative,
                        Field("Specification", ordercode), Field("Reason", "No entry for this order code in the price list.")));
                quote.Add(new XElement("Line",
                    new XAttribute("Title", (string)line.Element(Fe + "Title") ?? string.Empty),
                    new XAttribute("Quantity", (string)line.Element(Fe + "Quantity") ?? string.Empty),
                    new XAttribute("Ordercode", ordercode ?? string.Empty),
                    new XAttribute("Price", price == null ? string.Empty : (string)price.Attribute("PriceComplete")),
                    new XAttribute("PriceGroup", price == null ? string.Empty : (string)price.Attribute("Group")),
                    new XAttribute("State", price != null ? "Success" : "Failed")));
            }
            quote.Add(request.Elements(Fe + "QuoteFootText").Elements().Select(t => new XElement("FootText", t.Value)));
            Directory.CreateDirectory(QuotesFolder);
            quote.Save(Path.Combine(QuotesFolder, number + ".xml"));

            result.Add(new XElement(Fe + "PositionsSucceeded", succeeded), new XElement(Fe + "PositionsFailed", failed));
            if (failed.Count > 0)
            {
                result.Element(Fe + "State").Value = "NotAvailable";
                result.Element(Fe + "StateMessage").Value = failed.Count + " of " + position + " positions have no price.";
            }
            return result;
        }

        static XElement Field(string name, string value)
        {
            return value == null ? null : new XElement(Fe + name, value);
        }

        /// <summary>The attributes of a data element that the message type names, in its order; an absent one is left out, so the client keeps its default.</summary>
        static IEnumerable<XElement> Fields(XElement source, params string[] names)
        {
            return names.Where(n => source.Attribute(n) != null).Select(n => new XElement(Fe + n, (string)source.Attribute(n)));
        }
    }
}
