using System;
using System.Linq;
using CYSADEX.Core.Model.Enumeration;
using CYSADEX.Core.Model.IOC;
using CYSADEX.Data.Product;
using NLog;

namespace CYSADEX.Services.AirDiffuser.Wizards.Generic
{
    [Serializable]
    public class WizardWrapper : ProductWrapper
    {
        private static readonly ILogger Log = LogManager.GetLogger(typeof(WizardWrapper).FullName);

        private bool _init = true;

        public WizardWrapper(Business.Product.Objects.IProduct genericProduct, ProductConfigurationSettings configurationSettings)
            : base(genericProduct, configurationSettings, false)
        {
        }

        /// <summary>
        /// Advances to the next valid order code; returns false once every option combination is
        /// used up.
        /// </summary>
        public bool NextVariant()
        {
            var result = false;

            try
            {
                // The first call sets every option to its first allowed signature, which is itself
                // the first variant.
                if (_init)
                {
                    for (var i = 0; i < RelevantOptions.Count; i++)
                    {
                        ResetOption(RelevantOptions[i], RelevantOptionReferences[i].SignatureDenyFilter);
                    }
                    _init = false;
                    result = true;
                }
                else
                {
                    result = NextVariant(RelevantOptions.Count - 1);
                }
            }
            catch (Exception e)
            {
                Log.Error(e);
            }

            // Order codes that fail the check are skipped by recursing until a valid one or the
            // end is reached.
            if (result && ConfigurationSettings.ValidOrderCodeCheck(Product.Ordercode))
            {
                if (SupportsStrategySwitch)
                {
                    SetSingleRow();
                }
                Product.ResetInputs();
            }
            else if (result)
            {
                // Deep runs of invalid codes add one stack frame per skipped variant.
                return NextVariant();
            }

            return result;
        }

        /// <summary>
        /// Counts like an odometer: the last option turns fastest, and when it wraps the one before
        /// it is raised and it is reset.
        /// </summary>
        internal bool NextVariant(int index)
        {
            if (RaiseOption(RelevantOptions[index], RelevantOptionReferences[index].SignatureDenyFilter))
            {
                return true;
            }

            // Only index 0 failing to raise ends the enumeration.
            if (index > 0)
            {
                if (NextVariant(index - 1))
                {
                    ResetOption(RelevantOptions[index], RelevantOptionReferences[index].SignatureDenyFilter);
                    return true;
                }

                return false;
            }

            return false;
        }

        /// <summary>
        /// Moves to the next allowed signature after the current one that the filter does not deny;
        /// false when none is left.
        /// </summary>
        private bool RaiseOption(IOrderCodeOption ordercodeOption, Func<ISignature, bool> signatureDenyFilter = null)
        {
            var orderCodeOptions = ordercodeOption.GetSignatures().ToList();

            var lastIndex = orderCodeOptions.Count - 1;
            // If the current signature is not in the list, IndexOf gives -1 and the scan starts at
            // the first entry.
            var currentIndex = orderCodeOptions.IndexOf(ordercodeOption.CurrentSignature);
            while (lastIndex > currentIndex)
            {
                currentIndex++;
                if (orderCodeOptions[currentIndex].State == AccessStateSignature.Allowed)
                {
                    if (signatureDenyFilter == null || !signatureDenyFilter(orderCodeOptions[currentIndex]))
                    {
                        ordercodeOption.SetCurrent(orderCodeOptions[currentIndex]);
                        return true;
                    }
                }
            }

            return false;
        }

        private void ResetOption(IOrderCodeOption ordercodeOption, Func<ISignature, bool> signatureDenyFilter = null)
        {
            var orderCodeOptions = ordercodeOption.GetSignatures().ToList();

            // First throws when no signature is allowed, so the null check below never sees null
            // from it.
            var firstOption = signatureDenyFilter != null
                ? orderCodeOptions.First(s => s.State == AccessStateSignature.Allowed && !signatureDenyFilter(s))
                : orderCodeOptions.First(s => s.State == AccessStateSignature.Allowed);

            if (firstOption != null)
            {
                ordercodeOption.SetCurrent(firstOption);
            }
        }
    }
}
