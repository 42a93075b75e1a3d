/*
 * Two louvre damper types that both use the whole order code presentation as Blatt800. One always
 * uses the fixed JZ-HL .110 file, while the other puts the series signature into the file name.
 */
using CYSADEX.Core.Model.IOC;

namespace CYSADEX.VDIGenericData.LabControl
{
    public class VdiDataControlJZ_HL : VdiDataControl
    {
        #region "Construction and Destruction"

        public VdiDataControlJZ_HL(IOrderCode ordercode) : base(ordercode) { }

        #endregion

        #region "Public Properties"

        public override string Blatt800
        {
            get { return _Ordercode.CurrentPresentation; }
        }

        public override string VDI110Filename
        {
            // Fixed name, whatever the order code's series.
            get { return DirectoryOfPart + @"35-Jalousieklappe-JZ-HL.110"; }
        }

        #endregion // "Public Properties"
    }

    public class VdiDataControlJZ_HL_AL : VdiDataControl
    {
        #region "Construction and Destruction"

        public VdiDataControlJZ_HL_AL(IOrderCode ordercode) : base(ordercode) { }

        #endregion

        #region "Public Properties"

        public override string Blatt800
        {
            get { return _Ordercode.CurrentPresentation; }
        }

        public override string VDI110Filename
        {
            // The name follows SeriesSignature, so an -Ex variant shares the file of its plain
            // series.
            get { return DirectoryOfPart + "35-Jalousieklappe-" + SeriesSignature + ".110"; }
        }

        #endregion // "Public Properties"
    }
}
