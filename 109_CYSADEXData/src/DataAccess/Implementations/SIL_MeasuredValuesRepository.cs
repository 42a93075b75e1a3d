/*
 * Repository for SIL_MeasuredValuesLegacy rows, read as a whole, by condition, by ID, or by four
 * descriptive strings. Each call creates its own connection and passes it to a static method on
 * the model.
 */
using CYSADEX.Data.DataAccess.DataSource;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;
using System.Collections.Generic;


namespace CYSADEX.Data.DataAccess.Implementations
{
  public class SIL_MeasuredValuesRepository : Repository<SIL_MeasuredValuesLegacy>, ISIL_MeasuredValuesRepository
  {

    #region ISIL_MeasuredValuesRepository

    /// <summary>
    /// The four criteria go to the model in the order marketArea, type, thickness, construction;
    /// thickness is a string here, not a number, so callers must pass it in the text form the data
    /// uses.
    /// </summary>
    public SIL_MeasuredValuesLegacy Get(string marketArea, string type, string thickness, string construction)
    {
      var cnn = CreateConnection();

      return SIL_MeasuredValuesLegacy.Get(marketArea, type, thickness, construction, cnn);
    }

    #endregion


    #region IRepository

    public override IEnumerable<SIL_MeasuredValuesLegacy> GetAll()
    {
      return SIL_MeasuredValuesLegacy.GetList(CreateConnection());
    }

    public override IEnumerable<SIL_MeasuredValuesLegacy> Where(DataConditions.Interfaces.IWhereCondition whereCondition)
    {
      var cnn = CreateConnection();
      return SIL_MeasuredValuesLegacy.GetList(whereCondition, cnn);
    }

    #endregion


    public virtual SIL_MeasuredValuesLegacy GetByKey(int iD)
    {
      var cnn = CreateConnection();

      return SIL_MeasuredValuesLegacy.GetByKey(iD, cnn);
    }

  }
}
