using System.Collections.Generic;
using System.ComponentModel;
using CYSADEX.Business.Product.ObjectSelectors;

namespace CYSADEX.Presentation.Product.ViewModels
{
    /// <summary>
    /// View model of the decentralised units filter: the view reads the filter's state through
    /// <see cref="business"/> and hands each change of its check boxes and radio groups on to it.
    /// </summary>
    public class ProductResultListFilterDecentralizedUnitsViewModel : INotifyPropertyChanged
    {
        /// <summary>
        /// The filter whose state the view shows.
        /// </summary>
        public readonly ListFilterDecentralizedUnits business;

        public ProductResultListFilterDecentralizedUnitsViewModel(ListFilterDecentralizedUnits business)
        {
            this.business = business;
            this.business.PropertyChanged += new PropertyChangedEventHandler(_business_PropertyChanged);
        }

        public void UpdateVariant(List<string> variants) => business.UpdateVariant(variants);

        public void UpdateHeatExchanger(List<string> heatExchangers) => business.UpdateHeatExchanger(heatExchangers);

        public void UpdateHeatRecoveryUse(string heatRecoveryUse) => business.UpdateHeatRecoveryUse(heatRecoveryUse);

        public void UpdateNominalVolumeFlow(string nominalVolumeFlow) => business.UpdateNominalVolumeFlow(nominalVolumeFlow);

        public void Update4PipesHeating(List<string> fourPipesHeatingStates) => business.Update4PipesHeating(fourPipesHeatingStates);

        public void Update2PipesChangeOver(List<string> twoPipesChangeOverStates) => business.UpdateTwoPipesChangeOver(twoPipesChangeOverStates);

        public void ReCalc(List<string> variants, List<string> heatExchangers) => business.RecalculateList(variants, heatExchangers);

        /// <summary>
        /// Re-raises the business event under the same property name.
        /// </summary>
        private void _business_PropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(e.PropertyName));
        }

        public event PropertyChangedEventHandler PropertyChanged;
    }
}
