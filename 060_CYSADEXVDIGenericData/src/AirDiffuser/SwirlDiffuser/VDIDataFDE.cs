/*
 * Overrides Blatt800: the series alias with a fixed "-_", then option 03, an optional M flag and
 * part 02's option 01.
 */
using CYSADEX.Core.Model.IOC;
using System.Text;

namespace CYSADEX.VDIGenericData.AirDiffuser.SwirlDiffuser
{
    class VdiDataFDE : VdiDataAirDiffuser
    {
        public VdiDataFDE(IOrderCode ordercode) : base(ordercode)
        {
        }

        public override string Blatt800
        {
            get
            {
                StringBuilder result = new StringBuilder(_Ordercode.SerieAlias + "-_");

                string option3 = _Ordercode.GetPart("01").GetOption("03").CurrentPresentation;
                // Option 03 is appended in full after a dash.
                result.AppendFormat("-{0}", option3);

                string option4 = _Ordercode.GetPart("01").GetOption("04").CurrentPresentation;
                // A null or blank option 04 adds nothing; otherwise any M in it adds "-M".
                if (!string.IsNullOrWhiteSpace(option4) && option4.Contains("M"))
                {
                    result.AppendFormat("-{0}", "M");
                }
                string option2 = _Ordercode.GetPart("02").GetOption("01").CurrentPresentation;
                // Example: alias "X", option 03 "Q2", option 04 "M1", part 02 "600" give
                // "X-_-Q2-M/600".
                result.AppendFormat("/{0}", option2);
                return result.ToString();
            }
        }
    }
}
