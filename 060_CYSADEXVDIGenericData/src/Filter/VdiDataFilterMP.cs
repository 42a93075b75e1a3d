/*
 * Filter type with a constant .110 file name in the FILTER folder; dimensions, colours and
 * Blatt800 stay neutral from VdiDataFilter.
 */
using CYSADEX.Core.Model.IOC;

namespace CYSADEX.VDIGenericData.Filter
{
    class VdiDataFilterMP : VdiDataFilter
    {
        #region "Construction and Destruction"

        public VdiDataFilterMP(IOrderCode ordercode) : base(ordercode) { }

        #endregion

        #region "Public Properties"

        public override string VDI110Filename
        {
            get
            {
				return DirectoryOfPart + "10-Aufnahmeplatten fuer Aktivkohle-Patronen F270-ohne Filter.110";
            }
        }

        #endregion // "Public Properties"
    }
}
