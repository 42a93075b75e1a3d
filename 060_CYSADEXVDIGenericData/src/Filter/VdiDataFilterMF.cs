/*
 * Filter type whose .110 file name is always the same fixed file in the FILTER folder; all other
 * values stay neutral from VdiDataFilter.
 */
using CYSADEX.Core.Model.IOC;

namespace CYSADEX.VDIGenericData.Filter
{
    class VdiDataFilterMF : VdiDataFilter
    {
        #region "Construction and Destruction"

        public VdiDataFilterMF(IOrderCode ordercode) : base(ordercode) { }

        #endregion

        #region "Public Properties"

        public override string VDI110Filename
        {
            get
            {
                return DirectoryOfPart + "10-Aufnahmerahmen fuer Plisseefilter-Einsaetze F250-ohne Filter.110";
            }
        }

        #endregion // "Public Properties"
    }
}
