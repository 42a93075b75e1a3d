/*
 * Produces ERP data for the standard control unit series that ErpDataFactory routes here. The cost
 * position name comes from the series string, with an "-EX" suffix for two series ids. The
 * technical data is one fixed-width row: the position name, three acoustic values and three
 * translated controller component fields, laid out under the three header lines.
 * GetControlComponentData reads order code options, fetches C values for the base unit, then looks
 * up a controller record by the minimum torque from those values. Any exception there yields null,
 * and the data row and the legend then leave the component fields out.
 */
using CYSADEX.Business.Product.Objects;
using CYSADEX.Common;
using CYSADEX.Common.Enums;
using CYSADEX.Core;
using CYSADEX.Core.Extensions;
using CYSADEX.Core.Model.IOC;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;
using CYSADEX.Productgroup.GenericAdapter.Data.ERP;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using Tools.Interchange.OrderCode;
using CommonServiceLocator;
using ITechnicalProperty = CYSADEX.Business.Product.Objects.ITechnicalProperty;

namespace CYSADEX.Productgroup.GenericAdapter.Data.ERP
{
    internal class ErpDataControlUnit : ErpDataBase
    {
        public ErpDataControlUnit(IProduct product) : base(product)
        {
        }

        #region Overrides of ErpDataBase
        protected override bool IsExportableToErp()
        {
            return true;
        }

        protected override string GetErpKostenpositionsName()
        {
            // Examples: "AK-Ex-2014" becomes "KOAK-Ex" and is cut at the first hyphen to "KOAK".
            // "TA-Silenzio-2014" becomes "KOTA-S" and is not cut.
            string result = $"KO{_product.Ordercode.Serie.Replace("-2014", "")}";
            if (result.Contains("-"))
            {
                if (result.Contains("-Silenzio"))
                {
                    result = result.Replace("-Silenzio", "-S");
                }
                else
                {
                    result = result.Substring(0, result.IndexOf('-'));
                }
            }

            // The suffix depends on SerieId alone, not on the series name.
            if (_product.Ordercode.SerieId == 1324 || _product.Ordercode.SerieId == 1283)
            {
                result += "-EX";
            }
            return result.ToUpper();
        }

        protected override string GetErpCategory()
        {
            return eProductGroupType.CONTROL_UNIT.ToString();
        }

        /// <summary>
        /// A new list is built on every call, so a caller can change it without affecting later
        /// calls.
        /// </summary>
        protected override List<string> GetErpTechnicalHeader()
        {
            return new List<string>()
            {
                "Regelgeräte       Akustik Lp dB(A)  Regelkomponenten",
                "        Position Str. Abstr. bei Pa Fa.      Regler      Stellantrieb ",
                "---------------------------------------------------------------------"
            };
        }

        protected override List<string> GetErpTechnicalData(string positionName)
        {
            List<string> result = new List<string>();
            StringBuilder tempSb = new StringBuilder();

            // The position name is trimmed and cut to 16 characters to fit its column.
            string posName = string.IsNullOrEmpty(positionName.Trim()) ? string.Empty : ($"{new string(positionName.Trim().Take(16).ToArray())}");

            string clength = string.Empty;
            string cdistance = string.Empty;
            string cpressure = string.Empty;

            string fabrikat = string.Empty;
            string kategorie = string.Empty;
            string typenbezeichnung = string.Empty;

            const string TECHPROPID_LENGTH = "b0aaaac3-6526-47ed-b2c4-658d6e4c2aa8";
            const string TECHPROPID_DISTANCE = "4e9be57c-7f82-42b1-81a0-37d4176c1499";

            ITechnicalProperty clengthProp, cdistanceProp;
            // All three acoustic columns stay blank unless both the length and the distance
            // properties exist, are in value mode and are not NaN. Only in that case is the
            // pressure property read as well.
            if(_product.TechnicalPropertiesByIdDict.TryGetValue(Guid.Parse(TECHPROPID_LENGTH), out clengthProp)
                && clengthProp.Mode == TechnicalPropertyMode.Value 
                && !double.IsNaN(clengthProp.Value) 
                && _product.TechnicalPropertiesByIdDict.TryGetValue(Guid.Parse(TECHPROPID_DISTANCE), out cdistanceProp)
                && cdistanceProp.Mode == TechnicalPropertyMode.Value
                && !double.IsNaN(cdistanceProp.Value))
            {
                clength = clengthProp.DisplayValue;
                cdistance = cdistanceProp.DisplayValue;
                cpressure = (_product.TechnicalPropertiesByIdDict[Guid.Parse("79cd403b-3f03-4fcb-9c84-9045b45689bf")]).DisplayValue;
            }

            var ccompdata = GetControlComponentData();
            var translatingService = ServiceLocator.Current.GetInstance<ITranslatingService>();
            // Component fields are filled only when component data was found and its Anbauteil is
            // non-blank and does not start with "XA0". The translated texts are cut to 8, 11 and
            // 12 characters so each fits its column of 9, 12 and 12.
            if (ccompdata != null && !string.IsNullOrEmpty(ccompdata.Anbauteil.Trim()) && !ccompdata.Anbauteil.StartsWith("XA0"))
            {
                fabrikat = $"{new string(translatingService.Translate(ccompdata.Fabrikat).Trim().Take(8).ToArray())}";
                kategorie = $"{new string(translatingService.Translate(ccompdata.Kategorie).Trim().Take(11).ToArray())}";
                typenbezeichnung = $"{new string(translatingService.Translate(ccompdata.Typenbezeichnung).Trim().Take(12).ToArray())}";
            }

            // Column widths are 16 for the name; 5, 5 and 6 for the right-aligned acoustic values;
            // a 4-space gap; then 9, 12 and 12 for the left-aligned component fields. That makes
            // 69 characters when no value is longer than its width, since padding never shortens
            // text.
            tempSb.Append(posName.PadLeft(16, ' '));
            tempSb.Append(clength.PadLeft(5, ' '));
            tempSb.Append(cdistance.PadLeft(5, ' '));
            tempSb.Append(cpressure.PadLeft(6, ' '));
            tempSb.Append(new string(' ', 4));
            tempSb.Append(fabrikat.PadRight(9, ' '));
            tempSb.Append(kategorie.PadRight(12, ' '));
            tempSb.Append(typenbezeichnung.PadRight(12, ' '));

            result.Add(tempSb.ToString());

            return result;
        }

