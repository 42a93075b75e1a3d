/*
 * Steps through combinations of signatures on a chosen set of order-code options of one product,
 * one combination per call, and exposes the product's volume-flow and sound-power properties. The
 * constructor sorts the option references by option key and binds each to its order-code option
 * under a positional key, so index i in _relevantOptions and in _relevantOptionReferences refers
 * to the same option. NextVariant works like an odometer. The first call sets every option to its
 * first viable signature, and each later call advances the last option and carries into earlier
 * ones when it runs out. Reset makes the next call start over.
 */
using System;
using System.Linq;
using System.Collections.Generic;
using CYSADEX.Business.Product.Objects;
using CYSADEX.Core.Model.IOC;
using CYSADEX.Data.Models;

namespace CYSADEX.Common.Utils
{
    public class GenericWrapper
    {
        private readonly IProduct _genericProduct;
        private readonly List<OrderCodeOptionReference> _relevantOptionReferences;
        private readonly Dictionary<int,IOrderCodeOption> _relevantOptions;
        private static readonly NLog.ILogger Log =
                    NLog.LogManager.GetLogger(typeof(GenericWrapper).FullName);
        private static readonly string LogType = "GenericWrapper";

        private ITechnicalProperty _volumeflowProperty;

        public ITechnicalProperty VolumeflowProperty
        {
            get { return _volumeflowProperty; }
        }


        private ITechnicalProperty _lwAProperty;

        public ITechnicalProperty LwAProperty
        {
            get { return _lwAProperty; }
        }


        private ITechnicalProperty _lwNcProperty;

        public ITechnicalProperty LwNcProperty
        {
            get { return _lwNcProperty; }
        }


        private ITechnicalProperty _lwNrProperty;

        public ITechnicalProperty LwNrProperty
        {
            get { return _lwNrProperty; }
        }


        /// <summary>
        /// True until the first NextVariant call after construction or Reset; that call yields the
        /// starting combination instead of advancing.
        /// </summary>
        private bool _init = true;

        public GenericWrapper(IProduct genericProduct, List<OrderCodeOptionReference> relevantOptionReferences)
        {
            _genericProduct = genericProduct;

            //orders the options in alphanummeric order
            _relevantOptionReferences = relevantOptionReferences.OrderBy(ror => ror.OptionKey).ToList();

            _relevantOptions = new Dictionary<int, IOrderCodeOption>();
            for (int i = 0; i < _relevantOptionReferences.Count(); i++)
            {
                _relevantOptions.Add(i,
                    _genericProduct.Ordercode.GetOptionByReference(_relevantOptionReferences[i].PartKey,
                        _relevantOptionReferences[i].OptionKey));
            }

            // Volume flow is mandatory. VolumeFlow is tried first, then PrimaryVolumeFlow if the
            // first is absent or NaN, and construction fails when neither holds a number.
            if (!_genericProduct.TechnicalPropertiesByIdDict.TryGetValue(Models.PropertiesPool.VolumeFlow, out _volumeflowProperty) || 
                double.IsNaN(_volumeflowProperty.Value))
            {
                if (!_genericProduct.TechnicalPropertiesByIdDict.TryGetValue(Models.PropertiesPool.PrimaryVolumeFlow, out _volumeflowProperty) ||
                    double.IsNaN(_volumeflowProperty.Value))
                {
                    throw new ArgumentException("VolumeflowProperty is null or NaN");
                }
            }
            
            // Each sound-power value uses a three-step fallback; unlike volume flow, the last
            // lookup is not checked, so the property may end up null or holding NaN.
            if (!_genericProduct.TechnicalPropertiesByIdDict.TryGetValue(Models.PropertiesPool.LwAProperty, out _lwAProperty) || 
                double.IsNaN(_lwAProperty.Value))
            {
                if (!_genericProduct.TechnicalPropertiesByIdDict.TryGetValue(Models.PropertiesPool.LwA0Degree, out _lwAProperty) ||
                    double.IsNaN(_lwAProperty.Value))
                {
                    _genericProduct.TechnicalPropertiesByIdDict.TryGetValue(Models.PropertiesPool.AirRegeneratedNoiseLwa, out _lwAProperty);
                }
            }

            if (!_genericProduct.TechnicalPropertiesByIdDict.TryGetValue(Models.PropertiesPool.LwNcProperty, out _lwNcProperty) || 
                double.IsNaN(_lwNcProperty.Value))
            {
                if (!_genericProduct.TechnicalPropertiesByIdDict.TryGetValue(Models.PropertiesPool.LwNC0Degree, out _lwNcProperty) ||
                    double.IsNaN(_lwNcProperty.Value))
                {
                    _genericProduct.TechnicalPropertiesByIdDict.TryGetValue(Models.PropertiesPool.AirRegeneratedNoiseLNc, out _lwNcProperty);
                }
            }

            if (!_genericProduct.TechnicalPropertiesByIdDict.TryGetValue(Models.PropertiesPool.LwNrProperty, out _lwNrProperty) || 
                double.IsNaN(_lwNrProperty.Value))
            {
                if (!_genericProduct.TechnicalPropertiesByIdDict.TryGetValue(Models.PropertiesPool.LwNr0Degree, out _lwNrProperty) ||
                    double.IsNaN(_lwNrProperty.Value))
                {
                    _genericProduct.TechnicalPropertiesByIdDict.TryGetValue(Models.PropertiesPool.AirRegeneratedNoiseLNr, out _lwNrProperty);
                }
            }
        }

