/*
 * Looks up fire damper calculation data by translating a series name and a size into the series
 * identifier and the size text stored in the table. A missing diameter selects the rectangular
 * form, width by height, and a present diameter selects the round form. The public method only
 * forwards to the private one, which filters with Where and then accepts at most one match.
 */
using CYSADEX.Data.DataAccess;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Data;


namespace CYSADEX.Data.EFCore.Repositories
{
    public class FireDampers_DataRepository : BaseRepository<FireDampers_Data>, IFireDampers_DataRepository
    {
        public FireDampers_DataRepository(CysadexCoreDbContext dbContext) : base(dbContext) { }

        public IEnumerable<FireDampers_DataLegacy> GetAll()
        {
            return base.GetAll();
        }

        public IEnumerable<FireDampers_DataLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }


        public FireDampers_DataLegacy GetCalcDataBySize(string serie, int? durchmesser, int? hoehe, int? breite, bool isLipSealRegion)
        {
            return GetCalcDataBySizeInternal(serie, durchmesser, hoehe, breite, isLipSealRegion);
        }

        private FireDampers_DataLegacy GetCalcDataBySizeInternal(string serie, int? diameter, int? height, int? width, bool isLipSealRegion)
        {
            string size = string.Empty;
            string serieIdent = string.Empty;
            // Rectangular case: width 400 and height 200 give the text '400x200', single quotes
            // included, and a null width or height formats as empty. The identifier ignores serie
            // except for the two named series, so any other value becomes FK-EU-LD or FK-EU-AD
            // depending on isLipSealRegion. serie must not be null here.
            if (!diameter.HasValue)
            {
                size = string.Format("'{0}x{1}'", width, height);
                if (serie.Equals("FK-EU-Airtransfer"))
                {
                    serieIdent = "FK-EU";
                }
                else
                    serieIdent = (serie == "FKS-EU") ? "FKS-EU" : string.Format("FK-EU-{0}", isLipSealRegion ? "LD" : "AD");
            }
            else
            {
                // Round case: diameter 250 with serie FKS-EU gives size '250' and identifier FKS.
                size = string.Format("'{0}'", diameter);
                serieIdent = serie.Replace("-EU", string.Empty);
            }

            IEnumerable<FireDampers_Data> records = this.Where(x => x.Serie == serieIdent && x.Size == size);

            // Several matches throw a DataException; none returns null.
            if (records.Count() > 1)
                throw new DataException("No data available  for " + serieIdent + "  with size " + size + " exists.");
            else if (records.Count() == 0)
                return null;
            else
                return records.First();
        }
    }
}
