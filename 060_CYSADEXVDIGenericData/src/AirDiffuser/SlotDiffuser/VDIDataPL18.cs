/*
 * Inherits everything from VdiDataSlotDiffuser except the VDI 110 file name, which it limits to a
 * single fixed file for one option value.
 */
using CYSADEX.Core.Model.IOC;

namespace CYSADEX.VDIGenericData.AirDiffuser.SlotDiffuser
{
    internal class VdiDataPL18 : VdiDataSlotDiffuser
    {
        public VdiDataPL18(IOrderCode ordercode) : base(ordercode)
        {
        }

        public override string VDI110Filename
        {
            get
            {
                // Only an exact "CS" for option 02 of part 01 yields a file name; any other value
                // gives null instead of the base class's pattern.
                if (_Ordercode.GetPart("01").GetOption("02").CurrentPresentation == "CS")
                {
                    return string.Format(@"LDSlot\05-Schlitzluftdurchlass-PureLine 18 CS.110");
                }
                return null;
            }
        }
    }
}
