/*
 * Supplies data on top of VdiDataBase: material comes from part 05's options, read through the
 * adapter's underlying order code, length from part 02, height is NaN, and the second colour and a
 * file name pattern are fixed here for subclasses to override.
 */
using CYSADEX.Core.Model.IOC;
using System;
using System.Linq;
using Tools.OrderCode;

namespace CYSADEX.VDIGenericData.AirDiffuser
{
    internal class VdiDataSlotDiffuser : VdiDataBase
    {
        public VdiDataSlotDiffuser(IOrderCode ordercode) : base(ordercode)
        {
        }

        public override string Material
        {
            get
            {
                // The cast requires _Ordercode to be an OrdercodeAdapter; any other implementation
                // throws InvalidCastException here.
                IOrderCode ordercode = ((OrdercodeAdapter)_Ordercode).NewOrdercode;
                IOrderCodeOption option = ordercode.GetPart("05").GetOption("01");
                // Key "0" gives aluminium, while "P1" or "RAL 9005" take the name from option 02's
                // presentation; any other key falls back to the default.
                if (option.CurrentSignature.SignaturKey == "0")
                {
                    return "Aluminium";
                }
                else if (new string[] { "P1", "RAL 9005" }.Contains(option.CurrentSignature.SignaturKey))
                {
                    return ordercode.GetPart("05").GetOption("02").CurrentSignature.Presentation;
                }
                return MATERIAL_DEFAULT;
            }
        }

        public override double Length
        {
            get
            {
                return Convert.ToDouble(_Ordercode.GetPart("02").GetOption("01").CurrentPresentation);
            }
        }

        public override double Height
        {
            get
            {
                // No height is read from the order code; callers comparing this value must use
                // double.IsNaN, since NaN never equals itself.
                return double.NaN;
            }
        }

        public override string Blatt110_Farbe2 => "RAL 9005";

        public override string VDI110Filename
        {
            get
            {
                return String.Format(@"LD\05-Schlitzluftdurchlass-{0}.110",
                       _Ordercode.GetPart("01").CurrentSignature.Presentation);
            }
        }
    }
}
