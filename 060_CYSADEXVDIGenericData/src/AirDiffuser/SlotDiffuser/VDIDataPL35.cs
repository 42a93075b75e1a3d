/*
 * Inherits VdiDataSlotDiffuser but makes the VDI 110 file name null for every order code,
 * replacing the base pattern.
 */
using CYSADEX.Core.Model.IOC;

namespace CYSADEX.VDIGenericData.AirDiffuser.SlotDiffuser
{
    internal class VdiDataPL35 : VdiDataSlotDiffuser
    {
        public VdiDataPL35(IOrderCode ordercode) : base(ordercode)
        {
        }

        public override string VDI110Filename
        {
            get
            {
                return null;
            }
        }
    }
}
