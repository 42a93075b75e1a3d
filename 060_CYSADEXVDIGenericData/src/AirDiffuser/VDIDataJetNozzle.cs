/*
 * Supplies data on top of VdiDataBase: material is the default constant, length and height are
 * parsed from part 02's options, the second colour is mapped from part 05's option 02, and the VDI
 * 110 file name is built from part 01's signature.
 */
using CYSADEX.Core.Model.IOC;
using System;

namespace CYSADEX.VDIGenericData.AirDiffuser
{
    internal class VdiDataJetNozzle : VdiDataBase
    {
        public VdiDataJetNozzle(IOrderCode ordercode) : base(ordercode)
        {
        }

        public override string Material => MATERIAL_DEFAULT;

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
                // An empty presentation falls back to the base height; a null one is not equal to
                // "" and is converted, which gives 0.
                if (_Ordercode.GetPart("02").GetOption("02").CurrentPresentation != "")
                {
                    return Convert.ToDouble(_Ordercode.GetPart("02").GetOption("02").CurrentPresentation);
                }
                return base.Height;
            }
        }

        public override string Blatt110_Farbe2
        {
            get
            {
                // Three known codes map to fixed colour names; any other value, including empty,
                // uses the base value.
                switch (_Ordercode.GetPart("05").GetOption("02").CurrentPresentation)
                {
                    case "0"://RAL-Standard
                        return "RAL 7011";
                    case "E6-C-0": //EloxiertePraeparat 
                        return "Aluminium";
                    case "Unfinished"://Unbehandelt
                        return "Eisenpoliert";
                    default:
                        return base.Blatt110_Farbe2;
                }
            }
        }

        public override string VDI110Filename
        {
            get
            {
                // Example: a part 01 signature presenting "TJN" yields
                // LD\05-Weitwurfduese-TJN.110.
                return String.Format(@"LD\05-Weitwurfduese-{0}.110",
                       _Ordercode.GetPart("01").CurrentSignature.Presentation);
            }
        }
    }
}
