/*
 * Round fire damper with a fixed .110 file in the BSK folder. Its Blatt800 code is built from the
 * series, country, diameter, attached part and accessory read by the base class helpers.
 */
using System;
using CYSADEX.Core.Model.IOC;

namespace CYSADEX.VDIGenericData.FireDamper
{
    public class VdiDataFKRS_EU : VdiDataFireDamper
    {
        #region "Construction and Destruction"

        public VdiDataFKRS_EU(IOrderCode ordercode) : base(ordercode) { }

        #endregion

        #region "Public Properties"

        public override string VDI110Filename
        {
            get { return System.IO.Path.Combine(DirectoryOfFile, @"16-runde Brandschutzklappe-FKRS-EU.110"); }
        }

        public override string Blatt800
        {
            get
            {
	            // Accessory Z00 is left out, and any other accessory is added with a _/ prefix.
	            // For example, series FKRS-EU, country DE, diameter 200, no attached part and
	            // accessory Z01 give FKRS-EU-_/DE/200/_/Z01.
	            var accessory = GetAccessories() != "Z00" ? "_/" + GetAccessories() : string.Empty;
	            var attachesPart = GetAttachesPart() != string.Empty ? GetAttachesPart() + @"/" : string.Empty;
	            return GetSeries() + "-_/" + GetCountry() + "/" + Convert.ToString(Diameter) + "/" + attachesPart + accessory;
            }
        }

        #endregion // "Public Properties"
    }
}
