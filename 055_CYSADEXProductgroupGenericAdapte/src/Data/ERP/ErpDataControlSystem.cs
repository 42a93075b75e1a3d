/*
 * Produces ERP data for the lab control system series that ErpDataFactory routes here. It keeps
 * the whole GenericProductData, not only its product, because the technical data needs it twice:
 * to resolve an ISpecificationTextService by plugin name and as the argument for the variants
 * text. GetErpTechnicalData joins the trimmed position name, the variants text and a text table of
 * the product's PDF-relevant technical properties. It then splits that text into lines of at most
 * 80 characters, breaking at the last space where one exists.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using CYSADEX.Core.Model.Positions;
using CommonServiceLocator;
using CYSADEX.Core.Services.SpecificationText;
using Tools.Interchange.OrderCode;
using CYSADEX.Productgroup.GenericAdapter.Data.ERP;
using CYSADEX.Core.ProductData.Services;
using System.Text.RegularExpressions;
using System.Text;
using CYSADEX.Core;
using CYSADEX.Business.Product.Objects;
using CYSADEX.Common.Enums;
using CYSADEX.Core.Extensions;
using System.Data;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Core.Caching;
using ITechnicalProperty = CYSADEX.Business.Product.Objects.ITechnicalProperty;

namespace CYSADEX.Productgroup.GenericAdapter.Data.ERP
{
    /// <summary>
    /// Sonderlutungsgeräte -> Lab-Kontrollsysteme
    /// </summary>
    internal class ErpDataControlSystem : ErpDataBase
    {
        /// <summary>
        /// Held alongside the base class _product, which is set from data.Business.
        /// </summary>
        protected readonly GenericProductData _data;
        public ErpDataControlSystem(GenericProductData data) : base(data.Business)
        {
            this._data = data ?? throw new ArgumentNullException();
        }

        #region Overrides of ErpDataBase
        protected override bool IsExportableToErp()
        {
            return true;
        }

        protected override string GetErpKostenpositionsName()
        {
            // Worked cases: "TVR-Lab-2014" becomes "KOTVR-Lab", is cut at its first hyphen to
            // "KOTVR" and gets an "L", giving "KOTVRL". "TA-Silenzio-Lab-2014" becomes
            // "KOTA-S-Lab" with no cut, gets an "L" and ends as "KOTA-S-LABL". "TAM-Lab-2014" ends
            // as "KOTAM".
            string specLabText = $"KO{_product.Ordercode.Serie.Replace("-2014", "")}";
            if (specLabText.Contains("-"))
            {
                if (specLabText.Contains("-Silenzio"))
                {
                    specLabText = specLabText.Replace("-Silenzio", "-S");
                }
                else
                {
                    specLabText = specLabText.Substring(0, specLabText.IndexOf('-'));
                }
            }

            // The check compares the full, untrimmed series names, so only these two series skip
            // the appended "L".
            if (_product.Ordercode.Serie != "TAM-Lab-2014" && _product.Ordercode.Serie != "VMLK-Lab-2014")
            {
                specLabText += "L";
            }

            return specLabText.ToUpper();
        }

        protected override string GetErpCategory()
        {
            return eProductGroupType.SILENCER_LAB.ToString();
        }

        protected override TextRegion GetRegion()
        {
            return TextRegion.GERMANY;
        }

        protected override List<string> GetErpTechnicalData(string positionName)
        {
            return ErpTechnicalDataLabControl(positionName);
        }

        private List<string> ErpTechnicalDataLabControl(string positionName)
        {
            // Two empty strings always lead the list, ahead of the wrapped text lines.
            List<string> result = new List<string>() { string.Empty, string.Empty };

            // The position name is trimmed and cut to 79 characters; a whitespace-only name gives
            // an empty string.
            string truncposText = string.IsNullOrEmpty(positionName.Trim()) ? string.Empty : new string(positionName.Trim().Take(79).ToArray());
            ISpecificationTextService textservice = ServiceLocator.Current.GetInstance<ISpecificationTextService>(_data.PlugInName);
            string specLabText = textservice.GetVariantsText(_data) ;
            string psText = GetTechnicalPropertiesText();

            StringBuilder fulltext = new StringBuilder();
            // The position name is followed by a space and two line breaks. The name therefore
            // sits on its own line, with one blank line before the variants text and the property
            // table.
            fulltext.Append(truncposText);
            fulltext.Append(" ");
            fulltext.AppendLine();
            fulltext.AppendLine();
            fulltext.Append(specLabText);
            fulltext.Append(psText);

            // Splitting only on Environment.NewLine means any other kind of line break inside the
            // service texts stays within a line and counts toward its length.
            foreach (string currentLine in Regex.Split(fulltext.ToString(), Environment.NewLine))
            {
                string copyLine = currentLine;
                if (copyLine.Length <= 80)
                {
                    result.Add(copyLine);
                    continue;
                }

                // AddSubString shortens copyLine by reference on each call. The loop ends once the
                // remainder fits in 80 characters and is added whole.
                while (copyLine.Length > 0)
                {
                    AddSubString(result, ref copyLine);
                }
            }

            return result;
        }

        #endregion //Overrides of ErpDataBase

        /// <summary>
        /// Builds a three-column table of description, value and unit. It takes the product's input
        /// properties and then its output properties that are relevant for PDF output, and returns
        /// the table as text from AsTextTable.
        /// </summary>
        private string GetTechnicalPropertiesText()
        {
            ITranslatingService translationService = ServiceLocator.Current.GetInstance<ITranslatingService>();
            DataTable dt = new DataTable();
            dt.Columns.Add("Description", typeof(string));
            dt.Columns.Add("Value", typeof(string));
            dt.Columns.Add("Unit", typeof(string));

            List<ITechnicalProperty> verayProperties = new List<ITechnicalProperty>();

            verayProperties.AddRange(_product.GetRelevantTechnicalPropertiesInput(TechnicalPropertyRelevance.PdfOutput));
            verayProperties.AddRange(_product.GetRelevantTechnicalPropertiesOutput(TechnicalPropertyRelevance.PdfOutput));

            if (verayProperties.Count > 0)
            {
                // Every value is right-aligned to the longest display value. For example, values
                // "12" and "1500" give the format "{0,4}", so "12" becomes "  12".
                string alignmentString = "{0," + verayProperties.Max(p => p.DisplayValue.Length) + "}";

                // A property with a non-empty Values collection is shown by name only, without its
                // symbol.
                var isSubValueProperty = new Func<ITechnicalProperty, bool>(p => p.Values != null && p.Values.Count != 0);

                foreach (var property in verayProperties)
                {
                    var isSub = isSubValueProperty(property);

                    var row = dt.NewRow();

                    if (!isSub)
                        row["Description"] = $"{FormatSubScript(translationService.Translate(property.Name))} {FormatSubScript(property.Symbol)} {string.Empty}";
                    else
                        row["Description"] = $"{FormatSubScript(translationService.Translate(property.Name))} {string.Empty}";

                    row["Value"] = string.Format(alignmentString, property.DisplayValue);

                    row["Unit"] = property.DisplayUnit;
                    dt.Rows.Add(row);
                }
            }
            return dt.AsTextTable(false, false);
        }

        /// <summary>
        /// Keeps the text before the first backslash plus up to two following parts, dropping the
        /// separators and anything after a third backslash; for example, "v\sub" becomes "vsub". A
        /// question mark ends up as the word "delta", like Δ does: the first replacement turns it
        /// into Δ, and the second turns every Δ into "delta".
        /// </summary>
        private string FormatSubScript(string Symbol)
        {
            if (string.IsNullOrWhiteSpace(Symbol))
            {
                return Symbol;
            }
            if (Symbol.Contains(@"\"))
            {
                string[] parts = Symbol.Split('\\');
                Symbol = parts[0] + parts[1];
                if (parts.GetUpperBound(0) >= 2)
                {
                    Symbol += parts[2];
                }
            }

            if (Symbol.Contains("?"))
            {
                Symbol = Symbol.Replace("?", "Δ");
            }

            if (Symbol.Contains("Δ"))
                Symbol = Symbol.Replace("Δ", "delta");

            return Symbol;
        }

        /// <summary>
        /// Takes one chunk off copyLine. If 80 characters or fewer remain, the chunk is all of it.
        /// Otherwise it is the first 80 characters cut at their last space, with the space dropped,
        /// or all 80 characters when they hold no space. Example: a 100-character line whose last
        /// space within the first 80 is at index 70 yields 70 characters and leaves 29.
        /// </summary>
        private static void AddSubString(List<string> result, ref string copyLine)
        {
            if (copyLine.Length <= 80)
            {
                result.Add(copyLine);
                copyLine = string.Empty;
                return;
            }
            string sub = copyLine.Substring(0, 80);
            int indexOfSpace = sub.LastIndexOf(' ');
            if (indexOfSpace < 0)
            {
                copyLine = copyLine.Remove(0, 80);
                result.Add(sub);
                return;
            }
            copyLine = copyLine.Remove(0, indexOfSpace + 1);
            result.Add(sub.Substring(0, indexOfSpace));
            return;
        }
    }
}
