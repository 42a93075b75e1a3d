/*
 * Repository for StandardVariantsLegacy rows offering all rows, a filtered Where and a lookup by
 * id, each delegated with a new connection to the model's static methods.
 */
using CYSADEX.Data.DataAccess.DataSource;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;
using System.Collections.Generic;


namespace CYSADEX.Data.DataAccess.Implementations
{
  public class StandardVariantsRepository : Repository<StandardVariantsLegacy>, IStandardVariantsRepository
  {

    #region IRepository

    public override IEnumerable<StandardVariantsLegacy> GetAll()
    {
      return StandardVariantsLegacy.GetList(CreateConnection());
    }

    public override IEnumerable<StandardVariantsLegacy> Where(DataConditions.Interfaces.IWhereCondition whereCondition)
    {
      var cnn = CreateConnection();
      return StandardVariantsLegacy.GetList(whereCondition, cnn);
    }

    #endregion


    /// <summary>
    /// Single-row lookup by id; what comes back for an unknown id is decided by
    /// StandardVariantsLegacy.GetByKey.
    /// </summary>
    public virtual StandardVariantsLegacy GetByKey(int id)
    {
      var cnn = CreateConnection();

      return StandardVariantsLegacy.GetByKey(id, cnn);
    }

  }
}
