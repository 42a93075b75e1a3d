/*
 * Steps a product through the selectable combinations of its relevant order code options,
 * advancing the last option first like an odometer. The first NextVariant call puts every option
 * on its first allowed signature. Later calls advance the last option; when that option is
 * exhausted, they carry into the previous one and reset the exhausted one. Combinations that fail
 * the configuration's order code check, or whose strategy cannot be set, are skipped by calling
 * again.
 */
using System;
using System.Linq;
using CYSADEX.Core.Model.IOC;
using CYSADEX.Productgroup.AirWaterSystems.Lib;
using NLog;

namespace CYSADEX.Services.AirWaterSystem.Wizards.Generic
{
    using CYSADEX.Business.Product.Objects;

    [Serializable]
    public class WizardWrapper : ProductWrapper
    {
        private static readonly ILogger Log = LogManager.GetLogger(typeof(WizardWrapper).FullName);

        /// <summary>
        /// True until the first call has set up the starting combination.
        /// </summary>
        private bool _init = true;
    
        /// <summary>
        ///     Use this constructor to initiate a dataset for an AirWaterSystem wizard.
        /// </summary>
        /// <param name="configurationSettings"></param>
        public WizardWrapper(IProduct genericProduct, AirWaterSystemConfigurationSettings configurationSettings, eOperation strategy)
            : base(genericProduct, configurationSettings, strategy, false)
        { }

        public bool NextVariant()
        {
            // Calculation is switched off before options change, and nothing in this class turns
            // it back on.
            Product.SetCalculationState(CalculationState.Deactivated);

            bool success = false;
            try
            {
                if (_init)
                {
                    for (int i = 0; i < RelevantOptions.Count; i++)
                        ResetOption(RelevantOptions[i], RelevantOptionReferences[i].SignatureDenyFilter);

                    _init = false;
                    success = true;
                }
                else
                {
                    success = NextVariant(RelevantOptions.Count - 1);
                }
            }
            catch (Exception e) { Log.Error(e); }

            // A rejected but existing combination leads to a recursive call for the next one;
            // false means the combinations are exhausted or an exception was logged.
            if (!success || !ConfigurationSettings.ValidOrderCodeCheck(Product.Ordercode) || !SetStrategy())
            {
                if (success) return NextVariant();
            }
            return success;
        }


        internal bool NextVariant(int index)
        {
            // In cooling mode, a product without the cooling strategy yields no variants at all.
            if (ChoosenStrategy == eOperation.Cooling)
                if (Product.Strategies.FirstOrDefault(x => x.Id == CoolingStrategy) == null)
                    return false;

            if (RaiseOption(RelevantOptions[index], RelevantOptionReferences[index].SignatureDenyFilter))
                return true;

            if (index > 0)
            {
                // Carry step: the previous option advanced, so this one starts over from its first
                // allowed signature.
                if (NextVariant(index - 1)) { ResetOption(RelevantOptions[index], RelevantOptionReferences[index].SignatureDenyFilter); return true; }
                return false;
            }

            return false;
        }

        private bool RaiseOption(IOrderCodeOption ordercodeOption, Func<ISignature, bool> signatureDenyFilter = null)
        {
            var sigs = ordercodeOption.GetSignatures().ToList();

            int max = sigs.Count - 1;
            // If the current signature is not in the list, IndexOf gives -1 and the scan starts at
            // the first signature.
            int current = sigs.IndexOf(ordercodeOption.CurrentSignature);

            while (max > current)
            {
                current++;
                if (sigs[current].State == CYSADEX.Core.Model.Enumeration.AccessStateSignature.Selectable)
                {
                    if (signatureDenyFilter == null || !signatureDenyFilter(sigs[current]))
                    {
                        ordercodeOption.SetCurrent(sigs[current]);
                        return true;
                    }
                }
            }

            return false;
        }

        private void ResetOption(IOrderCodeOption ordercodeOption, Func<ISignature, bool> signatureDenyFilter = null)
        {
            var sigs = ordercodeOption.GetSignatures().ToList();

            // With a filter, no match gives null and the option is left unchanged; without one,
            // First throws InvalidOperationException when nothing is selectable.
            var signature = signatureDenyFilter != null ? sigs.FirstOrDefault(s => s.State == CYSADEX.Core.Model.Enumeration.AccessStateSignature.Selectable && !signatureDenyFilter(s)) :
                                                                     sigs.First(s => s.State == CYSADEX.Core.Model.Enumeration.AccessStateSignature.Selectable);
            if (signature != null)
                ordercodeOption.SetCurrent(signature);
        }
    }
}
