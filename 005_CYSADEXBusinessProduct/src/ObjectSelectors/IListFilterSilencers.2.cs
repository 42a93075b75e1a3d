/*
 * List filter for silencers with two parts: an optional cladding, chosen by index only, and a
 * silencer selection by series, insulation thickness and length. Each part has a settable
 * ListProductSelectorFilterType, and the allowed series, thickness keys and length keys are
 * exposed as read-only collections. RecalculateList applies both parts in one call.
 */
namespace CYSADEX.Business.Product.ObjectSelectors
{
    using System.Collections.Generic;
    using System.Collections.ObjectModel;
    using System.ComponentModel;

    public interface IListFilterSilencers : IListProductSelectorFilter, INotifyPropertyChanged
    {
        // cladding
        bool CanHaveCladding { get; }

        ListProductSelectorFilterType CladdingType { get; set; }

        /// <summary>
        /// Cladding takes only an index and no list arguments; force defaults to false.
        /// </summary>
        void UpdateCladding(int index, bool force = false);

        // silencer
        bool CanHaveSilencer { get; }

        /// <summary>
        /// CanHaveSilencerSelection is a flag separate from CanHaveSilencer.
        /// </summary>
        bool CanHaveSilencerSelection { get; }

        ListProductSelectorFilterType SilencerType { get; set; }

        ReadOnlyCollection<string> AllSeries { get; }

        ReadOnlyCollection<string> AllowedSeries { get; }

        ReadOnlyCollection<string> AllowedInsulationThicknessKeys { get; }

        ReadOnlyCollection<string> AllowedLengthKeys { get; }

        void UpdateSilencer(
            int index, 
            List<string> series, 
            List<string> insulationThicknesses,
            List<string> lengths, 
            bool force = false);

        /// <summary>
        /// Silencer arguments come first and the cladding index last, so one call covers what
        /// UpdateSilencer and UpdateCladding set separately.
        /// </summary>
        void RecalculateList(
            int silencerIndex,
            List<string> series,
            List<string> insulationThicknesses,
            List<string> lengths,
            int claddingIndex,
            bool force = false);
    }
}
