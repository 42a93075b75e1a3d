using CYSADEX.Core.Model.IOC;

namespace CYSADEX.VDIGenericData.AirDiffuser.SwirlDiffuser
{
    /// <summary>
    /// Adds nothing. Every sheet value comes from VdiDataAirDiffuser.
    /// </summary>
    internal class VdiDataVDL : VdiDataAirDiffuser
    {
        public VdiDataVDL(IOrderCode ordercode) : base(ordercode)
        {
        }
    }
}
