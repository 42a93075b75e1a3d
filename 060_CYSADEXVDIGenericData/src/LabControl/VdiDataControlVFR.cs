/*
 * Adds nothing to VdiDataControlVFC, so its file name and Blatt800 are built the same way.
 */
using CYSADEX.Core.Model.IOC;

namespace CYSADEX.VDIGenericData.LabControl
{
    public class VdiDataControlVFR : VdiDataControlVFC
    {
        #region "Construction and Destruction"

        public VdiDataControlVFR(IOrderCode ordercode) : base(ordercode) { }

        #endregion
    }
}
