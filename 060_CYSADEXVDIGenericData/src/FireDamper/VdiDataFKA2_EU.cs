/*
 * Fire damper type whose .110 name is the fixed FKA2-EU file in the BSK folder; dimensions, size
 * and Blatt800 come from VdiDataFireDamper.
 */
using System.IO;
using CYSADEX.Core.Model.IOC;

namespace CYSADEX.VDIGenericData.FireDamper
{
    public class VdiDataFKA2_EU : VdiDataFireDamper
    {
        #region "Construction and Destruction"

        public VdiDataFKA2_EU(IOrderCode ordercode) : base(ordercode) {  }

        #endregion

        #region "Public Properties"

        public override string VDI110Filename
        {
            get { return System.IO.Path.Combine(DirectoryOfFile, @"16-eckige Brandschutzklappe-FKA2-EU.110"); }
        }

        #endregion // "Public Properties"
    }
}
