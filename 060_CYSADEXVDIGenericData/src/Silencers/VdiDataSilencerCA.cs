/*
 * Silencer type whose .110 file lies in the SD folder and is named after the series alias, for
 * example SD\14-Rohr-Schalldaempfer-ABC.110 for alias ABC.
 */
using CYSADEX.Core;
using CYSADEX.Core.Model.IOC;

namespace CYSADEX.VDIGenericData.Silencers
{
    class VdiDataSilencerCA : VdiDataSilencers
    {
        #region "Construction and Destruction"

        public VdiDataSilencerCA(IOrderCode ordercode) : base(ordercode) {    }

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
