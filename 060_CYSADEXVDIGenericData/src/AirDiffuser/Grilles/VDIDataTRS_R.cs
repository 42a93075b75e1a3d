/*
 * Passes the order code to VdiDataGrille and overrides nothing, so every member is inherited.
 */
using CYSADEX.Core.Model.IOC;

namespace CYSADEX.VDIGenericData.AirDiffuser.Grilles
{
    internal class VdiDataTRS_R : VdiDataGrille
    {
        public VdiDataTRS_R(IOrderCode ordercode) : base(ordercode)
        {
        }
    }
}
