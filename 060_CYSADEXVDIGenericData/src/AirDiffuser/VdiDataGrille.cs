/*
 * Supplies the drawing values for a ventilation grille from its order code. Length, height and
 * colour are read from parts 02 and 05 exactly as for the air diffuser, while the .110 file name
 * is built from the series alias. The alias also chooses the folder for that file.
 */
using System;
using CYSADEX.Core.Model.IOC;

namespace CYSADEX.VDIGenericData.AirDiffuser
{
    class VdiDataGrille : VdiDataBase
    {
        #region "Construction and Destruction"

        public VdiDataGrille(IOrderCode ordercode) : base(ordercode) { }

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
                // An empty height option returns the base class value instead of being parsed.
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
                // Only 0, E6-C-0 and Unfinished have their own colour text; every other
                // presentation uses the base class value.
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
                string filename;
                // The two X-GRILLE aliases select the XGrille folder and every other alias the LD
                // folder; for example, alias ABC gives LD\05-Lueftungsgitter-ABC.110. Both XGrille
                // cases build the same text, so another alias for that folder needs only one more
                // case label.
                switch (_Ordercode.SerieAlias)
                {
                    case "X-GRILLE-Cover":
                        filename = @"XGrille\05-Lueftungsgitter-" + _Ordercode.SerieAlias + ".110";
                        break;
                    case "X-GRILLE-Basic":
                        filename = @"XGrille\05-Lueftungsgitter-" + _Ordercode.SerieAlias + ".110";
                        break;
                    default:
                        filename = @"LD\05-Lueftungsgitter-" + _Ordercode.SerieAlias + ".110";
                        break;
                }
                return filename;
            }
        }

        #endregion // "Public Properties"
    }
}
