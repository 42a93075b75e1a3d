/*
 * Filter type that always returns one fixed .110 file in the FILTER folder, whatever options the
 * order code holds.
 */
using CYSADEX.Core.Model.IOC;

namespace CYSADEX.VDIGenericData.Filter
{
    class VdiDataFilterDCA : VdiDataFilter
    {
        #region "Construction and Destruction"

        public VdiDataFilterDCA(IOrderCode ordercode) : base(ordercode) { }

        #endregion

        #region "Public Properties"

        public override string VDI110Filename
        {
            get
            {
                return DirectoryOfPart + "10-Kanalgehaeuse fuer Schwebstofffilter F383-ohne Filter.110";
            }
        }

        #endregion // "Public Properties"
    }
}
