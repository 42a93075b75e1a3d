/*
 * Builds the ERP data for the series that ErpDataFactory routes here. It supplies a cost position
 * name derived from the series, the VolumeflowControl category, a fixed three-line header, one
 * fixed-width technical line per position and an optional legend entry. The technical line and the
 * legend both start from GetControlComponentData, which resolves the fitted control component from
 * order-code options through two repositories. If that lookup fails, the component columns stay
 * blank and no legend is produced. The acoustic columns are filled only when the product holds
 * calculated, non-NaN values for them.
 */
namespace CYSADEX.Productgroup.GenericAdapter.Data.ERP
{
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using System.Text;

    using CommonServiceLocator;

    using CYSADEX.Business.Product.Objects;
    using CYSADEX.Common.Enums;
    using CYSADEX.Core;
    using CYSADEX.Core.Model.IOC;
    using CYSADEX.Core.Model.Positions;
    using CYSADEX.Data.DataAccess.Interfaces;
    using CYSADEX.Data.Models;

    using Tools.Interchange.OrderCode;

    /// <summary>
    /// Erp-Data for FC
    /// </summary>
    class ErpDataControlUnit : ErpDataBase
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="ErpDataControlUnit"/> class.
        /// </summary>
        /// <param name="product">The product.</param>
        public ErpDataControlUnit(IProduct product) : base(product)
        {
        }

        /// <summary>
        /// Determines whether this instance is exportable to erp.
        /// </summary>
        /// <returns></returns>
        protected override bool IsExportableToErp()
        {
            // Unlike the base class, which reports false, positions of these series can be sent to
            // ERP.
            return true;
        }

        /// <summary>
        /// Gets the erp kostenpositions name.
        /// </summary>
        /// <returns></returns>
        protected override string GetErpKostenpositionsName()
        {
            // "-2014" is removed first, so it never survives into the name, e.g. "TVR-Vari-2014"
            // becomes "KOTVR-Vari".
            string kostenposition = "KO" + _product.Ordercode.Serie.Replace("-2014", "");

            if (kostenposition.Contains("-"))
            {
                // A "-Silenzio" suffix is shortened to "-S", so "TA-Silenzio-2014" gives "KOTA-S".
                // Any other name is cut at its first hyphen, so "AK-Ex-2014" gives "KOAK" and
                // "KOTVR-Vari" gives "KOTVR".
                if (kostenposition.Contains("-Silenzio"))
                    kostenposition = kostenposition.Replace("-Silenzio", "-S");
                else
                    kostenposition = kostenposition.Substring(0, kostenposition.IndexOf('-'));
            }

            // For these two series ids, "-EX" is appended after the hyphen cut, so the suffix is
            // kept even though the cut removed the series' own text after the first hyphen.
            if (_product.Ordercode.SerieId == 1324 || _product.Ordercode.SerieId == 1283)
            {
                kostenposition += "-EX"; 
            }

            // The final name is upper-cased, e.g. "KOTA-S" stays "KOTA-S" and "KOAK-EX" stays
            // "KOAK-EX".
            return kostenposition.ToUpper();
        }

        /// <summary>
        /// Gets the erp category.
        /// </summary>
        /// <returns></returns>
        protected override string GetErpCategory()
        {
            return eProductGroupType.VolumeflowControl.ToString();
        }

        #region Technical Data

        /// <summary>
        /// Gets the erp technical header.
        /// </summary>
        /// <returns></returns>
        protected override List<string> GetErpTechnicalHeader()
        {
            // The data line from GetErpTechnicalData is padded to match these column captions: a
            // 16-character position field, then three acoustic fields and three component fields.
            return new List<string>()
            {
                "Regelgeräte       Akustik Lp dB(A)  Regelkomponenten",
                "        Position Str. Abstr. bei Pa Fa.      Regler      Stellantrieb ",
                "---------------------------------------------------------------------"
            };
        }

