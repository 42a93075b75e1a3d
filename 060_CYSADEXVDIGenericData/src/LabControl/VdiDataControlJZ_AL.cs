/*
 * Louvre damper type whose Blatt800 is the whole order code presentation; a series signature S
 * gives the file VFC\35-Jalousieklappe-S.110.
 */
using CYSADEX.Core.Model.IOC;

namespace CYSADEX.VDIGenericData.LabControl
{
    public class VdiDataControlJZ_AL : VdiDataControl
    {
        #region "Construction and Destruction"

        public VdiDataControlJZ_AL(IOrderCode ordercode) : base(ordercode) { }

        #endregion

        #region "Public Properties"

        public override string Blatt800
        {
            get { return _Ordercode.CurrentPresentation; }
        }

        public override string VDI110Filename
        {
            get { return DirectoryOfPart + "35-Jalousieklappe-" + SeriesSignature + ".110"; }
        }

        #endregion // "Public Properties"
    }
}
