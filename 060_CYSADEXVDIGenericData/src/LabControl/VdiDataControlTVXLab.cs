/*
 * Builds the .110 name and a Blatt800 code for lab volume flow controllers. The code joins the
 * series signature, width-height and the parts at indexes 2 and 3 when present.
 */
using System.Collections.Generic;
using CYSADEX.Core.Model.IOC;

namespace CYSADEX.VDIGenericData.LabControl
{
    class VdiDataControlTVXLab : VdiDataControl
    {
        #region "Construction and Destruction"

        public VdiDataControlTVXLab(IOrderCode ordercode)
            : base(ordercode)
        {
        }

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
                List<string> args = new List<string>();

                args.Add(SeriesSignature);

                string width = _Ordercode.GetPart("02").GetOption("01").CurrentPresentation;
                string height = _Ordercode.GetPart("02").GetOption("03").CurrentPresentation;
                // Width and height are always joined by a hyphen, so 300 and 200 give 300-200,
                // with no check on the series.
                args.Add(width + "-" + height);

                // The part at index 2 must be non-empty to count. The part at index 3 only has to
                // exist, so an empty one ends the code with a slash.
                if (_Ordercode.GetPart(2) != null && _Ordercode.GetPart(2).CurrentPresentation.Length > 0)
                {
                    args.Add(_Ordercode.GetPart(2).CurrentPresentation);
                }
                if (_Ordercode.GetPart(3) != null)
                {
                    args.Add(_Ordercode.GetPart(3).CurrentPresentation);
                }

                return string.Join(SEPERATOR, args);
            }
        }

        #endregion // "Public Properties"
    }
}
