/*
 * Supplies the drawing values for a ceiling air diffuser from its order code: length and optional
 * height from part 02, a colour text from part 05, and the .110 file name from the signature of
 * part 01. Each getter reads the order code again when called, so the values follow whatever
 * options are current at that moment.
 */
using System;
using CYSADEX.Core.Model.IOC;

namespace CYSADEX.VDIGenericData.AirDiffuser
{
    class VdiDataAirDiffuser : VdiDataBase
    {
        #region "Construction and Destruction"

        public VdiDataAirDiffuser(IOrderCode ordercode) : base(ordercode) { }

        #endregion

        #region "Public Properties"

        public override string Material
        {
            get { return MATERIAL_DEFAULT; }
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
                if (_Ordercode.GetPart("02").GetOption("02").CurrentPresentation != "")
                {
                    return Convert.ToDouble(_Ordercode.GetPart("02").GetOption("02").CurrentPresentation);
                }
                else
                {
                    return base.Height;
                }
            }
        }

        public override string Blatt110_Farbe2
        {
            get
            {
                // Three fixed presentations of option 02 of part 05 map to colour texts; any other
                // value falls through to the base class result.
                switch (_Ordercode.GetPart("05").GetOption("02").CurrentPresentation)
                {
                    case "0":
                        return "RAL 7011";
                    case "E6-C-0":
                        return "Aluminium";
                    case "Unfinished":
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
                // A part 01 signature presented as X gives LD\05-Deckenluftdurchlass-X.110.
                return String.Format(@"LD\05-Deckenluftdurchlass-{0}.110",
                                     _Ordercode.GetPart("01").CurrentSignature.Presentation);
            }
        }

        #endregion // "Public Properties"
    }
}
