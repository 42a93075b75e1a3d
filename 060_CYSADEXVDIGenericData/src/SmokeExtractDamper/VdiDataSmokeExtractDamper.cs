/*
 * Smoke extract damper type whose .110 file lies in the BSK folder and is named after the series
 * alias. Its material is empty, and other values come from the base class.
 */
using CYSADEX.Core;
using CYSADEX.Core.Model.IOC;

namespace CYSADEX.VDIGenericData.SmokeExtractDamper
{
    class VdiDataSmokeExtractDamper : VdiDataBase
    {
        public VdiDataSmokeExtractDamper(IOrderCode ordercode) : base(ordercode) { }

        public override string VDI110Filename
        {
            get { return string.Format(@"BSK\16-Entrauchungsklappe-{0}.110", _Ordercode.SerieAlias); }
        }

        public override string Material
        {
            get { return string.Empty; }
        }
    }
}
