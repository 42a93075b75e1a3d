/*
 * Fire damper type with a fixed K90 .110 file and a Blatt800 code that begins with a constant
 * series text instead of GetSeries.
 */
using System.IO;
using CYSADEX.Core.Model.IOC;

namespace CYSADEX.VDIGenericData.FireDamper
{
    public class VdiDataFK_EU : VdiDataFireDamper
    {
        #region "Construction and Destruction"

        public VdiDataFK_EU(IOrderCode ordercode) : base(ordercode) {  }

        #endregion

        #region "Public Properties"
        public override string VDI110Filename
        {
            get { return Path.Combine(DirectoryOfFile, @"16-eckige Brandschutzklappe-FK-K90.110"); }
        }

        public override string Blatt800
        {
            // Unlike its sibling types, this always appends the accessory, even Z00; for example,
            // size 400x300 with Z00 gives FK-K90-_/400x300/_/Z00.
            get { return "FK-K90-_/" + Size + @"/_/" + GetAccessories(); }
        }

        #endregion // "Public Properties"
    }
}
