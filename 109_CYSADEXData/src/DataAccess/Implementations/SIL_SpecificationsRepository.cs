/*
 * Repository for SIL_SpecificationsLegacy rows; GetAll, Where and GetByKey each create a
 * connection and delegate to the model's static loaders.
 */
using System.Collections.Generic;
using CYSADEX.Data.DataAccess.DataSource;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Implementations
{
  public class SIL_SpecificationsRepository : Repository<SIL_SpecificationsLegacy>, ISIL_SpecificationsRepository
  {
    #region IRepository

    public override IEnumerable<SIL_SpecificationsLegacy> GetAll()
    {
      return SIL_SpecificationsLegacy.GetList(CreateConnection());
    }

    public override IEnumerable<SIL_SpecificationsLegacy> Where(IWhereCondition conditions)
    {
      var cnn = CreateConnection();
      return SIL_SpecificationsLegacy.GetList(conditions, cnn);
    }

    #endregion


    /// <summary>
    /// Lookup by integer ID on a fresh connection, returning whatever the model's GetByKey yields.
    /// </summary>
    public virtual SIL_SpecificationsLegacy GetByKey(int iD)
    {
      var cnn = CreateConnection();

      return SIL_SpecificationsLegacy.GetByKey(iD, cnn);
    }

  }
}
