/*
 * Builds ERP data for silencer series. The cost position name comes from the first two or three
 * letters of the series. The category is fixed to AcousticsSilencer. The technical data is a
 * single line of fixed-width columns filled from technical properties looked up by id, under a
 * fixed header. Flow-related columns are blanked when the pressure drop is unusable or the series
 * starts with "C", but mass and the attenuation values are always read.
 */
namespace CYSADEX.Productgroup.GenericAdapter.Data.ERP
{
    using System.Collections.Generic;
    using System.Drawing;

    using CYSADEX.Business.Product.Objects;
    using CYSADEX.Core.Extensions;

    using Tools.Interchange.OrderCode;

    class ErpDataSilencer : ErpDataBase
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="ErpDataSilencer"/> class.
        /// </summary>
        /// <param name="product">The product.</param>
        public ErpDataSilencer(IProduct product) : base(product)
        {
        }

        /// <inheritdoc />
        protected override bool IsExportableToErp()
        {
            // Unlike the base class, which reports false, silencer positions are always
            // exportable.
            return true;
        }

        /// <summary>
        /// Gets the Name for the konstenposition
        /// </summary>
        protected override string GetErpKostenpositionsName()
        {
            string kostenposition;
            // Once "-2014" is removed, the leading letters of what remains select the name.
            string series = _product.Ordercode.Serie.Replace("-2014", "");

            // The first three characters are used when the series is longer than two characters,
            // otherwise the first two. E.g. "MSA" gives "MSA" and "CA" gives "CA". "CA-2014_CZ"
            // becomes "CA_CZ", whose prefix "CA_" matches no case. A series shorter than two
            // characters throws here.
            switch (series.Substring(0, series.Length > 2 ? 3 : 2))
            {
                case "MSA":
                    // "MSA" gives "KOMSA200"; the XSA, MKA and XKA cases below follow the same
                    // pattern.
                    kostenposition = "KO" + series.Substring(0, 3) + "200";
                    break;
                case "XSA":
                    kostenposition = "KO" + series.Substring(0, 3) + "200";
                    break;
                case "MKA":
                    kostenposition = "KO" + series.Substring(0, 3) + "200";
                    break;
                case "XKA":
                    kostenposition = "KO" + series.Substring(0, 3) + "200";
                    break;
                case "SM":
                    kostenposition = "KO" + series.Substring(1, 2) + "A200";
                    break;
                case "SX":
                    kostenposition = "KO" + series.Substring(1, 2) + "A200";
                    break;
                case "RSA":
                    // The second letter is kept after "KOM", so "RKA" gives "KOMKA200".
                    kostenposition = "KOM" + series.Substring(1, 1) + "A200";
                    break;
                case "RKA":
                    kostenposition = "KOM" + series.Substring(1, 1) + "A200";
                    break;
                case "SR":
                    kostenposition = "KOM" + series.Substring(2, 1) + "A200";
                    break;
                case "CA":
                    // "CA", "CB" and "SC" share one name, and "CS" and "CF" share another.
                    kostenposition = "KOCA";
                    break;
                case "CB":
                    kostenposition = "KOCA";
                    break;
                case "SC":
                    kostenposition = "KOCA";
                    break;
                case "CS":
                    kostenposition = "KOCF";
                    break;
                case "CF":
                    kostenposition = "KOCF";
                    break;
                default:
                    // Any unmatched prefix, e.g. "CAH", "MS" or "CA_", gives "KONETTO". Unlike the
                    // other series' names, the result is not upper-cased.
                    kostenposition = "KONETTO";
                    break;
            }
            return kostenposition;
        }

        /// <summary>
        /// Gets the Category for the Kostenposition
        /// </summary>
        protected override string GetErpCategory()
        {
            return eProductGroupType.AcousticsSilencer.ToString();
        }

