/*
 * Shut-off damper type whose .110 name comes from the series signature and whose Blatt800 comes
 * from the base class, except for one size.
 */
using System;
using CYSADEX.Core.Model.IOC;

namespace CYSADEX.VDIGenericData.LabControl
{
    public class VdiDataControlAKK : VdiDataControl
    {
        #region "Construction and Destruction"

        public VdiDataControlAKK(IOrderCode ordercode) : base(ordercode) { }

        #endregion

        #region "Public Properties"

        public override string VDI110Filename
        {
            get { return DirectoryOfPart + @"35-Absperrklappe-" + SeriesSignature + ".110"; }
        }

        public override string Blatt800
        {
            get
            {
                // Presentation 400 of option 01 of part 02 throws because no drawing exists for
                // it; any other value returns the base value, which is empty.
                if(_Ordercode.GetPart("02").GetOption("01").CurrentPresentation == "400") throw new Exception("No drawing for this variant available");
                return base.Blatt800;
            }
        }

        #endregion // "Public Properties"

    }
}