        protected override List<KeyValuePair<string, string>> GetErpTechnicalLegend()
        {
            List<KeyValuePair<string, string>> result = new List<KeyValuePair<string, string>>();
            Volumeflowcontrollers_ControllerLegacy ccompdata = GetControlComponentData();

            // A legend entry is produced only when component data exists, its Kategorie is not
            // "Easy" and the series name does not contain "LVC".
            if (ccompdata != null
                && ccompdata.Kategorie != "Easy"
                && !_product.Ordercode.Serie.Contains("LVC"))
            {
                var translatekey = $"VFC_Selecttext_{ccompdata.Anbauteil}";
                var translationText = ServiceLocator.Current.GetInstance<ITranslatingService>().Translate(translatekey);
                // A translation equal to its key counts as not found. The leading "Anbauteil:<BR>"
                // is removed and the remaining <BR> markers become ", ", so "X1:<BR>a<BR>b" gives
                // the pair ("X1", "a, b").
                if (!string.IsNullOrEmpty(translationText) && translationText != translatekey)
                {
                    translationText = translationText.Replace($"{ccompdata.Anbauteil}:<BR>", string.Empty).Replace("<BR>", ", ");
                    result.Add(new KeyValuePair<string, string>(ccompdata.Anbauteil, translationText));
                }
            }
            return result;
        }
        #endregion //Overrides of ErpDataBase

        #region others private methods
        /// <summary>
        /// Options "02"/"01" and "04"/"01" are read without a null check, while the others fall
        /// back to an empty string or "RS". A missing required option, a repository failure or a
        /// failed torque conversion all end in the catch and yield null.
        /// </summary>
        private Volumeflowcontrollers_ControllerLegacy GetControlComponentData()
        {
            try
            {
                IOrderCode oc = _product.Ordercode;
                var baseUnit = oc.GetOptionByReference("02", "01").CurrentSignature.Presentation;
                var dimension = oc.GetOptionByReference("02", "02")?.CurrentSignature.Presentation ?? string.Empty;
                var volumeflowControl = oc.GetOptionByReference("02", "03")?.CurrentSignature.Presentation ?? string.Empty;
                var actuator = oc.GetOptionByReference("04", "01").CurrentSignature.GetValue<string>();
                var normalPosition = oc.GetOptionByReference("12", "01")?.CurrentSignature.GetValue<string>() ?? "RS";

                //C values
                var basicValues = ServiceLocator.Current.GetInstance<IVolumeflowcontrollers_Basic_Unit_C_ValuesRepository>().GetCoefficients(oc.SerieAlias, baseUnit, dimension, volumeflowControl);

                // The minimum torque from the C values is converted with Convert.ToInt32. Together
                // with the series alias, actuator and normal position, it selects the controller
                // record.
                return ServiceLocator.Current.GetInstance<IVolumeflowcontrollers_ControllerRepository>().GetCoefficients(oc.SerieAlias, actuator, normalPosition, Convert.ToInt32(basicValues.Torque_min), "");

            }
            catch (Exception)
            {
            }

            return null;
        }
        #endregion //other private methods
    }
}
