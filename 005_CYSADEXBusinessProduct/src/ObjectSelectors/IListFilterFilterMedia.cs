/*
 * List filter for filter media with two parallel stages, a pre-filter and a main filter. Each
 * stage has a CanHave flag, a settable ListProductSelectorFilterType, the full and allowed series,
 * and the allowed filter classes and constructions. An Update method changes one stage from an
 * index and three lists, and RecalculateList passes the selections of both stages in one call.
 * Every changing method takes an optional force flag that defaults to false.
 */
namespace CYSADEX.Business.Product.ObjectSelectors
{
    using System.Collections.Generic;
    using System.Collections.ObjectModel;
    using System.ComponentModel;

    public interface IListFilterFilterMedia : IListProductSelectorFilter, INotifyPropertyChanged
    {
        // pre-filter
        bool CanHavePreFilter { get; }

        /// <summary>
        /// Holds one of Without, With or Both; unlike the read-only collections of this stage, it
        /// can be set.
        /// </summary>
        ListProductSelectorFilterType PreFilterType { get; set; }

        ReadOnlyCollection<string> AllPreFilterSeries { get; }

        ReadOnlyCollection<string> AllowedPreFilterSeries { get; }

        ReadOnlyCollection<string> AllowedPreFilterFilterClasses { get; }

        ReadOnlyCollection<string> AllowedPreFilterConstructions { get; }

        /// <summary>
        /// index selects the pre-filter entry, and the three lists carry the chosen series, filter
        /// classes and constructions in that order.
        /// </summary>
        void UpdatePreFilter(
            int index,
            List<string> series,
            List<string> filterClasses,
            List<string> constructions,
            bool force = false);

        // main-filter
        bool CanHaveMainFilter { get; }

        ListProductSelectorFilterType MainFilterType { get; set; }

        ReadOnlyCollection<string> AllMainFilterSeries { get; }

        ReadOnlyCollection<string> AllowedMainFilterSeries { get; }

        ReadOnlyCollection<string> AllowedMainFilterFilterClasses { get; }

        ReadOnlyCollection<string> AllowedMainFilterConstructions { get; }

        /// <summary>
        /// Takes the same parameters in the same order as UpdatePreFilter, but applies them to the
        /// main filter stage.
        /// </summary>
        void UpdateMainFilter(
            int index,
            List<string> series,
            List<string> filterClasses,
            List<string> constructions,
            bool force = false);

        /// <summary>
        /// Pre-filter arguments come first and main filter arguments second, each group in the
        /// order index, series, filter classes, constructions, matching the two Update methods.
        /// </summary>
        void RecalculateList(
            int preFilterIndex,
            List<string> preFilterSeries,
            List<string> preFilterFilterClasses,
            List<string> preFilterConstructions,
            int mainFilterIndex,
            List<string> mainFilterSeries,
            List<string> mainFilterFilterClasses,
            List<string> mainFilterConstructions,
            bool force = false);
    }
}
