/*
 * Selects a ceiling air diffuser .110 file for TFP filter units from option 01 of part 01, using
 * the LD folder in place of the filter folder.
 */
using CYSADEX.Core.Model.IOC;

namespace CYSADEX.VDIGenericData.Filter
{
    class VdiDataFilterTFP : VdiDataFilter
    {
        #region "Construction and Destruction"

        public VdiDataFilterTFP(IOrderCode ordercode) : base(ordercode) 
        {
            // Replaces the inherited FILTER\ prefix after the base constructor has run, so every
            // getter on this instance uses LD\.
            DirectoryOfPart = @"LD\";
        }

        #endregion

        #region "Public Properties"

        public override string VDI110Filename
        {
            get
            {
                // TC-S, SC-S and SCR-S each map to one file; any other presentation returns an
                // empty string rather than null.
                switch (_Ordercode.GetOptionByReference("01", "01").CurrentPresentation)
                {
                    case "TC-S":
                        return DirectoryOfPart + "05-Deckenluftdurchlass-F620 Pharmazie-Reinraumdurchlass.110";
                    case "SC-S":
                        return DirectoryOfPart + "05-Deckenluftdurchlass-F622 Pharmazie-Reinraumdurchlass.110";
                    case "SCR-S":
                        return DirectoryOfPart + "05-Deckenluftdurchlass-F624 Pharmazie-Reinraumdurchlass.110";
                    default:
                        return string.Empty;
                }
            }
        }

        #endregion // "Public Properties"
    }
}
