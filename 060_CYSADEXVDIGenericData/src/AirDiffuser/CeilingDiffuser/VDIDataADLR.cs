/*
 * Passes the order code to VdiDataAirDiffuser and overrides nothing, so every member is inherited.
 */
using CYSADEX.Core.Model.IOC;

namespace CYSADEX.VDIGenericData.AirDiffuser.CeilingDiffuser
{
    internal class VdiDataADLR : VdiDataAirDiffuser
    {
        public VdiDataADLR(IOrderCode ordercode) : base(ordercode)
        {
        }
    }
}
