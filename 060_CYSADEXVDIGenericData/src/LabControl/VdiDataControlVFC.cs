/*
 * Volume flow controller type whose .110 name comes from the series signature and whose Blatt800
 * joins series, size and an optional control component. VdiDataControlVFR and VdiDataControlVME
 * derive from it.
 */
using CYSADEX.Core.Model.IOC;

namespace CYSADEX.VDIGenericData.LabControl
{
    public class VdiDataControlVFC : VdiDataControlTVJ
    {
        #region "Construction and Destruction"

        public VdiDataControlVFC(IOrderCode ordercode) : base(ordercode) { }

        #endregion

        #region "Public Properties"

        public override string VDI110Filename
        {
            get { return DirectoryOfPart + @"35-Volumenstromregler-" + SeriesSignature + ".110"; }
        }

        public override string Blatt800
        {
            get
            {
                string size = _Ordercode.GetPart("02").GetOption("01").CurrentPresentation;
                string series = Series + SEPERATOR + size;
                string controlComponent = ControlComponent;
                // For example, series S and size 250 give S/250 when no control component is
                // present, and S/250/E0 with component E0.
                if (string.IsNullOrEmpty(controlComponent))
                {
                    return series;
                }
                return series + SEPERATOR + controlComponent;
            }
        }

        #endregion // "Public Properties"
    }
}
