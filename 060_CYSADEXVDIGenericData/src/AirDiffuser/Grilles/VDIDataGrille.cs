/*
 * Passes the order code to VdiDataBase and overrides nothing; the grille subclasses derive from
 * it.
 */
using CYSADEX.Core.Model.IOC;

namespace CYSADEX.VDIGenericData.AirDiffuser.Grilles
{
    class VdiDataGrille : VdiDataBase
    {
        public VdiDataGrille(IOrderCode ordercode) : base(ordercode)
        {
        }
    }
}
