using CYSADEX.Core.Model.IOC;

namespace CYSADEX.VDIGenericData.AirDiffuser.SlotDiffuser
{
    /// <summary>
    /// Adds nothing. Every sheet value comes from VdiDataSlotDiffuser.
    /// </summary>
    internal class VdiDataVSD15 : VdiDataSlotDiffuser
    {
        public VdiDataVSD15(IOrderCode ordercode) : base(ordercode)
        {
        }
    }
}
