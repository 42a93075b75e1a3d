using System;
using CYSADEX.Business.Product.Accessories;
using CYSADEX.Business.Product.Objects;
using CYSADEX.Core.Model.IOC;

namespace CYSADEX.Business.Product.ObjectSelectors
{
    public class ListFilterSimpleSilencers : ListFilterSilencersBase
    {
        public ListFilterSimpleSilencers(IOrderCode ordercode, AccessoryGroupDefinition accessoryGroup, string filterData)
            : base(ordercode, accessoryGroup, filterData)
        { }

        /// <summary>
        /// Only accessories of this filter's group are judged. Without denies any present
        /// accessory, With denies a missing one, and Optional passes both. The definition's
        /// condition must then hold for the parent, so definition must be non-null here. The
        /// allowed series and keys are not checked.
        /// </summary>
        public override bool DenyAccessory(Guid groupId, IProduct parentBusiness, IOrderCode accessoryOrdercode, AccessoryDefinition definition)
        {
            if (groupId != AccessoryGroupId)
            {
                return false;
            }
                    
            // deny product if product should be without silencer but selected product has silencer
            if ((int)SilencerType == (int)ListProductSelectorFilterType.Without && accessoryOrdercode != null)
            {
                return true;
            }

            // deny product if product should be with silencer but selected product does not have silencer
            if (SilencerType == ListProductSelectorFilterType.With && accessoryOrdercode == null)
            {
                return true;
            }

            // deny product if product has special conditon to be definied
            if (definition.Conditon != null && !definition.Conditon.Invoke(parentBusiness))
            {
                return true;
            }

            return false;
        }
        /// <summary>
        /// By default every series the group offers is allowed. The base constructor calls this
        /// after _allSeries is set.
        /// </summary>
        public override void SetDefaults()
        {
            base.SetDefaults();
            _allowedSeries = new System.Collections.ObjectModel.ReadOnlyCollection<string>(AllSeries);
        }
    }
}
