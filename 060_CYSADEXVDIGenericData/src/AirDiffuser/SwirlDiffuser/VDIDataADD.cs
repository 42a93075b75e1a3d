/*
 * Builds the Blatt800 string from the series alias and options of parts 01 and 02, keeping all
 * other data from VdiDataAirDiffuser.
 */
using CYSADEX.Core.Model.IOC;
using System;
using System.Linq;
using System.Text;

namespace CYSADEX.VDIGenericData.AirDiffuser.SwirlDiffuser
{
    internal class VdiDataADD : VdiDataAirDiffuser
    {
        public VdiDataADD(IOrderCode ordercode) : base(ordercode)
        {
        }

        public override string Blatt800
        {
            get
            {
                StringBuilder result = new StringBuilder(_Ordercode.SerieAlias);

                string option1 = _Ordercode.GetPart("01").GetOption("01").CurrentPresentation;
                string option3 = _Ordercode.GetPart("01").GetOption("03").CurrentPresentation;
                // Only the last character of option 03 is used, so an empty presentation makes
                // Last() throw. Example: alias "X", option 01 "A", option 03 "Q2" give "X-A-_2".
                result.AppendFormat("-{0}-_{1}", option1, option3.Last());

                string option4 = _Ordercode.GetPart("01").GetOption("04").CurrentPresentation;
                // Any M anywhere in option 04 adds "-M"; a null or blank option adds nothing.
                if (!String.IsNullOrWhiteSpace(option4) && option4.Contains("M"))
                {
                    result.AppendFormat("-{0}", "M");
                }
                string option2 = _Ordercode.GetPart("02").GetOption("01").CurrentPresentation;
                // Part 02's option 01 always follows a slash, e.g. completing "X-A-_2-M/600".
                result.AppendFormat("/{0}", option2);

                return result.ToString();
            }
        }
    }
}
