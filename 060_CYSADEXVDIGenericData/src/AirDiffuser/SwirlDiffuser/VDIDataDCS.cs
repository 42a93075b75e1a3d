/*
 * Overrides Blatt800 to join the series alias, a fixed "-P", options 02 and 03 of part 01, and the
 * whole presentation of part 02.
 */
using CYSADEX.Core.Model.IOC;
using System.Text;

namespace CYSADEX.VDIGenericData.AirDiffuser.SwirlDiffuser
{
    class VdiDataDCS : VdiDataAirDiffuser
    {
        public VdiDataDCS(IOrderCode ordercode) : base(ordercode)
        {
        }

        public override string Blatt800
        {
            get
            {
                StringBuilder result = new StringBuilder(_Ordercode.SerieAlias + "-P");

                string option2 = _Ordercode.GetPart("01").GetOption("02").CurrentPresentation;
                string option3 = _Ordercode.GetPart("01").GetOption("03").CurrentPresentation;
                string option4 = _Ordercode.GetPart("02").CurrentPresentation;
                // Part 02 is read as a whole rather than through an option. Example: alias "X",
                // options "A" and "B", part 02 "300" give "X-P-A-B/300".
                result.AppendFormat("-{0}-{1}/{2}", option2, option3, option4);

                return result.ToString();
            }
        }
    }
}
