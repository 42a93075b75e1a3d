/*
 * Maps a fire-damper order code to serie keys based on how the code begins, and picks a target
 * serie from the country in the current settings. The converter asks each registered helper in
 * turn. The first helper whose TryGetSerieNameBySerie succeeds is kept. That same helper later
 * answers TryGetOrigSerieBySerie for the same order code, so both methods recognise the same five
 * prefixes.
 */
using System;
using System.Linq;
using CommonServiceLocator;
using NLog;
using System.Runtime.CompilerServices;

using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;
using CYSADEX.Core.Model.OC;
using CYSADEX.Business.Product.Objects;
using CYSADEX.Core.Forms;
using CYSADEX.Core.Service;
using CYSADEX.Core.Services;
using CYSADEX.Core.ProductData;
using CYSADEX.Core.Settings;
using CYSADEX.Core.Settings.Data;
using CYSADEX.Productgroup.FireDampersEU.Data;
using CYSADEX.Core.Model.IOC;
using CYSADEX.Core.Services.UI;
using DevExpress.XtraEditors;
using System.Windows.Forms;
using System.Resources;
using CYSADEX.Productgroup.GenericAdapter.Data;

using CYSADEX.Data.DataAccess;

using Tools.Interchange;

using CYSADEX.Core.Model.Positions;

using CYSADEX.Core.Converter;
using CYSADEX.Core.ProductData.Services;
using CYSADEX.Data.Product;

namespace CYSADEX.Productgroup.GenericAdapter.Converter
{
    class FireDampersConverterHelper: IConverterHelper
    {
        public bool TryGetSerieNameBySerie(string orderCode, out string targetSerie)
        {
            targetSerie = string.Empty;

            // Only these five prefixes are recognised. Any other order code leaves the empty
            // string and makes the method return false.
            if (orderCode.StartsWith("FKRS-EU"))
            {
                targetSerie = "<2.3.6FKRS-EU";
            }
            else if (orderCode.StartsWith("FKR-EU"))
            {
                targetSerie = "<2.3.6FKR-EU";
            }
            else if (orderCode.StartsWith("FKS-EU"))
            {
                targetSerie = "<2.3.6FKS-EU";
            }
            else if (orderCode.StartsWith("FK-EU"))
            {
                targetSerie = "<2.3.6FK-EU";
            }
            else if (orderCode.StartsWith("EK-EU"))
            {
                targetSerie = "<2.3.6EK-EU";
            }

            // True exactly when a prefix matched, because every branch above assigns a non-empty
            // key.
            return !String.IsNullOrEmpty(targetSerie);
        }

        /// <summary>
        /// Gives the serie key under which the legacy XML is reloaded. Four prefixes get the same
        /// key as in TryGetSerieNameBySerie, while FKS-EU gets a different key here.
        /// </summary>
        public bool TryGetOrigSerieBySerie(string sourceOrdercode, out string origSerie)
        {
            origSerie = String.Empty;

            if (sourceOrdercode.StartsWith("FKRS-EU"))
            {
                origSerie = "<2.3.6FKRS-EU";
            }
            else if (sourceOrdercode.StartsWith("FKR-EU"))
            {
                origSerie = "<2.3.6FKR-EU";
            }
            else if (sourceOrdercode.StartsWith("FKS-EU"))
            {
                origSerie = "<2.4.9FKS-EU";
            }
            else if (sourceOrdercode.StartsWith("FK-EU"))
            {
                origSerie = "<2.3.6FK-EU";
            }
            else if (sourceOrdercode.StartsWith("EK-EU"))
            {
                origSerie = "<2.3.6EK-EU";
            }

            return !String.IsNullOrEmpty(origSerie);
        }

        public string GetSerieName(IOrderCode orderCode) => orderCode.SerieAlias;

        /// <summary>
        /// Returns origSerie unchanged unless it starts with FKS or FK-EU, which are mapped by
        /// country, or EK-EU, which always becomes EK2-EU. A serie such as FKR-EU comes back as
        /// given.
        /// </summary>
        public string GetSerieDueToMarketArea(string origSerie)
        {
            // The country is read from the unit settings on every call, so the answer follows
            // whatever settings are current at that moment.
            string countryIso2LetterCode = ServiceLocator.Current.GetInstance<ISettingsService>().GetSettings<SettingsUnitsData>().CountryObject.Iso2LetterCode;
            string targetSerie = (string)origSerie.Clone();

            // StartsWith("FKS") also covers FKS-EU. For example, FK-EU with country AT gives
            // FK2-EU, and FK-EU with FR gives FKA2-EU.
            if (origSerie.StartsWith("FKS") || origSerie.StartsWith("FK-EU"))
            {
                if (new string[] { "DE", "AT", "CH", "NL", "GB" }.Contains(countryIso2LetterCode))
                {
                    targetSerie = "FK2-EU";
                }
                else
                {
                    targetSerie = "FKA2-EU";
                }
            }
            else if (origSerie.StartsWith("EK-EU"))
            {
                targetSerie = "EK2-EU";
            }                
                
            return targetSerie;
        }
    }
}
