/*
 * Controller type whose Blatt800 is the whole order code presentation and whose .110 name contains
 * the series signature.
 */
using CYSADEX.Core.Model.IOC;

namespace CYSADEX.VDIGenericData.LabControl
{
    public class VdiDataControlVFL : VdiDataControl
    {
        #region "Construction and Destruction"

        public VdiDataControlVFL(IOrderCode ordercode) : base(ordercode) { }

        #endregion

        #region "Public Properties"

        public override string Blatt800
        {
            get { return _Ordercode.CurrentPresentation; }
        }

        public override string VDI110Filename
        {
            get { return DirectoryOfPart + @"35-Volumenstromregler-" + SeriesSignature + ".110"; }
        }

        #endregion // "Public Properties"
    }
}
