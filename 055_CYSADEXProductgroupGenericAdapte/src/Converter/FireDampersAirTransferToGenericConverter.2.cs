/*
 * Converts legacy air transfer fire damper positions by reusing the fire damper converter with
 * only the air transfer series helper. RemoveSerieNameFromOC strips the series alias and its
 * separator from the source order code. RetrieveDataObject copies quantity and volume flow and
 * picks the calculation strategy from the legacy calculation mode.
 */
using CYSADEX.Core.Caching;
using CYSADEX.Core.Model.IOC;
using CYSADEX.Core.Model.OC;
using CYSADEX.Core.Services;
using CYSADEX.Core.Utas;
using CYSADEX.Productgroup.FireDampersEU;
using CYSADEX.Productgroup.FireDampersEU.Data;
using CYSADEX.Productgroup.GenericAdapter.Data;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Linq;
using CYSADEX.Core.ProductData.Services;
using CYSADEX.Core.Model.Positions;
using CYSADEX.Core;
using CYSADEX.Core.Model.Projects;
using CYSADEX.Business.Product.Objects;
using CYSADEX.Data.Product.Models;
using CYSADEX.Core.Service;
using Tools.Interchange;

namespace CYSADEX.Productgroup.GenericAdapter.Converter
{
    public class FireDampersAirTransferToGenericConverter : FireDampersToGenericConverter
    {
        public FireDampersAirTransferToGenericConverter() {
            // Clearing first leaves FireDampersAirTransferConverterHelper as the only helper, so
            // the loop in RemoveSerieNameFromOC checks just its alias.
            this.ConverterHelpers.Clear();
            this.ConverterHelpers.Add(new FireDampersAirTransferConverterHelper());
        }
        protected override string RemoveSerieNameFromOC(string sourceOrdercode, IOrderCode origOC) {
            string preChar = origOC.GetPart("01").GetOption("01").PreCharacter;
            string series = string.Empty;
            foreach (var item in this.ConverterHelpers) {
                series = item.GetSerieName(origOC);
                if (sourceOrdercode.StartsWith(series + preChar)) {
                    // Replace removes every occurrence of alias plus pre-character, not only the
                    // leading one; for alias AB and pre-character -, AB-123 becomes 123. A code
                    // without that prefix is returned unchanged.
                    sourceOrdercode = sourceOrdercode.Replace(series + preChar, string.Empty);
                    break;
                }
            }
            return sourceOrdercode;
        }
        /// <summary>
        /// Any exception, including Single finding no property or several properties with the
        /// volume flow id, ends the method quietly and leaves later values unset. Quantity is
        /// truncated by the cast, and a calculation mode other than the two listed leaves
        /// StrategyId as it was.
        /// </summary>
        public void RetrieveDataObject(IList<ITechnicalProperty> targetProperties, XDocument sourceXmlDocument, ref GenericProductData target) {
            try {
                _clsUnits = new clsUnits(GetCurrentMetric());
                target.Quantity = (int)GetDoubleValue(sourceXmlDocument, "_Quantity");
                double v = GetDoubleValue(sourceXmlDocument, new string[] { "_Volumeflow", "_Value" });
                SetTarget(v, clsUnits.eUnit.dM3H, targetProperties.Single(tp => tp.Id.ToString() == "ba195867-7ccc-4932-0002-000000000001"));
                string calcMode = GetStringValue(sourceXmlDocument, "_CalculationMode");
                if (calcMode.Equals("BY_VOLUMEFLOW")) {
                    target.Business.StrategyId = Guid.Parse("3206f9b2-0c3a-45a4-98d7-2561052e6d13");
                } else if (calcMode.Equals("BY_UPSTREAM_VELOCITY")) {
                    target.Business.StrategyId = Guid.Parse("1135eafc-8068-4414-a799-06f959c0a086");
                }


            } catch (Exception) {
            }

        }
    }
}
