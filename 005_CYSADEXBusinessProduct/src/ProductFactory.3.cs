/*
 * Looks up three-part filter sizes from size strings, and copies state from a parent product to a
 * child product. Option synchronization finds the parent option by reference and either copies its
 * presentation value into the child option or selects the same signature key there. Input and
 * internal synchronization both switch the child's calculation off first. They then write
 * order-code options and technical property values into the child and switch calculation back on.
 */
using NLog;
using System;
using System.Linq;
using CYSADEX.Core.Model.IOC;
using CYSADEX.Core.Model.OC;
using CYSADEX.Business.Product.Objects;

namespace CYSADEX.Business.Product
{
    public static partial class ProductFactory
    {
        static readonly ILogger Log = LogManager.GetLogger(typeof(ProductFactory).FullName);
        static readonly string LogTypeName = nameof(ProductFactory);

        /// <summary>
        /// Returns a tuple of three strings for an exact match of the size string, or null for any
        /// other size. For example, "710x794x862" yields ("762", "610", "60").
        /// </summary>
        static Tuple<string, string, string> GetKSFSPreFilterSize(string serie, string size)
        {
            switch (size)
            {
                case "710x652x405":
                    return Tuple.Create("305", "610", "60");
                case "710x652x710":
                    return Tuple.Create("610", "610", "60");
                case "710x794x405":
                    return Tuple.Create("305", "610", "60");
                case "710x794x710":
                    return Tuple.Create("610", "610", "60");
                case "710x794x862":
                    return Tuple.Create("762", "610", "60");

                default:
                    return null;
            }
        }

        /// <summary>
        /// Works like the pre-filter lookup but covers more sizes, and its third value is "150" or
        /// "292" rather than "60". For example, "710x520x862" yields ("762", "610", "292"), and an
        /// unlisted size yields null.
        /// </summary>
        static Tuple<string, string, string> GetKSFSMainFilterSize(string serie, string size)
        {
            switch (size)
            {
                case "405x378x405":
                    return Tuple.Create("305", "305", "150");
                case "405x378x710":
                // Two different size strings share one result here, so both "405x378x710" and
                // "710x378x405" give ("305", "610", "150").
                case "710x378x405":
                    return Tuple.Create("305", "610", "150");
                case "710x378x710":
                    return Tuple.Create("610", "610", "150");
                case "710x378x862":
                    return Tuple.Create("762", "610", "150");

                case "405x520x405":
                    return Tuple.Create("305", "305", "292");
                case "405x520x710":
                case "710x520x405":
                    return Tuple.Create("305", "610", "292");
                case "710x520x710":
                    return Tuple.Create("610", "610", "292");
                case "710x520x862":
                    return Tuple.Create("762", "610", "292");

                case "710x411x405":
                    return Tuple.Create("305", "610", "150");
                case "710x411x710":
                    return Tuple.Create("610", "610", "150");

                case "710x553x405":
                    return Tuple.Create("305", "610", "292");
                case "710x553x710":
                    return Tuple.Create("610", "610", "292");
                case "710x553x862":
                    return Tuple.Create("762", "610", "292");

                case "710x652x405":
                    return Tuple.Create("305", "610", "150");
                case "710x652x710":
                    return Tuple.Create("610", "610", "150");

                case "710x794x405":
                    return Tuple.Create("305", "610", "292");
                case "710x794x710":
                    return Tuple.Create("610", "610", "292");
                case "710x794x862":
                    return Tuple.Create("762", "610", "292");

                default:
                    return null;
            }
        }

        /// <summary>
        /// Returns false when the parent has no option for the reference, and also when no keys are
        /// passed. Otherwise it returns true only if the current signature key equals one of the
        /// given keys exactly.
        /// </summary>
        static bool CheckParentOptionKeySelected(IOrderCode parentOrdercode, OrderCodeOptionReference reference, params string[] signatureKeys)
        {
            var parentOc = parentOrdercode.GetOptionByReference(reference);
            if (parentOc == null)
                return false;

            var parentOcSignatureKey = parentOc.CurrentSignature.SignaturKey;
            return signatureKeys.Contains(parentOcSignatureKey);
        }

        /// <summary>
        /// Both options are looked up by reference before anything is written, and only the child
        /// option is changed.
        /// </summary>
        static void SynchronizeChildOption(IOrderCode parentOc, OrderCodeOptionReference parentReference, IOrderCode childOc, OrderCodeOptionReference childReference)
        {
            var parentOption = parentOc.GetOptionByReference(parentReference);
            var childOption = childOc.GetOptionByReference(childReference);

            // A dynamic parent signature has its presentation value copied into the child. Any
            // other signature is matched by selecting the same signature key in the child.
            if (parentOption.CurrentSignature.IsDynamic)
            {
                childOption.SetCurrentSignatureValue(parentOption.CurrentSignature.Presentation, true);
            }
            else
            {
                childOption.SetCurrent(parentOption.CurrentSignature.SignaturKey);
            }
        }

        /// <summary>
        /// Copies the value of every parent technical property in mode EditRequested or
        /// AlwaysEditableInput into the child property with the same Id.
        /// </summary>
        static void SynchronizeInputs(IProduct parentBusiness, IProduct childBusiness)
        {
            // fill TP values

            childBusiness.SetCalculationState(CalculationState.Deactivated);

            var parentInputs = parentBusiness.AllTechnicalProperties.Where(tp => tp.Mode == Common.Enums.TechnicalPropertyMode.EditRequested || tp.Mode == Common.Enums.TechnicalPropertyMode.AlwaysEditableInput);
            foreach (var input in parentInputs)
            {
                childBusiness.TechnicalPropertiesByIdDict[input.Id].Value = input.Value;
            }

            childBusiness.SetCalculationState(CalculationState.Activated);
        }

        /// <summary>
        /// Deactivates the child's calculation and applies the sub-product rule set. It then sets
        /// fixed order-code option values, forces the segment rules, assigns a fixed strategy, and
        /// optionally copies one property before reactivating calculation.
        /// </summary>
        static void SynchronizeInternals(IProduct parentBusiness, IProduct childBusiness)
        {
            childBusiness.SetCalculationState(CalculationState.Deactivated);

            SetSubProductRuleSetIfApplicable(childBusiness.Ordercode);

            // The segment is fetched after its current value has been set to "none", so ForceRules
            // acts on that option in its new state.
            childBusiness.Ordercode.GetPart("01").GetOption("01").SetCurrent("none");
            var segment = childBusiness.Ordercode.GetPart("01").GetOption("01");
            childBusiness.Ordercode.GetPart("666").GetOption("01").SetCurrentSignatureValue("outer", true);
            childBusiness.Ordercode.GetPart("666").GetOption("01").SetCurrentSignatureValue("inner", true);
            ((ISegmentView)segment).ForceRules(true);
            childBusiness.StrategyId = new Guid("0a153470-6baa-4735-b8df-e746b9a50106");

            // copy dv equipment type from the parent
            if (parentBusiness.Data.SerieId == 1554)
            {
                var inputs = parentBusiness.AllTechnicalProperties.Where(tp => tp.Mode == Common.Enums.TechnicalPropertyMode.EditSilent && tp.Id == Guid.Parse("17345564-67ce-459d-aadf-4a9affa3efa7"));
                foreach (var input in inputs)
                {
                    childBusiness.TechnicalPropertiesByIdDict[input.Id].Value = input.Value;
                }
            }

            childBusiness.SetCalculationState(CalculationState.Activated);
        }
    }
}
