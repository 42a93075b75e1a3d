/*
 * Repository for SIL_AeroDynamicDataLegacy rows: GetAll, the filtered Where and the lookup by ID
 * each create a new connection and pass it to the matching static method on the model.
 */
using CYSADEX.Data.DataAccess.DataSource;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;
using System.Collections.Generic;


namespace CYSADEX.Data.DataAccess.Implementations
{
  public class SIL_AeroDynamicDataRepository : Repository<SIL_AeroDynamicDataLegacy>, ISIL_AeroDynamicDataRepository
  {

    #region IRepository

    public override IEnumerable<SIL_AeroDynamicDataLegacy> GetAll()
    {
      return SIL_AeroDynamicDataLegacy.GetList(CreateConnection());
    }

    public override IEnumerable<SIL_AeroDynamicDataLegacy> Where(DataConditions.Interfaces.IWhereCondition whereCondition)
    {
      var cnn = CreateConnection();
      return SIL_AeroDynamicDataLegacy.GetList(whereCondition, cnn);
    }

    #endregion


    /// <summary>
    /// Returns whatever the model's GetByKey yields for this ID; this method adds no handling for a
    /// missing row.
    /// </summary>
    public virtual SIL_AeroDynamicDataLegacy GetByKey(int iD)
    {
      var cnn = CreateConnection();

      return SIL_AeroDynamicDataLegacy.GetByKey(iD, cnn);
    }

  }
}
