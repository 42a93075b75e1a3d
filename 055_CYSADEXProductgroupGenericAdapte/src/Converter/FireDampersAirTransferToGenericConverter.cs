/*
 * Fire damper converter for air transfer order codes. It replaces the registered helpers with the
 * air transfer helper and strips the serie alias and class pre-character from source codes. It
 * copies quantity, volume flow and calculation mode from the legacy XML onto generic product data.
 */
using System.Collections.Generic;
using System.Linq;
using System.Xml.Linq;
using System;

using CYSADEX.Core.Service;
using CYSADEX.Core.Services;
using CYSADEX.Core.Model.IOC;
using CYSADEX.Core.ProductData.Services;
using CYSADEX.Business.Product.Objects;


using CYSADEX.Productgroup.GenericAdapter.Data;

using Tools.Interchange;

namespace CYSADEX.Productgroup.GenericAdapter.Converter
{
    public class FireDampersAirTransferToGenericConverter : FireDampersToGenericConverter
    {
        public FireDampersAirTransferToGenericConverter() : base()
        {
            // Clears any helpers already registered, so only the air transfer helper remains in
            // ConverterHelpers.
            ConverterHelpers.Clear();
            ConverterHelpers.Add(new FireDampersAirTransferConverterHelper());
        }

        /// <summary>
        /// Strips the serie alias followed by the pre-character of part 01, option 01 from the
        /// code. Only the leading occurrence is removed. The code is returned
        /// unchanged when no helper's alias matches.
        /// </summary>
        protected override string RemoveSerieNameFromOC(string sourceOrdercode, IOrderCode origOC)
        {
            string characterClass = origOC.GetPart("01").GetOption("01").PreCharacter;
            string serieName = string.Empty;

            foreach (IConverterHelper cH in ConverterHelpers)
            {
                serieName = cH.GetSerieName(origOC);
                if (sourceOrdercode.StartsWith(serieName + characterClass))
                {
                    // E.g. with alias "AB" and pre-character "-", the code "AB-123" becomes "123".
                    sourceOrdercode = sourceOrdercode.Substring((serieName + characterClass).Length);
                    break;
                }
            }

            return sourceOrdercode;
        }

        /// <summary>
        /// All steps share one try block. An exception, such as a missing property or a null
        /// calculation mode, ends the method silently and leaves later fields unchanged. The
        /// quantity is truncated by the int cast, e.g. 3.7 gives 3.
        /// </summary>
        public void RetrieveDataObject(IList<CYSADEX.Business.Product.Objects.ITechnicalProperty> targetProperties, XDocument sourceXmlDocument, ref GenericProductData target)
        {
            try
            {
                //
                //  Unit of measurement
                //
                this.dd = new clsUnits(this.GetCurrentMetric());

                //
                //  Quantity
                //
                target.Quantity = (int)this.GetDoubleValue(sourceXmlDocument, "_Quantity");

                //
                //  Volume
                //
                double airVolumeflow = this.GetDoubleValue(sourceXmlDocument, "_Volumeflow", "_Value");

                // Single throws when no property, or more than one, has this id, which skips the
                // calculation mode step.
                this.SetTarget(airVolumeflow, clsUnits.eUnit.airflow, targetProperties.Single(tp => (tp as IBusinessObjectBase).Id.ToString() == "ba195867-7ccc-4932-0002-000000000001")); // v

                //
                //  Calcmode
                //
                string calcMode = this.GetStringValue(sourceXmlDocument, "_CalculationMode");

                // Modes other than the two listed leave StrategyId as it was.
                if (calcMode.Equals("BY_VOLUMEFLOW"))
                {
                    target.Business.StrategyId = Guid.Parse("3206f9b2-0c3a-45a4-98d7-2561052e6d13");    // Calculate_velocity_F_V_AxB
                }
                else if (calcMode.Equals("BY_UPSTREAM_VELOCITY"))
                {
                    target.Business.StrategyId = Guid.Parse("1135eafc-8068-4414-a799-06f959c0a086");    // Calculate_volumeflow_F_v_AxB
                }
            }
            catch (Exception)
            {
            }
        }
    }
}
