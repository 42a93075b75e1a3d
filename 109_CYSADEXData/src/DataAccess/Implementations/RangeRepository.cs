/*
 * Repository for RangeLegacy rows, looked up by range ID or by the order code option they belong
 * to. Every query creates its own connection and delegates to a static loader on RangeLegacy.
 */
using System.Collections.Generic;
using CYSADEX.Data.DataAccess.DataSource;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;


namespace CYSADEX.Data.DataAccess.Implementations
{
  public class RangeRepository : Repository<RangeLegacy>, IRangeRepository
  {

    #region IRangeRepository

    public virtual RangeLegacy GetByOrderCodeOption(int orderCodeOptionId)
    {
      return RangeLegacy.GetByOrderCodeOption(orderCodeOptionId, CreateConnection());
    }

    /// <summary>
    /// Reduces the option to its OrderCodeOptionID and calls the int overload, so overriding that
    /// overload also changes this one; a null option throws NullReferenceException when its ID is
    /// read.
    /// </summary>
    public virtual RangeLegacy GetByOrderCodeOption(OrderCodeOptionLegacy orderCodeOption)
    {
      return GetByOrderCodeOption(orderCodeOption.OrderCodeOptionID);
    }

    #endregion


    #region IRepository

    public override IEnumerable<RangeLegacy> GetAll()
    {
      return RangeLegacy.GetList(CreateConnection());
    }

    public override IEnumerable<RangeLegacy> Where(DataConditions.Interfaces.IWhereCondition whereCondition)
    {
      var cnn = CreateConnection();
      return RangeLegacy.GetList(whereCondition, cnn);
    }

    #endregion


    /// <summary>
    /// Single-row lookup by range ID, on its own connection.
    /// </summary>
    public virtual RangeLegacy GetByKey(int rangeID)
    {
      var cnn = CreateConnection();

      return RangeLegacy.GetByKey(rangeID, cnn);
    }

  }
}
