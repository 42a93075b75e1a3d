/*
 * Two louvre damper types that both use the whole order code presentation as Blatt800. One always
 * uses a fixed JZ-LL .110 file, while the other puts the series signature into the file name.
 */
using CYSADEX.Core.Model.IOC;

namespace CYSADEX.VDIGenericData.LabControl
{
    public class VdiDataControlJZ_LL : VdiDataControl
    {
        #region "Construction and Destruction"

        public VdiDataControlJZ_LL(IOrderCode ordercode) : base(ordercode) { }

        #endregion

        #region "Public Properties"

        public override string Blatt800
        {
            get { return _Ordercode.CurrentPresentation; }
        }

        public override string VDI110Filename
        {
            // The literal must match the file name exactly, spaces included, and it does not
            // depend on the series.
            get { return DirectoryOfPart + @"35-Jalousieklappe-JZ-LL  JZ-LL-A2.110"; }
        }

        #endregion // "Public Properties"
    }

    public class VdiDataControlJZ_LL_AL : VdiDataControl
    {
        #region "Construction and Destruction"

        public VdiDataControlJZ_LL_AL(IOrderCode ordercode) : base(ordercode) { }

        #endregion

        #region "Public Properties"

        public override string Blatt800
        {
            get { return _Ordercode.CurrentPresentation; }
        }

        public override string VDI110Filename
        {
            // With SeriesSignature in the name, an -Ex series uses the same file as its plain
            // series.
            get { return DirectoryOfPart + "35-Jalousieklappe-" + SeriesSignature + ".110"; }
        }

        #endregion // "Public Properties"
    }
}
