/*
 * Describes a product-list filter that adds cladding and silencer criteria to the text save and
 * load contract of IListProductSelectorFilter. It also raises property-change notifications when
 * those criteria change.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using CYSADEX.Business.Product.Accessories;
using CYSADEX.Business.Product.Objects;
using CYSADEX.Core.Model.IOC;

namespace CYSADEX.Business.Product.ObjectSelectors
{
    public interface IListFilterSilencers : IListProductSelectorFilter, System.ComponentModel.INotifyPropertyChanged
    {
        Guid AccessoryGroupId { get; }

        bool CanHaveCladding { get; }
        ListProductSelectorFilterType CladdingType { get; set; }

        bool CanHaveSilencer { get; }
        ListProductSelectorFilterType SilencerType { get; set; }
        bool CanHaveSilencerSelection { get; }

        /// <summary>
        /// AllSeries is the full set offered by the accessory group. The three Allowed lists hold
        /// the current selection within it.
        /// </summary>
        ReadOnlyCollection<string> AllSeries { get; }
        ReadOnlyCollection<string> AllowedSeries { get; }
        ReadOnlyCollection<string> AllowedInsulationThicknessKeys { get; }
        ReadOnlyCollection<string> AllowedLengthKeys { get; }

        void SetAllowedValues(List<string> series, List<string> insulationThicknesses, List<string> lengths);
        /// <summary>
        /// Both Deny methods return true when the candidate should be left out of the list.
        /// </summary>
        bool DenyProduct(IOrderCode orderCode);
        bool DenyAccessory(Guid groupId, IProduct parentBusiness, IOrderCode accessoryOrdercode, AccessoryDefinition definition);

        void UpdateCladding(int index, bool force = false);
        void UpdateSilencer(int index, List<string> series, List<string> insulationThicknesses, List<string> lengths, bool force = false);
        /// <summary>
        /// Applies the silencer and cladding updates together. The indices follow the
        /// ListProductSelectorFilterType order.
        /// </summary>
        void RecalculateList(int silencerIndex, List<string> series, List<string> insulationThicknesses, List<string> lengths, int claddingIndex, bool force = false);
    }
}