        /// <summary>
        /// Gets the erp technical data.
        /// </summary>
        /// <param name="positionName">Name of the position.</param>
        /// <returns></returns>
        protected override List<string> GetErpTechnicalData(string positionName)
        {
            var positions = new List<string>();
            
            var sb = new StringBuilder();

            // The trimmed name is cut to 16 characters, so it always fits the first column. A null
            // positionName throws at Trim.
            var copyPositionName = string.IsNullOrEmpty(positionName.Trim()) ? string.Empty : new string(positionName.Trim().Take(16).ToArray());

            var lwa = string.Empty;
            var atPa = string.Empty;
            var torque = string.Empty;
            var make = string.Empty;
            var type = string.Empty;
            var accessories = string.Empty;

            var lwaGuid = Guid.Parse("b0aaaac3-6526-47ed-b2c4-658d6e4c2aa8");
            var atPaGuid = Guid.Parse("4e9be57c-7f82-42b1-81a0-37d4176c1499");

            // All six conditions must hold, checked left to right. Both properties must exist,
            // both must be calculated values and neither may be NaN; otherwise lwa, atPa and
            // torque all stay empty.
            if (_product.TechnicalPropertiesByIdDict.TryGetValue(lwaGuid, out ITechnicalProperty lwaProp)
                && lwaProp.Mode == TechnicalPropertyMode.CalculatedValue
                && !double.IsNaN(lwaProp.Value)
                && _product.TechnicalPropertiesByIdDict.TryGetValue(atPaGuid, out ITechnicalProperty atPaProp)
                && atPaProp.Mode == TechnicalPropertyMode.CalculatedValue
                && !double.IsNaN(atPaProp.Value))
            {
                lwa = lwaProp.DisplayValue;
                atPa = atPaProp.DisplayValue;
                // The third property is read with the indexer, not TryGetValue, and only inside
                // this branch.
                torque = _product.TechnicalPropertiesByIdDict[Guid.Parse("79cd403b-3f03-4fcb-9c84-9045b45689bf")].DisplayValue;
            }

            var component = GetControlComponentData();
            var translator = ServiceLocator.Current.GetInstance<ITranslatingService>();
            // Component columns are filled only for a found component whose Anbauteil is not blank
            // and does not start with "XA0".
            if (component != null && !string.IsNullOrEmpty(component.Anbauteil.Trim()) && !component.Anbauteil.StartsWith("XA0"))
            {
                // Each translated text is trimmed and cut to 8, 11 and 12 characters. In the 9-
                // and 12-column fields below, this leaves at least one separating space after make
                // and type.
                make = new string(translator.Translate(component.Fabrikat).Trim().Take(8).ToArray());
                type = new string(translator.Translate(component.Kategorie).Trim().Take(11).ToArray());
                accessories = new string(translator.Translate(component.Typenbezeichnung).Trim().Take(12).ToArray());
            }

            // PadLeft and PadRight only pad and never truncate. The fixed widths
            // 16+5+5+6+4+9+12+12 give 69 characters, but a longer lwa, atPa or torque value widens
            // the line.
            sb.Append(copyPositionName.PadLeft(16, ' '));
            sb.Append(lwa.PadLeft(5, ' '));
            sb.Append(atPa.PadLeft(5, ' '));
            sb.Append(torque.PadLeft(6, ' '));
            sb.Append(new string(' ', 4));
            sb.Append(make.PadRight(9, ' '));
            sb.Append(type.PadRight(12, ' '));
            sb.Append(accessories.PadRight(12, ' '));


            positions.Add(sb.ToString());

            return positions;
        }

        /// <summary>
        /// Gets the erp technical legend.
        /// </summary>
        /// <returns></returns>
        protected override List<KeyValuePair<string, string>> GetErpTechnicalLegend()
        {
            List<KeyValuePair<string, string>> legend = new List<KeyValuePair<string, string>>();

            var component = GetControlComponentData();
            // A legend entry is considered only for a found component whose Kategorie is not
            // "Easy", and only when the series does not contain "LVC".
            if (component != null && component.Kategorie != "Easy" && !_product.Ordercode.Serie.Contains("LVC"))
            {
                string key = "VFC_Selecttext_" + component.Anbauteil;

                string text = ServiceLocator.Current.GetInstance<Core.ITranslatingService>().Translate(key);
                // An empty translation, or one equal to the key itself, counts as no text, and
                // then no entry is added.
                if (!string.IsNullOrEmpty(text) && text != key)
                {
                    // The leading "Anbauteil:<BR>" prefix is dropped and the remaining breaks
                    // become commas, e.g. "A1:<BR>x<BR>y" becomes "x, y".
                    text = text.Replace(component.Anbauteil + ":<BR>", string.Empty).Replace("<BR>", ", ");
                    legend.Add(new KeyValuePair<string, string>(component.Anbauteil, text));
                }
            }

            return legend;
        }

        /// <summary>
        /// Looks up the fitted controller in two steps. The basic-unit repository is queried with
        /// the series alias and the options "02"/"01" to "02"/"03", and its Torque_min is converted
        /// to int. That value, with options "04"/"01" and "12"/"01", then selects the controller
        /// record. Both callers repeat the whole lookup.
        /// </summary>
        private Volumeflowcontrollers_ControllerLegacy GetControlComponentData()
        {
            try
            {
                IOrderCode orderCode = _product.Ordercode;

                // Only the first option of each group is dereferenced without "?."; the optional
                // ones fall back to an empty string, and "12"/"01" falls back to "RS".
                string cmp02_1 = orderCode.GetOptionByReference("02", "01").CurrentSignature.Presentation;
                string cmp02_2 = orderCode.GetOptionByReference("02", "02")?.CurrentSignature.Presentation ?? string.Empty;
                string cmp02_3 = orderCode.GetOptionByReference("02", "03")?.CurrentSignature.Presentation ?? string.Empty;

                string cmp04_1 = orderCode.GetOptionByReference("04", "01").CurrentSignature.GetValue<string>();
                string cmp12_1 = orderCode.GetOptionByReference("12", "01")?.CurrentSignature.GetValue<string>() ?? "RS";
                var c = ServiceLocator.Current.GetInstance<IVolumeflowcontrollers_Basic_Unit_C_ValuesRepository>().GetCoefficients(orderCode.SerieAlias, cmp02_1, cmp02_2, cmp02_3);
                return ServiceLocator.Current.GetInstance<IVolumeflowcontrollers_ControllerRepository>().GetCoefficients(orderCode.SerieAlias, cmp04_1, cmp12_1, Convert.ToInt32(c.Torque_min), "");
            }
            catch (Exception) { }
            // Any exception raised while reading options or querying either repository is
            // swallowed, so callers only ever see null for a failed lookup.
            return null;
        }

        #endregion

    }
}
