/*
 * Produces ERP data for the TS and TX series. It uses the same header lines as ErpDataControlUnit,
 * and reports the same control unit category. Its technical data row, however, carries only the
 * position name: every other field starts empty and is just padded, keeping the column widths 16,
 * 5, 5, 6, 4, 9, 12 and 12.
 */
using CYSADEX.Business.Product.Objects;
using CYSADEX.Common;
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

namespace CYSADEX.Productgroup.GenericAdapter.Data.ERP
{
    internal class ErpDataSilencerTxTs : ErpDataBase
    {
        public ErpDataSilencerTxTs(IProduct product) : base(product)
        {
        }

        #region Overrides of ErpDataBase
        protected override bool IsExportableToErp()
        {
            return true;
        }

        protected override string GetErpKostenpositionsName()
        {
            // The "-2014" suffix is not removed first, so the cut at the first hyphen strips it:
            // "TX-2014" gives "KOTX". The result is returned without changing its case.
            string result = $"KO{_product.Ordercode.Serie}";
            if (result.Contains("-"))
            {
                result = result.Substring(0, result.IndexOf('-'));
            }

            return result;
        }

        protected override string GetErpCategory()
        {
            return eProductGroupType.CONTROL_UNIT.ToString();
        }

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
            StringBuilder tempSb = new StringBuilder();

            // The position name is trimmed and cut to 16 characters, as in ErpDataControlUnit.
            string posName = string.IsNullOrEmpty(positionName.Trim()) ? string.Empty : ($"{new string(positionName.Trim().Take(16).ToArray())}");

            string clengthdistanceatPa = string.Empty;

            string clengthstructure = string.Empty;
            string clengthdistance = string.Empty;
            string clengthatPa = string.Empty;

            string regler = string.Empty;
            string stellantr = string.Empty;

            // With every other field empty, the row is the name right-aligned in 16 characters
            // followed by 53 spaces, 69 characters in all.
            tempSb.Append(posName.PadLeft(16, ' '));
            tempSb.Append(clengthdistanceatPa.PadLeft(5, ' '));
            tempSb.Append(clengthstructure.PadLeft(5, ' '));
            tempSb.Append(clengthdistance.PadLeft(6, ' '));
            tempSb.Append(new string(' ', 4));
            tempSb.Append(regler.PadRight(9, ' '));
            tempSb.Append(stellantr.PadRight(12, ' '));
            tempSb.Append(clengthatPa.PadRight(12, ' '));

            List<string> result = new List<string>
            {
                tempSb.ToString()
            };

            return result;
        }
        #endregion //Overrides of ErpDataBase
    }
}
