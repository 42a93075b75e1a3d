/*
 * Silencer filter whose accessory decision follows only the silencer type and each accessory's own
 * condition, and whose default allows every series of the group.
 */
using CYSADEX.Business.Product.Accessories;
using CYSADEX.Business.Product.Objects;
using CYSADEX.Core.Model.IOC;
using System;
using System.Collections.ObjectModel;

namespace CYSADEX.Business.Product.ObjectSelectors
{
    public class ListFilterSimpleSilencers : ListFilterSilencersBase
    {
        public ListFilterSimpleSilencers(IOrderCode ordercode, AccessoryGroupDefinition accessoryGroup, string filterData) : base(ordercode, accessoryGroup, filterData) { }


        /// <summary>
        /// Other groups pass untouched. In this group, Without denies any entry with an order code
        /// and With denies an entry without one; otherwise the definition's condition, when set,
        /// must hold for the parent product. definition is dereferenced once both type checks pass,
        /// so it must be non-null then.
        /// </summary>
        public override bool DenyAccessory(Guid groupId, IProduct parentBusiness, IOrderCode accessoryOrdercode, AccessoryDefinition definition)
        {
            if (groupId != AccessoryGroupId)
            {
                return false;
            }

            // Hauptgruppe : Silencerentscheidung
            if (SilencerType == ListProductSelectorFilterType.Without && accessoryOrdercode != null)
            {
                return true;
            }
            else if (SilencerType == ListProductSelectorFilterType.With && accessoryOrdercode == null)
            {
                return true;
            }
            else if (definition.Conditon != null && !definition.Conditon(parentBusiness))
            {
                return true;
            }

            return false;
        }

        public override void SetDefaults()
        {
            base.SetDefaults();
            // AllSeries is filled before the base constructor calls LoadData, so the default
            // allows every offered series instead of none.
            _allowedSeries = new ReadOnlyCollection<string>(AllSeries);
        }
    }
}
