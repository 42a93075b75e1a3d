/*
 * List filter for decentralized units that also raises property change notifications.
 * RecalculateList takes the variant and heat exchanger selections together, while each Update
 * method changes one criterion.
 */
namespace CYSADEX.Business.Product.ObjectSelectors
{
    using System.Collections.Generic;
    using System.ComponentModel;

    public interface IListFilterDecentralizedUnits : IListProductSelectorFilter, INotifyPropertyChanged
    {
        void RecalculateList(List<string> variants, List<string> heatExchanger);
        void UpdateVariant(List<string> currentVariants);
        void UpdateHeatExchanger(List<string> currentHeatExchangers);
        /// <summary>
        /// Heat recovery use and nominal volume flow are passed as single strings, while the other
        /// criteria are passed as lists.
        /// </summary>
        void UpdateHeatRecoveryUse(string currentHeatrecoveryUse);
        void UpdateNominalVolumeFlow(string currentNominalVolumeFlow);
        void Update4PipesHeating(List<string> current4PipesHeating);
        void UpdateTwoPipesChangeOver(List<string> twoPipesChangeOverState);
    }
}
