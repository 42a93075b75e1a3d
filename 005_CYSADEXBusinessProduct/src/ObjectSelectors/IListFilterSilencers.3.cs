/*
 * Describes a list-selector filter with a cladding part, updated from an index alone, and a
 * silencer part that also narrows by series, insulation-thickness keys and length keys. It adds
 * these to the deny checks and data persistence of IListProductSelectorFilter and announces
 * changes through INotifyPropertyChanged.
 */
using CYSADEX.Core.Model.IOC;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;

namespace CYSADEX.Business.Product.ObjectSelectors
{
    public interface IListFilterSilencers : IListProductSelectorFilter, INotifyPropertyChanged
    {
        /// <summary>
        /// Gets a value that indicates whether this instance has cladding.
        /// </summary>
        bool CanHaveCladding { get; }
        ListProductSelectorFilterType CladdingType { get; set; }
        void UpdateCladding(int index, bool force = false);

        bool CanHaveSilencer { get; }
        bool CanHaveSilencerSelection { get; }
        ListProductSelectorFilterType SilencerType { get; set; }
        ReadOnlyCollection<string> AllSeries { get; }
        ReadOnlyCollection<string> AllowedSeries { get; }
        ReadOnlyCollection<string> AllowedInsulationThicknessKeys { get; }
        ReadOnlyCollection<string> AllowedLengthKeys { get; }
        void UpdateSilencer(int index, List<string> series, List<string> insulationThicknesses, List<string> lengths, bool force = false);

        /// <summary>
        /// Combines the UpdateSilencer arguments with the cladding index in one call, silencer
        /// arguments first.
        /// </summary>
        void RecalculateList(int silencerIndex, List<string> series, List<string> insulationThicknesses, List<string> lengths, int claddingIndex, bool force = false);
    }
}
