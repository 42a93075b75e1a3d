/*
 * Treats a DR30 unit as an air-water system whose Blatt800 is always empty, while the file name
 * and material come from VdiDataAirWaterSystem.
 */
using CYSADEX.Core;
using CYSADEX.Core.Model.IOC;

namespace CYSADEX.VDIGenericData.AirWaterSystem
{
    class VdiDataDR30 : VdiDataAirWaterSystem
    {
        public VdiDataDR30(IOrderCode ordercode) : base(ordercode) { }

        #region "Public Properties"

        public override string Blatt800
        {
            get
            {
                return string.Empty;
            }
        }

        #endregion // "Public Properties"
    }
}
