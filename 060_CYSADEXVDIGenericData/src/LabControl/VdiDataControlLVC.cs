/*
 * Lab control type that adds no members of its own; everything comes from VdiDataControl and its
 * base.
 */
using CYSADEX.Core.Model.IOC;

namespace CYSADEX.VDIGenericData.LabControl
{
    public class VdiDataControlLVC : VdiDataControl
    {
        #region "Construction and Destruction"

        public VdiDataControlLVC(IOrderCode ordercode) : base(ordercode) { }

        #endregion
    }
}
