/*
 * Repository for SpecificationTextsLegacy rows, looked up by ID, language or series, as a
 * DataTable, or by series plus language. Each method builds its conditions from the model's Column
 * enum and passes them, with a new connection, to the model's static loaders. The single-key
 * lookups and GetSpecificationText are virtual, so SpecificationTextsRepositoryCache can wrap
 * them.
 */
using CYSADEX.Data.DataAccess.DataSource;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.Models;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using CYSADEX.Data.DataConditions.Interfaces;


namespace CYSADEX.Data.DataAccess.Implementations
{
  public class SpecificationTextsRepository : Repository<SpecificationTextsLegacy>, ISpecificationTextsRepository
  {

    #region ISpecificationTextsRepository

    /// <summary>
    /// Uses the model's GetByID; the model's GetByKey takes the four-part key in the overload at
    /// the end.
    /// </summary>
    public virtual SpecificationTextsLegacy GetByKey(int iD)
    {
      var cnn = CreateConnection();

      return SpecificationTextsLegacy.GetByID(iD, cnn);
    }

    public virtual IEnumerable<SpecificationTextsLegacy> GetByLanguage(string language)
    {
      // Returns all rows of one language, sorted by Serie.
      return SpecificationTextsLegacy.GetList(
        new EqualCondition(SpecificationTextsLegacy.Column.Language, language),
        CreateConnection()).OrderBy(i => i.Serie);
    }

    public virtual IEnumerable<SpecificationTextsLegacy> GetBySeries(string series)
    {
      return SpecificationTextsLegacy.GetList(
        new EqualCondition(SpecificationTextsLegacy.Column.Serie, series),
        CreateConnection())
        .OrderBy(i => i.Serie);
    }

    /// <summary>
    /// Same filter as GetBySeries, but returned as a DataTable and without sorting.
    /// </summary>
    public virtual DataTable GetTableBySeries(string series)
    {
      return SpecificationTextsLegacy.GetTable(
        new EqualCondition(SpecificationTextsLegacy.Column.Serie, series),
        CreateConnection());
    }

    public virtual SpecificationTextsLegacy GetSpecificationText(string serie, string language)
    {
      // Any exception from building or running the query is swallowed and becomes the null below,
      // so a failure looks the same as a missing text.
      try
      {
        // Both conditions must hold; the first matching row is returned, or null when none
        // matches.
        return SpecificationTextsLegacy.GetList(
          new AndCondition(new IWhereCondition[] {
            new EqualCondition(SpecificationTextsLegacy.Column.Serie, serie),
            new EqualCondition(SpecificationTextsLegacy.Column.Language, language) }),
          CreateConnection()).FirstOrDefault();
      }
      catch
      {
      }

      return null;
    }

    #endregion


    #region IRepository

    public override IEnumerable<SpecificationTextsLegacy> GetAll()
    {
      return SpecificationTextsLegacy.GetList(CreateConnection());
    }

    public override IEnumerable<SpecificationTextsLegacy> Where(IWhereCondition whereCondition)
    {
      var cnn = CreateConnection();
      return SpecificationTextsLegacy.GetList(whereCondition, cnn);
    }

    #endregion


    /// <summary>
    /// Four-part key passed in the order ID, valid flag, language, serie.
    /// </summary>
    public virtual SpecificationTextsLegacy GetByKey(int iD, bool valid, string language, string serie)
    {
      var cnn = CreateConnection();
      return SpecificationTextsLegacy.GetByKey(iD, valid, language, serie, cnn);
    }

  }
}
