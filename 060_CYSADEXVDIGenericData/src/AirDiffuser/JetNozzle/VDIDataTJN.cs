/*
 * Passes the order code to VdiDataJetNozzle and overrides nothing, so every member is inherited.
 */
using CYSADEX.Core.Model.IOC;

namespace CYSADEX.VDIGenericData.AirDiffuser.JetNozzle
{
    internal class VdiDataTJN : VdiDataJetNozzle
    {
        public VdiDataTJN(IOrderCode ordercode) : base(ordercode)
        {
        }
    }
}
