/*
 * Builds the .110 name and a Blatt800 code for TVXK style controllers. The code starts with the
 * series signature, then a size segment that depends on the series, then the parts at indexes 2
 * and 3 when present.
 */
using System.Collections.Generic;
using CYSADEX.Core.Model.IOC;

namespace CYSADEX.VDIGenericData.LabControl
{
    public class VdiDataControlTVXK : VdiDataControlTVJ
    {
        #region "Construction and Destruction"

        public VdiDataControlTVXK(IOrderCode ordercode) : base(ordercode) { }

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

                // For series TVLK-Lab-2014, options 01 and 03 are joined by a hyphen (for example
                // 300-200). Other series use option 01 alone, with null turned into empty.
                if (_Ordercode.Serie == "TVLK-Lab-2014")
                {
                    args.Add(_Ordercode.GetPart("02").GetOption("01").CurrentPresentation + "-" + _Ordercode.GetPart("02").GetOption("03").CurrentPresentation);
                }
                else
                {
                    args.Add(_Ordercode.GetPart("02").GetOption("01").CurrentPresentation ?? "");
                }
                
                // The part at index 2 is added only if present and non-empty. The part at index 3
                // is added whenever it exists, so an empty one leaves a trailing slash.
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
