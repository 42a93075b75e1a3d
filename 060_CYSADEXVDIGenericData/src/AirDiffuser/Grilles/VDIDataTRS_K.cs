/*
 * Passes the order code to VdiDataGrille and overrides nothing, so every member is inherited.
 */
using CYSADEX.Core.Model.IOC;

namespace CYSADEX.VDIGenericData.AirDiffuser.Grilles
{
    internal class VdiDataTRS_K : VdiDataGrille
    {
        public VdiDataTRS_K(IOrderCode ordercode) : base(ordercode)
        {
        }
    }
}