        /// <summary>
        /// Gets the erp txecl data.
        /// </summary>
        /// <param name="positionName">Name of the position.</param>
        protected override List<string> GetErpTechnicalData(string positionName)
        {
            var result = new List<string>();

            // Pressure drop is read before the branch because its value decides whether the four
            // flow-related columns are filled.
            ITechnicalProperty PressureDrop = _product.TechnicalPropertiesByIdDict[System.Guid.Parse("ba195867-7ccc-4932-0002-000000000001")];
            string _PressureDrop;
            string _Aerodynamic_noise_level;
            string _velocityValue;
            string _outletFlow;
            // This column is always filled with the fixed text "n.a.".
            string _Lap = "n.a.";

            // Any of three conditions blanks all four flow values: the pressure drop is NaN, it is
            // zero or negative, or the series starts with "C" in any case. For a "CA-2014" product
            // the columns are therefore always empty.
            if (double.IsNaN(PressureDrop.Value) || PressureDrop.Value <= 0 || _product.Ordercode.Serie.StartsWith("C", System.StringComparison.InvariantCultureIgnoreCase))
            {
                _PressureDrop = string.Empty;
                _Aerodynamic_noise_level = string.Empty;
                _velocityValue = string.Empty;
                _outletFlow = string.Empty;
            }
            else
            {
                _PressureDrop = PressureDrop.DisplayValue;
                _Aerodynamic_noise_level = _product.TechnicalPropertiesByIdDict[System.Guid.Parse("88a8561e-03ec-4ddb-a777-dc6243f08ae0")].DisplayValue;
                _velocityValue = _product.TechnicalPropertiesByIdDict[System.Guid.Parse("79cd403b-3f03-4fcb-9c84-9045b45689bf")].DisplayValue;
                _outletFlow = _product.TechnicalPropertiesByIdDict[System.Guid.Parse("0c05e2a1-2e57-488d-a31a-1f5cbc379617")].DisplayValue;
            }
            // These eight values are read by indexer for every series, outside the branch, so each
            // product sent here must hold all these ids.
            string _MassAll = _product.TechnicalPropertiesByIdDict[System.Guid.Parse("5547a260-4897-4d9e-a7ba-b0423cc83794")].DisplayValue;
            string _Att63 = _product.TechnicalPropertiesByIdDict[System.Guid.Parse("c38a8ff2-f70c-4ac3-8673-3ac0989c34cd")].DisplayValue;
            string _Att250 = _product.TechnicalPropertiesByIdDict[System.Guid.Parse("918f903e-42f5-4ce1-9d29-40fb318c1f8f")].DisplayValue;
            string _Att2k = _product.TechnicalPropertiesByIdDict[System.Guid.Parse("d72ea69d-2fb8-46f9-a272-9a9a71ac270d")].DisplayValue;
            string _Att8k = _product.TechnicalPropertiesByIdDict[System.Guid.Parse("e87cba51-cfcd-444a-b96e-e2561a1fbb92")].DisplayValue;
            string _Att125 = _product.TechnicalPropertiesByIdDict[System.Guid.Parse("0dc4a88d-93d6-46fa-8427-2c431815da7f")].DisplayValue;
            string _Att500 = _product.TechnicalPropertiesByIdDict[System.Guid.Parse("fc33656e-45f1-4487-aed6-cb334a04c4c8")].DisplayValue;
            string _Att1k = _product.TechnicalPropertiesByIdDict[System.Guid.Parse("10f0065a-f29a-4961-95e5-f09a4f7becf6")].DisplayValue;

            // The position name takes 16 characters; every later field is fitted with
            // StringAlignment.Far. The widths 16+5+7+5+4+4+2 plus eight fields of 3 add up to 67
            // characters.
            string excelLine = positionName.Fit(16);
            excelLine += _Lap.Fit(5, StringAlignment.Far);
            excelLine += _PressureDrop.Fit(7, StringAlignment.Far);
            excelLine += _Aerodynamic_noise_level.Fit(5, StringAlignment.Far);
            excelLine += _velocityValue.Fit(4, StringAlignment.Far);
            excelLine += _outletFlow.Fit(4, StringAlignment.Far);

            // A two-character empty field separates the flow values from mass and the attenuation
            // values.
            excelLine += string.Empty.Fit(2, StringAlignment.Far);

            excelLine += _MassAll.Fit(3, StringAlignment.Far);
            excelLine += _Att63.Fit(3, StringAlignment.Far);
            excelLine += _Att250.Fit(3, StringAlignment.Far);
            excelLine += _Att2k.Fit(3, StringAlignment.Far);
            excelLine += _Att8k.Fit(3, StringAlignment.Far);
            excelLine += _Att125.Fit(3, StringAlignment.Far);
            excelLine += _Att500.Fit(3, StringAlignment.Far);
            excelLine += _Att1k.Fit(3, StringAlignment.Far);
            result.Add(excelLine);

            return result;
        }

        /// <inheritdoc />
        protected override List<string> GetErpTechnicalHeader()
        {
            // The "-46" alignment pads the first caption to at least 46 characters. The literal is
            // already longer, so it is emitted unchanged.
            return new List<string>()
            {
                $"{"Schalldämpfer:         technische Daten           Dämpfung(De)",-46}",
                "    Position       kg   m³/h  m/s  Pa  Lwa   63   250      2k    8kHz",
                "---------------------------------------------------------------------"
            };
        }

    }
}
