/*
 * Describes a list-selector filter with two parallel stages, a pre-filter and a main filter. Each
 * stage has a ListProductSelectorFilterType and read-only series, filter-class and construction
 * choices. These are added to the product and accessory deny checks and the filter data load and
 * save inherited from IListProductSelectorFilter, and property changes are announced through
 * INotifyPropertyChanged.
 */
using CYSADEX.Core.Model.IOC;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;

namespace CYSADEX.Business.Product.ObjectSelectors
{
    public interface IListFilterFilterMedia : IListProductSelectorFilter, INotifyPropertyChanged
    {
        #region Vor-Filter
        /// <summary>
        /// Gets a value that indicates whether this instance has pre filter.
        /// </summary>
        bool CanHavePreFilter { get; }
        /// <summary>
        /// Takes one of Without, With or Both from ListProductSelectorFilterType.
        /// </summary>
        ListProductSelectorFilterType PreFilterType { get; set; }
        ReadOnlyCollection<string> AllPreFilterSeries { get; }
        ReadOnlyCollection<string> AllowedPreFilterSeries { get; }
        ReadOnlyCollection<string> AllowedPreFilterFilterClasses { get; }
        ReadOnlyCollection<string> AllowedPreFilterConstructions { get; }

        /// <summary>
        /// Receives the stage index and all three selection lists together; force defaults to
        /// false, so a caller must pass true explicitly.
        /// </summary>
        void UpdatePreFilter(int index, List<string> series, List<string> filterClasses, List<string> constructions, bool force = false);
        #endregion
        #region Haupt-Filter
        bool CanHaveMainFilter { get; }
        ListProductSelectorFilterType MainFilterType { get; set; }
        ReadOnlyCollection<string> AllMainFilterSeries { get; }
        ReadOnlyCollection<string> AllowedMainFilterSeries { get; }
        ReadOnlyCollection<string> AllowedMainFilterFilterClasses { get; }
        ReadOnlyCollection<string> AllowedMainFilterConstructions { get; }

        void UpdateMainFilter(int index, List<string> series, List<string> filterClasses, List<string> constructions, bool force = false);
        #endregion
        /// <summary>
        /// Takes the arguments of both stages in one call, in the same order as UpdatePreFilter
        /// followed by UpdateMainFilter, with a single shared force flag.
        /// </summary>
        void RecalculateList(int preFilterIndex, List<string> preFilterSeries, List<string> preFilterFilterClasses, List<string> preFilterConstructions,
            int mainFilterIndex, List<string> mainFilterSeries, List<string> mainFilterFilterClasses, List<string> mainFilterConstructions, bool force = false);
    }
}
