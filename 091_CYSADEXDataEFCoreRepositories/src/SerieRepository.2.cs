/*
 * Reads Serie rows and returns them as SerieLegacy, adding plug-in based views on top of the base
 * listing. GetSorted and GetByPlugin filter through the base predicate Where, and
 * GetDistinctPlugins projects the full listing.
 */
using CYSADEX.Core.Extensions;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;
using System.Collections.Generic;
using System.Linq;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class SerieRepository : BaseRepository<Serie>, ISerieRepository
    {
        public SerieRepository(CysadexCoreDbContext dbContext)
            : base(dbContext)
        {
        }

        public IEnumerable<SerieLegacy> GetAll()
        {
            return base.GetAll();
        }

        public IEnumerable<SerieLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        public SerieLegacy GetByKey(int serieID)
        {
            return this.First(x => x.SerieID == serieID);
        }

        public IEnumerable<SerieLegacy> GetSorted()
        {
            // Entries with a null or empty PlugInName are dropped. The rest are sorted by
            // PlugInName and then by SerieAlias within each plug-in.
            return Where(x => !string.IsNullOrEmpty(x.PlugInName)).OrderBy(i => i.PlugInName).ThenBy(i => i.SerieAlias);
        }

        public IEnumerable<string> GetDistinctPlugins()
        {
            // The full list is not filtered, so a null or empty PlugInName can appear as one of
            // the values. Distinct uses default string equality, which is case-sensitive.
            return GetAll().Select(i => i.PlugInName).Distinct();
        }

        public IEnumerable<SerieLegacy> GetByPlugin(string pluginName)
        {
            // Plain equality, so the plug-in name must match exactly, including case.
            return Where(i => i.PlugInName == pluginName);
        }
    }
}
