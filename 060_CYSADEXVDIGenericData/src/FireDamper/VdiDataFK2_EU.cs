/*
 * Fire damper type whose .110 name is Path.Combine of the BSK folder and a fixed FKA2-EU file; all
 * other values come from VdiDataFireDamper.
 */
using CYSADEX.Core.Model.IOC;

namespace CYSADEX.VDIGenericData.FireDamper
{
    public class VdiDataFK2_EU : VdiDataFireDamper
    {
        #region "Construction and Destruction"

        public VdiDataFK2_EU(IOrderCode ordercode) : base(ordercode) {}

        #endregion

        #region "Public Properties"

        public override string VDI110Filename
        {
            get { return System.IO.Path.Combine(DirectoryOfFile, @"16-eckige Brandschutzklappe-FKA2-EU.110"); }
        }

        #endregion // "Public Properties"
    }
}
