/*
 * Variant of VdiDataControlVFC whose Blatt800 uses width by height and a fixed 00 segment in place
 * of a single size.
 */
using CYSADEX.Core.Model.IOC;

namespace CYSADEX.VDIGenericData.LabControl
{
    public class VdiDataControlVME : VdiDataControlVFC
    {
        #region "Construction and Destruction"

        public VdiDataControlVME(IOrderCode ordercode) : base(ordercode) { }

        #endregion

        #region "Public Properties"

        public override string Blatt800
        {
            get
            {
                string width = _Ordercode.GetPart("02").GetOption("01").CurrentPresentation;
                string height = _Ordercode.GetPart("02").GetOption("02").CurrentPresentation;
                string size = width + "x" + height;
                // For example, 600 and 300 give Series/600x300/00, followed by /component when a
                // control component is present.
                string blatt800 = Series + SEPERATOR + size + SEPERATOR + "00";
                string controlComponent = ControlComponent;
                if (string.IsNullOrEmpty(controlComponent))
                {
                    return blatt800;

                }
                return blatt800 + SEPERATOR + controlComponent;
            }
        }

        #endregion // "Public Properties"
    }
}
