/*
 * Works out whether a product handles supply air or extract air, giving AirType.undefined when
 * nothing decides it. GetAirDirection switches on the order code's product type. Slot diffusers
 * and grilles take the direction from the current strategy name. "Nozzles",
 * "DisplacementFlowDiffuser" and "IndustryDiffuser" are fixed to supply air. Every other type
 * falls through to a lookup by the order code's series. That lookup fixes the direction for some
 * series, defers to the strategy name for others, and for the rest reads order-code option values
 * through HasOptionCurrentValue.
 */
using System;
using CYSADEX.Application.Service.v1;
using CYSADEX.Business.Product.Objects;
using CYSADEX.Core.Model.IOC;
using CYSADEX.Core.Model.OC;
using CYSADEX.Core.Model.Enumeration;
using NLog;

namespace CYSADEX.NormeNex
{
    public class AirDirectionHelper
    {
        /// <summary>
        /// Requires product and its Ordercode to be non-null. ProductType labels are matched
        /// exactly and case-sensitively, so "nozzles" in lower case misses its case and goes to the
        /// series lookup in the default branch.
        /// </summary>
        public static AirType GetAirDirection(IProduct product)
        {
            switch (product.Ordercode.ProductType)
            {
                case "AirDiffuserSlot":
                case "Slotdiffuser":
                    return GetAirDirectionByStrategy(product);

                case "Grilles":
                case "AirDiffuserGrill":
                    return GetAirDirectionByStrategy(product);

                case "Nozzles":
                    return AirType.supplyAir;

                case "DisplacementFlowDiffuser":
                    return AirType.supplyAir;

                case "IndustryDiffuser":
                    return AirType.supplyAir;

                default:
                    return GetAirDirectionByOrdercode(product);
            }
        }
 
        /// <summary>
        /// Reads only CurrentStrategyName. Null, empty or whitespace-only names give undefined
        /// before ToLowerInvariant could run on null. The word test is a case-insensitive substring
        /// match and supply is tested first. So "ExtractAir" gives extractAir, while a name holding
        /// both words, such as "SupplyExtract", gives supplyAir.
        /// </summary>
        private static AirType GetAirDirectionByStrategy(IProduct product)
        {
            if (string.IsNullOrWhiteSpace(product.CurrentStrategyName))
                return AirType.undefined;
            if (product.CurrentStrategyName.ToLowerInvariant().Contains("supply"))
                return AirType.supplyAir;
            if (product.CurrentStrategyName.ToLowerInvariant().Contains("extract"))
                return AirType.extractAir;
            return AirType.undefined;
        }

        private static AirType GetAirDirectionByOrdercode(IProduct product)
        {
            // Series strings are matched exactly; any series not listed gives undefined rather
            // than an error.
            switch (product.Ordercode.Serie)
            {
                case "AIRNAMIC-2014":
                case "FD-2014":
                case "TDF-2014":
                case "TDV-2014":
                case "VDW-2014":
                case "XARTO-2014":
                    var airtypeOc = new OrderCodeOptionReference("01", "02");
                    // Z is tested before A at the same option reference. A missing or inaccessible
                    // part or option, or any other value, ends in undefined.
                    if (HasOptionCurrentValue(product.Ordercode, airtypeOc, "Z"))
                        return AirType.supplyAir;
                    if (HasOptionCurrentValue(product.Ordercode, airtypeOc, "A"))
                        return AirType.extractAir;
                    return AirType.undefined;

                case "SQUAIRLIGHT-2014":
                    var luftrichtungOc = new OrderCodeOptionReference("01", "01");
                    if (HasOptionCurrentValue(product.Ordercode, luftrichtungOc, "Z"))
                        return AirType.supplyAir;
                    if (HasOptionCurrentValue(product.Ordercode, luftrichtungOc, "A"))
                        return AirType.extractAir;
                    return AirType.undefined;

                case "TID-2014":
                    var tidAirtypeOc = new OrderCodeOptionReference("01", "02");
                    var tidLuftrichtungOc = new OrderCodeOptionReference("01", "01");
                    // Either reference may decide. Both are checked for Z before either is checked
                    // for A, so if one holds Z and the other holds A the result is supplyAir.
                    if (HasOptionCurrentValue(product.Ordercode, tidAirtypeOc, "Z")
                        || HasOptionCurrentValue(product.Ordercode, tidLuftrichtungOc, "Z"))
                        return AirType.supplyAir;
                    if (HasOptionCurrentValue(product.Ordercode, tidAirtypeOc, "A")
                        || HasOptionCurrentValue(product.Ordercode, tidLuftrichtungOc, "A"))
                        return AirType.extractAir;
                    return AirType.undefined;
                case "WD-2014":
                    var tDddhLuftrichtungOc = new OrderCodeOptionReference("01", "03");
                    // Values here are two characters and compared exactly, so a bare Z or A at
                    // this option does not match and gives undefined.
                    if (HasOptionCurrentValue(product.Ordercode, tDddhLuftrichtungOc, "ZL"))
                        return AirType.supplyAir;
                    if (HasOptionCurrentValue(product.Ordercode, tDddhLuftrichtungOc, "AL"))
                        return AirType.extractAir;
                    return AirType.undefined;
                case "VD-2014":
                case "RFD-2014":
                case "DCS-2014":
                case "VDL-2014":
                    return AirType.supplyAir;

                case "DD-2014":
                case "DLQ-2014":
                case "ADLR-2014":
                case "ADLQ-2014":
                case "DLQL-2014":
                case "DLQ-AK-2014":
                    return GetAirDirectionByStrategy(product);

                case "VDR-2014":
                    return AirType.supplyAir;

                case "Z-LVS-2014":
                    return AirType.supplyAir;

                case "LVS-2014":
                    return AirType.extractAir;

                default:
                    return AirType.undefined;
            }
        }

        /// <summary>
        /// The comparison is exact and case-sensitive. A missing part or option, or one in any
        /// state other than RelevantChangeable or ReadOnly, gives false rather than throwing.
        /// </summary>
        internal static bool HasOptionCurrentValue(IOrderCode ordercode, OrderCodeOptionReference reference, string signatureValue)
        {
            // The option is consulted only when its part exists and is accessible, so a part in
            // any other state hides every option under it.
            var part = ordercode.GetPart(reference.PartKey);
            // Because && binds tighter than ||, this reads: part is null, or its state is neither
            // RelevantChangeable nor ReadOnly.
            if (part == null || part.AccessState != AccessState.RelevantChangeable && part.AccessState != AccessState.ReadOnly)
                return false;

            var option = part.GetOption(reference.OptionKey);

            if (option == null || option.AccessState != AccessState.RelevantChangeable && option.AccessState != AccessState.ReadOnly)
                return false;

            return option.CurrentSignature.GetValue <string>() == signatureValue;
        }
    }
}
