/*
 * Builds ERP data for the TS and TX series. It marks positions exportable, derives the cost
 * position name from the series and reuses the VolumeflowControl category and the same three-line
 * header as the single-unit classes. The technical line contains only the position name; every
 * other column is left blank.
 */
namespace CYSADEX.Productgroup.GenericAdapter.Data.ERP
{
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using System.Text;

    using CYSADEX.Business.Product.Objects;
    using CYSADEX.Common.Enums;

    using Tools.Interchange.OrderCode;

    class ErpDataSilencerTxTs : ErpDataBase
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="ErpDataSilencerTxTs"/> class.
        /// </summary>
        /// <param name="product">The product.</param>
        public ErpDataSilencerTxTs(IProduct product) : base(product)
        {
        }

        protected override bool IsExportableToErp()
        {
            return true;
        }
        protected override string GetErpKostenpositionsName()
        {
            // The series keeps its "-2014", and the cut at the first hyphen removes it, so
            // "TS-2014" gives "KOTS". The result is not upper-cased.
            string kostenposition = "KO" + _product.Ordercode.Serie;

            if (kostenposition.Contains("-"))
            {
                kostenposition = kostenposition.Substring(0, kostenposition.IndexOf('-'));
            }

            return kostenposition;
        }
        protected override string GetErpCategory()
        {
            return eProductGroupType.VolumeflowControl.ToString();
        }

        #region Technical Data

        protected override List<string> GetErpTechnicalHeader()
        {
            return new List<string>()
            {
                "Regelgeräte       Akustik Lp dB(A)  Regelkomponenten",
                "        Position Str. Abstr. bei Pa Fa.      Regler      Stellantrieb ",
                "---------------------------------------------------------------------",
            };
        }

        protected override List<string> GetErpTechnicalData(string positionName)
        {
            var sb = new StringBuilder();

            // The trimmed name is cut to 16 characters, so it fits the first column. A null
            // positionName throws at Trim.
            var copyPositionName = string.IsNullOrEmpty(positionName.Trim()) ? string.Empty : new string(positionName.Trim().Take(16).ToArray());
            var lwa = string.Empty;
            var atPa = string.Empty;
            var torque = string.Empty;
            var make = string.Empty;
            var type = string.Empty;
            var accessories = string.Empty;


            // All other fields are empty, so the line is the name right-aligned in 16 characters
            // followed by 53 spaces: 69 characters in all, matching the single-unit layout.
            sb.Append(copyPositionName.PadLeft(16, ' '));
            sb.Append(lwa.PadLeft(5, ' '));
            sb.Append(atPa.PadLeft(5, ' '));
            sb.Append(torque.PadLeft(6, ' '));
            sb.Append(new string(' ', 4));
            sb.Append(make.PadRight(9, ' '));
            sb.Append(type.PadRight(12, ' '));
            sb.Append(accessories.PadRight(12, ' '));

            return new List<string>() { sb.ToString() };
        }
        #endregion
    }
}