        public bool NextVariant()
        {
            try
            {
                // The starting combination counts as the first variant, so a caller loops while
                // NextVariant() returns true and reads each combination inside the loop.
                if (_init)
                {
                    foreach (var option in _relevantOptions)
                    {
                        ResetOption(option.Value);
                    }
                    _init = false;
                    return true;
                }

                // Any failure is logged and ends the sequence with false. Examples are an empty
                // option set, where key -1 is missing, or an option with no viable signature.
                return NextVariant(_relevantOptions.Count - 1);
            }
            catch (Exception e)
            {
                Log.Error(e);
                return false;
            }
        }

        /// <summary>
        /// Advances option index; if that option is exhausted, it advances index-1 recursively and
        /// then resets index to its first viable signature. With options A {a1,a2} and B {b1,b2},
        /// successive calls give a1b1, a1b2, a2b1, a2b2, then false, leaving A at a2 and B at b2.
        /// </summary>
        public bool NextVariant(int index)
        {
            if (RaiseOptions(_relevantOptions[index], _relevantOptionReferences[index].SignatureDenyFilter))
            {
                return true;
            }

            if (index > 0)
            {
                if (NextVariant(index - 1))
                {
                    ResetOption(_relevantOptions[index]);
                    return true;
                }
                return false;
            }

            return false;
        }

        public void Reset()
        {
            _init = true;
        }

        public bool RaiseOptions(IOrderCodeOption orderCodeOption, 
            Func<ISignature, bool> signatureDenyFilter = null)
        {
            var signatures = orderCodeOption
                .GetSignatures()
                .ToList();

            int indexhigh = signatures.Count - 1;
            // IndexOf yields -1 when the current signature is not in the list, so the search then
            // starts with the first signature.
            int indexlow = signatures.IndexOf(orderCodeOption.CurrentSignature);

            // Only signatures after the current one are tried, in list order, skipping non-viable
            // ones and those the filter denies. E.g. [s0 current, s1 not viable, s2 viable] moves
            // to s2 and returns true. With no later match, the option keeps its signature and
            // false is returned.
            while (indexhigh > indexlow)
            {
                indexlow++; //next

                if (signatures[indexlow].State == Core.Model.Enumeration.AccessStateSignature.Viable)
                {
                    if (signatureDenyFilter == null 
                        || signatureDenyFilter(signatures[indexlow]) == false)
                    {
                        orderCodeOption.SetCurrent(signatures[indexlow]);
                        return true;
                    }
                }
            }

            return false;
        }

        public void ResetOption(IOrderCodeOption orderCodeOption)
        {
            var signaturesViable = orderCodeOption.GetSignatures(Core.Model.Enumeration.AccessStateSignature.Viable);
            // First throws when the option has no viable signature.
            orderCodeOption.SetCurrent(signaturesViable.First());
        }
    }
}
