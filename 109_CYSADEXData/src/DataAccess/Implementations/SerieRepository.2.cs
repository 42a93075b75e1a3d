/*
 * Repository for SerieLegacy rows. Besides list and key lookups, it offers plug-in views that load
 * every series through GetAll and then filter and sort in memory with LINQ.
 */
using System.Collections.Generic;
using System.Linq;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class SerieRepository : Repository<SerieLegacy>, ISerieRepository
    {
        /// <summary>
        /// Drops series whose PlugInName is null or empty, then orders by PlugInName and, within
        /// one plug-in, by SerieAlias.
        /// </summary>
        public IEnumerable<SerieLegacy> GetSorted()
        {
            return GetAll().Where(i => !string.IsNullOrEmpty(i.PlugInName)).OrderBy(i => i.PlugInName).ThenBy(i => i.SerieAlias);
        }
        
        public IEnumerable<string> GetDistinctPlugins()
        {
            return GetSorted().Select(i => i.PlugInName).Distinct();
        }
        
        /// <summary>
        /// Matches with ==, an ordinal case-sensitive string compare, against every series,
        /// including those without a plug-in. Passing null returns the series whose PlugInName is
        /// null.
        /// </summary>
        public IEnumerable<SerieLegacy> GetByPlugin(string pluginName)
        {
            return GetAll().Where(i => i.PlugInName == pluginName);
        }
        
        public override IEnumerable<SerieLegacy> GetAll()
        {
            var connection = CreateConnection();
            return SerieLegacy.GetList(connection);
        }
        
        public override IEnumerable<SerieLegacy> Where(DataConditions.Interfaces.IWhereCondition whereCondition)
        {
            var connection = CreateConnection();
            return SerieLegacy.GetList(whereCondition, connection);
        }

        public virtual SerieLegacy GetByKey(int serieID)
        {
            var connection = CreateConnection();
            return SerieLegacy.GetByKey(serieID, connection);
        }
    }
}
