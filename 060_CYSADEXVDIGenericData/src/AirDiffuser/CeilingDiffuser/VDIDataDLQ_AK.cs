/*
 * Passes the order code to VdiDataAirDiffuser and overrides nothing, so every member is inherited.
 */
using CYSADEX.Core.Model.IOC;

namespace CYSADEX.VDIGenericData.AirDiffuser.CeilingDiffuser
{
    internal class VdiDataDLQ_AK : VdiDataAirDiffuser
    {
        public VdiDataDLQ_AK(IOrderCode ordercode) : base(ordercode)
        {
        }
    }
}
