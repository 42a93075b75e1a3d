/*
 * Repository for SeparatorLegacy rows, offering all rows, a filtered query and a lookup by
 * separator ID, each on a new connection.
 */
using CYSADEX.Data.DataAccess.DataSource;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;
using System.Collections.Generic;


namespace CYSADEX.Data.DataAccess.Implementations
{
  public class SeparatorRepository : Repository<SeparatorLegacy>, ISeparatorRepository
  {

    #region IRepository

    public override IEnumerable<SeparatorLegacy> GetAll()
    {
      return SeparatorLegacy.GetList(CreateConnection());
    }

    public override IEnumerable<SeparatorLegacy> Where(DataConditions.Interfaces.IWhereCondition whereCondition)
    {
      var cnn = CreateConnection();
      return SeparatorLegacy.GetList(whereCondition, cnn);
    }

    #endregion


    /// <summary>
    /// Single-row lookup by separator ID, delegated to SeparatorLegacy.GetByKey.
    /// </summary>
    public virtual SeparatorLegacy GetByKey(int separatorID)
    {
      var cnn = CreateConnection();

      return SeparatorLegacy.GetByKey(separatorID, cnn);
    }

  }
}
