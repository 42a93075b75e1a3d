/*
 * Chooses one of two filter .110 files in the FILTER folder from option 02 of part 02 of the order
 * code.
 */
using CYSADEX.Core.Model.IOC;

namespace CYSADEX.VDIGenericData.Filter
{
    class VdiDataFilterKSF : VdiDataFilter
    {
        #region "Construction and Destruction"

        public VdiDataFilterKSF(IOrderCode ordercode) : base(ordercode) { }

        #endregion

        #region "Public Properties"

        public override string VDI110Filename
        {
            get
            {
                // Only the presentations 378 and 520 are mapped; any other value returns null
                // rather than an empty string, so callers must handle null.
                switch (_Ordercode.GetOptionByReference("02", "02").CurrentPresentation)
                {
                    case "378":
                        return DirectoryOfPart + "10-Kanal-Schwebstofffilter F352-ohne Filter.110";
                    case "520":
                        return DirectoryOfPart + "10-Kanal-Schwebstofffilter F353-ohne Filter.110";
                    default:
                        return null;
                }
            }
        }

        #endregion // "Public Properties"
    }
}
