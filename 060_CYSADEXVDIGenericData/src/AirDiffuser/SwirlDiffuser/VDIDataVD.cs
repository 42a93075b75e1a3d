using CYSADEX.Core.Model.IOC;

namespace CYSADEX.VDIGenericData.AirDiffuser.SwirlDiffuser
{
    /// <summary>
    /// Adds nothing. Every sheet value comes from VdiDataAirDiffuser.
    /// </summary>
    internal class VdiDataVD : VdiDataAirDiffuser
    {
        public VdiDataVD(IOrderCode ordercode) : base(ordercode)
        {
        }
    }
}
