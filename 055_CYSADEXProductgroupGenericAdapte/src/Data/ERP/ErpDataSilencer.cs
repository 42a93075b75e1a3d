/*
 * Produces ERP data for the silencer series that ErpDataFactory routes here. The cost position
 * name comes from a switch on the first two or three characters of the series name. The technical
 * data is one fixed-width row built with StringExtensions.Fit under the three header lines. It
 * holds the position name, a fixed weight placeholder, four operating values and eight band
 * values, each property read from the product by a fixed id.
 */
using CYSADEX.Business.Product.Objects;
using CYSADEX.Common.Enums;
using CYSADEX.Core.Extensions;
using CYSADEX.Productgroup.GenericAdapter.Data.ERP;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using Tools.Interchange.OrderCode;
using static CYSADEX.Core.Extensions.StringExtensions;

namespace CYSADEX.Productgroup.GenericAdapter.Data.ERP
{
    internal class ErpDataSilencer : ErpDataBase
    {
        public ErpDataSilencer(IProduct product) : base(product)
        {
        }

        #region Overrides of ErpDataBase
        protected override bool IsExportableToErp()
        {
            return true;
        }

        protected override string GetErpKostenpositionsName()
        {
            string result;
            string serieName = _product.Ordercode.Serie.Replace("-2014", "");
            // Three characters are used when the name without "-2014" is longer than two,
            // otherwise two. Examples: "MSA-2014" gives "KOMSA200", "RKA-2014" gives "KOMKA200",
            // "CB-2014" gives "KOCA", and "MS-2014" gives "KONETTO". "CA-2014_CZ" switches on
            // "CA_" and so also gives "KONETTO".
            switch (serieName.Substring(0, serieName.Length > 2 ? 3 : 2))
            {
                case "MSA":
                case "XSA":
                    result = $"KO{serieName.Substring(0, 3)}200";
                    break;
                case "MKA":
                case "XKA":
                    result = $"KO{serieName.Substring(0, 3)}200";
                    break;
                case "SM":
                case "SX":
                    // These two cases only match a two-character name, so Substring(1) is a single
                    // letter; for example, "SX" gives "KOXA200".
                    result = $"KO{serieName.Substring(1)}A200";
                    break;
                case "RSA":
                case "RKA":
                    // The middle letter is kept: "RSA" gives "KOMSA200" and "RKA" gives
                    // "KOMKA200".
                    result = $"KOM{serieName.Substring(1, 1)}A200";
                    break;
                case "SR":
                    result = $"KOM{serieName.Substring(2)}A200";
                    break;
                case "CA":
                case "CB":
                case "SC":
                    result = "KOCA";
                    break;
                case "CS":
                case "CF":
                    result = "KOCF";
                    break;
                default:
                    result = "KONETTO";
                    break;
            }

            return result;
        }

        protected override string GetErpCategory()
        {
            return eProductGroupType.SILENCER.ToString();
        }

