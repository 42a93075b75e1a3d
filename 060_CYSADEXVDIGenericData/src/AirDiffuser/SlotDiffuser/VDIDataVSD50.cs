using CYSADEX.Core.Model.IOC;

namespace CYSADEX.VDIGenericData.AirDiffuser.SlotDiffuser
{
    /// <summary>
    /// Adds nothing. Every sheet value comes from VdiDataSlotDiffuser.
    /// </summary>
    internal class VdiDataVSD50 : VdiDataSlotDiffuser
    {
        public VdiDataVSD50(IOrderCode ordercode) : base(ordercode)
        {
        }
    }
}
