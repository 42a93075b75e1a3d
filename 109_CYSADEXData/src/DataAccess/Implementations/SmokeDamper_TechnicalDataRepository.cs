/*
 * Repository for SmokeDamper_TechnicalDataLegacy rows with only the base queries, all rows and a
 * filtered Where, each on a new connection; it has no key lookup and does not override
 * GetCondition.
 */
using CYSADEX.Data.DataAccess.DataSource;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;
using System.Collections.Generic;


namespace CYSADEX.Data.DataAccess.Implementations
{
  public class SmokeDamper_TechnicalDataRepository : Repository<SmokeDamper_TechnicalDataLegacy>, ISmokeDamper_TechnicalDataRepository
  {

    #region IRepository

    public override IEnumerable<SmokeDamper_TechnicalDataLegacy> GetAll()
    {
      return SmokeDamper_TechnicalDataLegacy.GetList(CreateConnection());
    }

    public override IEnumerable<SmokeDamper_TechnicalDataLegacy> Where(DataConditions.Interfaces.IWhereCondition whereCondition)
    {
      var cnn = CreateConnection();
      return SmokeDamper_TechnicalDataLegacy.GetList(whereCondition, cnn);
    }

    #endregion

  }
}