        protected override List<string> GetErpTechnicalData(string positionName)
        {
            List<string> result = new List<string>();

            // This property's value decides whether the four operating columns are filled. They
            // stay blank when the value is NaN, zero or negative, or when the series starts with
            // "C" in any casing.
            ITechnicalProperty kgmProp = _product.TechnicalPropertiesByIdDict[Guid.Parse("ba195867-7ccc-4932-0002-000000000001")];
            string clengthAtKgmh = string.Empty;
            string clengthAtms = string.Empty;
            string clengthAtPa = string.Empty;
            string clengthAtLwa = string.Empty;

            if (!double.IsNaN(kgmProp.Value) && kgmProp.Value > 0 && !(_product.Ordercode.Serie.StartsWith("C", StringComparison.InvariantCultureIgnoreCase)))
            {
                clengthAtKgmh = kgmProp.DisplayValue;
                clengthAtms = _product.TechnicalPropertiesByIdDict[Guid.Parse("88a8561e-03ec-4ddb-a777-dc6243f08ae0")].DisplayValue;
                clengthAtPa = _product.TechnicalPropertiesByIdDict[Guid.Parse("79cd403b-3f03-4fcb-9c84-9045b45689bf")].DisplayValue;
                clengthAtLwa = _product.TechnicalPropertiesByIdDict[Guid.Parse("0c05e2a1-2e57-488d-a31a-1f5cbc379617")].DisplayValue;
            }
            else
            {
                clengthAtKgmh = string.Empty;
                clengthAtms = string.Empty;
                clengthAtPa = string.Empty;
                clengthAtLwa = string.Empty;
            }

            // The eight band values are read for every silencer, whatever the operating column
            // check decided.
            string clengthL63 = _product.TechnicalPropertiesByIdDict[Guid.Parse("5547a260-4897-4d9e-a7ba-b0423cc83794")].DisplayValue;
            string clengthL125 = _product.TechnicalPropertiesByIdDict[Guid.Parse("c38a8ff2-f70c-4ac3-8673-3ac0989c34cd")].DisplayValue;
            string clengthL250 = _product.TechnicalPropertiesByIdDict[Guid.Parse("918f903e-42f5-4ce1-9d29-40fb318c1f8f")].DisplayValue;
            string clengthL500 = _product.TechnicalPropertiesByIdDict[Guid.Parse("d72ea69d-2fb8-46f9-a272-9a9a71ac270d")].DisplayValue;
            string clengthL1000 = _product.TechnicalPropertiesByIdDict[Guid.Parse("e87cba51-cfcd-444a-b96e-e2561a1fbb92")].DisplayValue;
            string clengthL2000 = _product.TechnicalPropertiesByIdDict[Guid.Parse("0dc4a88d-93d6-46fa-8427-2c431815da7f")].DisplayValue;
            string clengthL4000 = _product.TechnicalPropertiesByIdDict[Guid.Parse("fc33656e-45f1-4487-aed6-cb334a04c4c8")].DisplayValue;
            string clengthL8000 = _product.TechnicalPropertiesByIdDict[Guid.Parse("10f0065a-f29a-4961-95e5-f09a4f7becf6")].DisplayValue;
            // The weight column is always the literal "n.a.".
            string clengthWeight = "n.a.";
            
            StringBuilder sb = new StringBuilder();

            // Fit receives a width and, from the second column on, far alignment. The requested
            // widths add up to 16 + 5 + 7 + 5 + 4 + 4 + 2 + 8 × 3 = 67.
            sb.Append(StringExtensions.Fit(positionName, 16));
            sb.Append(StringExtensions.Fit(clengthWeight, 5, System.Drawing.StringAlignment.Far));
            sb.Append(StringExtensions.Fit(clengthAtKgmh, 7, System.Drawing.StringAlignment.Far));
            sb.Append(StringExtensions.Fit(clengthAtms, 5, System.Drawing.StringAlignment.Far));
            sb.Append(StringExtensions.Fit(clengthAtPa, 4, System.Drawing.StringAlignment.Far));
            sb.Append(StringExtensions.Fit(clengthAtLwa, 4, System.Drawing.StringAlignment.Far));
            // An empty two-wide column separates the operating values from the eight band values.
            sb.Append(StringExtensions.Fit(string.Empty, 2, System.Drawing.StringAlignment.Far));
            sb.Append(StringExtensions.Fit(clengthL63, 3, System.Drawing.StringAlignment.Far));
            sb.Append(StringExtensions.Fit(clengthL125, 3, System.Drawing.StringAlignment.Far));
            sb.Append(StringExtensions.Fit(clengthL250, 3, System.Drawing.StringAlignment.Far));
            sb.Append(StringExtensions.Fit(clengthL500, 3, System.Drawing.StringAlignment.Far));
            sb.Append(StringExtensions.Fit(clengthL1000, 3, System.Drawing.StringAlignment.Far));
            sb.Append(StringExtensions.Fit(clengthL2000, 3, System.Drawing.StringAlignment.Far));
            sb.Append(StringExtensions.Fit(clengthL4000, 3, System.Drawing.StringAlignment.Far));
            sb.Append(StringExtensions.Fit(clengthL8000, 3, System.Drawing.StringAlignment.Far));

            result.Add(sb.ToString());

            return result;
        }

        /// <summary>
        /// A new list is built on every call, so a caller can change it without affecting later
        /// calls.
        /// </summary>
        protected override List<string> GetErpTechnicalHeader()
        {
            return new List<string>()
            {
                "Schalldämpfer:         technische Daten           Dämpfung(De)",
                "    Position       kg   m³/h  m/s  Pa  Lwa   63   250      2k    8kHz",
                "---------------------------------------------------------------------"
            };
        }
        #endregion //Overrides of ErpDataBase
    }
}
