/*
 * Silencer type whose .110 name is the SD folder, a fixed prefix and the series alias. Every other
 * value stays neutral from VdiDataSilencers.
 */
using CYSADEX.Core;
using CYSADEX.Core.Model.IOC;

namespace CYSADEX.VDIGenericData.Silencers
{
    class VdiDataSilencerCF : VdiDataSilencers
    {
        #region "Construction and Destruction"

        public VdiDataSilencerCF(IOrderCode ordercode) : base(ordercode) {    }

        #endregion

        #region "Public Properties"

        public override string VDI110Filename
        {
            get
            {
                return DirectoryOfPart + @"14-Rohr-Schalldaempfer-" + _Ordercode.SerieAlias + ".110";
            }
        }

        #endregion // "Public Properties"
    }
}
