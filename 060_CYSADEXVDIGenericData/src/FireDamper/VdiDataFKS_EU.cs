/*
 * Rectangular fire damper with a fixed .110 file. Its Blatt800 code joins series, country and
 * size, followed by the optional attached part and accessory, each of which ends with its own
 * slash.
 */
using System.IO;
using CYSADEX.Core.Model.IOC;

namespace CYSADEX.VDIGenericData.FireDamper
{
    public class VdiDataFKS_EU : VdiDataFireDamper
    {
        #region "Construction and Destruction"

        public VdiDataFKS_EU(IOrderCode ordercode) : base(ordercode) {    }

        #endregion

        #region "Public Properties"
        public override string VDI110Filename
        {
            get { return Path.Combine(DirectoryOfFile, @"16-eckige Brandschutzklappe-FKS-EU.110"); }
        }

        public override string Blatt800
        {
             get
             {
                 // Z00 is dropped. For example, FKS-EU, DE, size 400x300, an empty attached part
                 // and accessory Z01 give FKS-EU/DE/400x300/Z01/, with a trailing slash.
                 string accessory = GetAccessories() != "Z00" ? GetAccessories() + @"/" : string.Empty;
                 string attachesPart = GetAttachesPart() != string.Empty ? GetAttachesPart() + @"/" : string.Empty;
                 return GetSeries() + "/" + GetCountry() + "/" + Size + "/" + attachesPart + accessory;
             }
        }

        #endregion // "Public Properties"
    }
}
