/*
 * Treats a DID_F unit as an air-water system whose Blatt800 is always empty, keeping the inherited
 * file name and material.
 */
using CYSADEX.Core;
using CYSADEX.Core.Model.IOC;

namespace CYSADEX.VDIGenericData.AirWaterSystem
{
    class VdiDataDID_F : VdiDataAirWaterSystem
    {
        public VdiDataDID_F(IOrderCode ordercode) : base(ordercode) { }

        public override string Blatt800
        {
            get
            {
                return string.Empty;
            }
        }
    }
}
