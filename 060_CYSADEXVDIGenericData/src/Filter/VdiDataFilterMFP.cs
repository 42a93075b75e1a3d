/*
 * Filter type whose .110 file name is always the same fixed file in the FILTER folder; all other
 * values stay neutral from VdiDataFilter.
 */
using CYSADEX.Core.Model.IOC;

namespace CYSADEX.VDIGenericData.Filter
{
    public class VdiDataFilterMFP : VdiDataFilter
    {
        #region "Construction and Destruction"

        public VdiDataFilterMFP(IOrderCode ordercode) : base(ordercode) { }

        #endregion

        #region "Public Properties"

        public override string VDI110Filename
        {
            get 
            {
                return DirectoryOfPart + "10-Plisseefilter-Platten-E11 gem_ DIN EN 1822.110"; 
            }
        }

        #endregion // "Public Properties"
    }
}
