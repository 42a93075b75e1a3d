/*
 * Supplies the values for air-water system units: no material, the base Blatt800 value, and a .110
 * file name in the LW folder built from the series alias.
 */
using System;
using CYSADEX.Core;
using CYSADEX.Core.Model.IOC;

namespace CYSADEX.VDIGenericData.AirWaterSystem
{
    class VdiDataAirWaterSystem : VdiDataBase
    {
        #region "Construction and Destruction"

        public VdiDataAirWaterSystem(IOrderCode ordercode) : base(ordercode) { }

        #endregion

        #region "Public Properties"

        public override string Material
        {
            get { return string.Empty; }
        }

        /// <summary>
        /// Passes the base value through, so VdiDataDID_F and VdiDataDR30 can override it again
        /// with an empty string.
        /// </summary>
        public override string Blatt800
        {
            get { return base.Blatt800; }
        }

        public override string VDI110Filename
        {
            get
            {
                return String.Format(@"LW\05-Luft-Wasser-System-{0}.110", _Ordercode.SerieAlias);
            }
        }

        #endregion // "Public Properties"
    }
}
