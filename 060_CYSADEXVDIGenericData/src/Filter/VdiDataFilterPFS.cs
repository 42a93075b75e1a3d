/*
 * Derives a bag filter .110 file name from the ISO 16890 class selected in the order code. The
 * signature keys of options 01 and 02 of part 01 form a class text, which maps to the M5, M6 or F7
 * text used in the file name.
 */
using CYSADEX.Core.Model.IOC;

namespace CYSADEX.VDIGenericData.Filter
{
    public class VdiDataFilterPFS : VdiDataFilter
    {
        #region "Construction and Destruction"

        public VdiDataFilterPFS(IOrderCode ordercode) : base(ordercode) { }

        #endregion

        #region "Public Properties"

        public override string VDI110Filename
        {
            get
            {
                string klasse = string.Empty;

                IOrderCodeOption filterClass = _Ordercode.GetOptionByReference("01", "01");
                string pm10 = filterClass.CurrentSignature.SignaturKey;
                IOrderCodeOption efficiency = _Ordercode.GetOptionByReference("01", "02");
                string eee = efficiency.CurrentSignature.SignaturKey;
                // The keys are joined with a hyphen; for example, ePM10 and 60% give ePM10-60%,
                // which maps to M5 and to FILTER\10-Beutelfilter-Einsaetze-M5 gem_ DIN EN 779.110.
                string ISO16890Class = pm10+'-'+eee;
                
                switch (ISO16890Class)
                {
                    case "ePM10-60%":
                        klasse = "M5";
                        break;

                    case "ePM10-75%":
                        klasse = "M6";
                        break;

                    case "ePM1-60%":
                        klasse = "F7";
                        break;

                    default:
                        // Any other combination throws NotSupportedException naming that
                        // combination, so an unmapped class never yields a file name.
                        throw new System.NotSupportedException("ISO16890 classification '" + ISO16890Class + "' not supported!");
                }

                return DirectoryOfPart + "10-Beutelfilter-Einsaetze-" + klasse + " gem_ DIN EN 779.110";
            }
        }
        #endregion // "Public Properties"
    }
}
