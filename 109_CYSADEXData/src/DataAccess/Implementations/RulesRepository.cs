/*
 * Repository for RulesLegacy rows with lookups by rule ID and by order code; each query creates a
 * new connection and delegates to a static loader on RulesLegacy.
 */
using CYSADEX.Data.DataAccess.DataSource;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.Models;
using System.Collections.Generic;

namespace CYSADEX.Data.DataAccess.Implementations
{
  public class RulesRepository : Repository<RulesLegacy>, IRulesRepository
  {
    public IEnumerable<RulesLegacy> GetByOrderCode(int orderCodeId)
    {

      // Goes through Where instead of calling RulesLegacy directly, so a subclass that overrides
      // Where also changes this lookup.
      return Where(new EqualCondition(RulesLegacy.Column.OrdercodeID, orderCodeId));
    }


    #region IRepository

    public override IEnumerable<RulesLegacy> GetAll()
    {
      return RulesLegacy.GetList(CreateConnection());
    }

    public override IEnumerable<RulesLegacy> Where(DataConditions.Interfaces.IWhereCondition whereCondition)
    {
      var cnn = CreateConnection();
      return RulesLegacy.GetList(whereCondition, cnn);
    }

    #endregion


    public virtual RulesLegacy GetByKey(int ruleID)
    {
      var cnn = CreateConnection();

      return RulesLegacy.GetByKey(ruleID, cnn);
    }

  }
}
