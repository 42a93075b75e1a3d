/*
 * Passes the order code to VdiDataGrille and overrides nothing, so everything is inherited.
 */
using CYSADEX.Core.Model.IOC;

namespace CYSADEX.VDIGenericData.AirDiffuser.Grilles
{
    internal class VdiDataAH : VdiDataGrille
    {
        public VdiDataAH(IOrderCode ordercode) : base(ordercode)
        {
        }
    }
}
