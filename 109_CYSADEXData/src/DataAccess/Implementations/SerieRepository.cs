/*
 * Repository for SerieLegacy rows that adds plug-in views computed in memory over GetAll: rows
 * that have a plug-in name in sorted order, the distinct plug-in names, and the rows of one
 * plug-in. Each of these views loads every row again on each call.
 */
using CYSADEX.Data.DataAccess.DataSource;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.Models;
using System;
using System.Linq;
using System.Collections.Generic;
using CYSADEX.Data.DataConditions.Interfaces;


namespace CYSADEX.Data.DataAccess.Implementations
{
  /// <summary>
  /// Because of this attribute, code that uses the class compiles with a warning.
  /// </summary>
  [System.Obsolete("For new implementations use SerieRepository from Net.Core* project")]
  public class SerieRepository : Repository<SerieLegacy>, ISerieRepository
  {
    public IEnumerable<SerieLegacy> GetSorted()
    {
      // Rows with a null or empty PlugInName are dropped; the rest sort by PlugInName, and ties
      // sort by SerieAlias.
      return GetAll()
      .Where(i => !String.IsNullOrEmpty(i.PlugInName))
      .OrderBy(i => i.PlugInName)
      .ThenBy(i => i.SerieAlias);
    }


    public IEnumerable<string> GetDistinctPlugins()
    {
      // Since GetSorted drops empty names, this sequence never contains null or empty strings.
      return GetSorted().Select(i => i.PlugInName).Distinct();
    }


    public IEnumerable<SerieLegacy> GetByPlugin(string pluginName)
    {
      // Uses string ==, so the match is case-sensitive, and a null pluginName matches the rows
      // whose PlugInName is null.
      return GetAll().Where(i => i.PlugInName == pluginName);
    }


    #region IRepository

    public override IEnumerable<SerieLegacy> GetAll()
    {
      return SerieLegacy.GetList(CreateConnection());
    }

    public override IEnumerable<SerieLegacy> Where(IWhereCondition whereCondition)
    {
      var cnn = CreateConnection();
      return SerieLegacy.GetList(whereCondition, cnn);
    }

    #endregion


    public virtual SerieLegacy GetByKey(int serieID)
    {
      var cnn = CreateConnection();

      return SerieLegacy.GetByKey(serieID, cnn);
    }

    public bool ExistsInMarketArea(int seriesId, string marketArea)
    {
      throw new System.NotImplementedException();
    }
  }
}
