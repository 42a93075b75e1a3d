/*
 * Controller type that replaces both values of its TVJ base. The .110 name contains the series
 * signature, and Blatt800 joins a name chosen by cladding, the size option and option 01 of part
 * 04 with slashes.
 */
using System.Collections.Generic;
using CYSADEX.Core.Model.IOC;

namespace CYSADEX.VDIGenericData.LabControl
{
    public class VdiDataControlTASilenzio : VdiDataControlTVJ
    {
        public VdiDataControlTASilenzio(IOrderCode ordercode) : base(ordercode) { }

        public override string VDI110Filename
        {
            get { return @"VFC\35-Volumenstromregler-" + SeriesSignature + ".110"; }
        }

        public override string Blatt800
        {
            get
            {
                List<string> args = new List<string>();

                if (string.IsNullOrEmpty(Cladding))
                {
                    args.Add("TA-Silenzio");
                }
                else
                {
                    args.Add("TA-Silenzio-D");
                }
                args.Add(_Ordercode.GetPart("02").GetOption("01").CurrentPresentation);
                args.Add(_Ordercode.GetPart("04").GetOption("01").CurrentPresentation);
                // For example, no cladding, size 200 and a part 04 option presented as E0 give
                // TA-Silenzio/200/E0; a null entry would join as an empty segment.
                return string.Join(SEPERATOR, args);
            }
        }
    }
}
