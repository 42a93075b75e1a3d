/*
 * Reads Filter_Media rows as Legacy models and finds the first one that matches series, variant,
 * dimension, filter class, fold depth and filter package together, via FirstOrDefault.
 */
using System.Collections.Generic;
using CYSADEX.Data.DataAccess.Interfaces;
using Models = CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class Filter_MediaRepository : BaseRepository<Models.Filter_Media>, IFilter_MediaRepository
    {
        public Filter_MediaRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        public IEnumerable<Models.Filter_MediaLegacy> GetAll()
        {
            return base.GetAll();
        }

        public IEnumerable<Models.Filter_MediaLegacy> Where(DataConditions.Interfaces.IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        public Models.Filter_MediaLegacy GetFilterData(string serie, string variante, string abmessung, string filterklasse, int? faltenTiefe, string filterPackage)
        {
            // faltenTiefe is an int?, so the FT comparison is lifted: passing null does not skip
            // the fold-depth filter but, in C# comparison terms, matches only rows whose FT is
            // null.
            return FirstOrDefault(f => f.Serie == serie
                              && f.Variante == variante
                              && f.Abmessung == abmessung
                              && f.Filterklasse == filterklasse
                              && f.FT == faltenTiefe
                              && f.Filterpaket == filterPackage);
        }
    }
}
