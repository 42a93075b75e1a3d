/*
 * Serves Filter_Media_Aktivkohle rows as Legacy models. Its GetFilterData returns the first row
 * matching series, variant, dimension and filter class through FirstOrDefault.
 */
using System.Collections.Generic;
using CYSADEX.Data.DataAccess.Interfaces;
using Models = CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class Filter_Media_AktivkohleRepository : BaseRepository<Models.Filter_Media_Aktivkohle>, IFilter_Media_AktivkohleRepository
    {
        public Filter_Media_AktivkohleRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        public IEnumerable<Models.Filter_Media_AktivkohleLegacy> GetAll()
        {
            return base.GetAll();
        }

        public IEnumerable<Models.Filter_Media_AktivkohleLegacy> Where(DataConditions.Interfaces.IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        public Models.Filter_Media_AktivkohleLegacy GetFilterData(string serie, string variante, string abmessung, string filterklasse, int? filterTiefe, string filterPackage)
        {
            // When several rows share these four values, the row handed back is whichever the base
            // query yields first.
            return FirstOrDefault(f => f.Serie == serie 
                                    && f.Variante == variante
                                    && f.Abmessung == abmessung
                                    && f.Filterklasse == filterklasse);
        }

        private bool Compare(object value1,object value2)
        {
            if ((value1 != null && value1.Equals(value2)) || (value1 == null && value2 == null))
            {
                return true;
            }

            return false;
        }
    }
}
