/*
 * Reads OrdercodeOptionsLegacy rows by forwarding each call to the model's static GetList or
 * GetByKey, along with a connection from the base class's CreateConnection.
 */
using System.Collections.Generic;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class OrdercodeOptionsRepository : Repository<OrdercodeOptionsLegacy>, IOrdercodeOptionsRepository
    {
        public override IEnumerable<OrdercodeOptionsLegacy> GetAll()
        {
            return OrdercodeOptionsLegacy.GetList(CreateConnection());
        }

        public override IEnumerable<OrdercodeOptionsLegacy> Where(IWhereCondition whereCondition)
        {
            return OrdercodeOptionsLegacy.GetList(whereCondition, CreateConnection());
        }

        /// <summary>
        /// The key is a single integer, passed to the model unchanged; the lookup runs on a
        /// connection created for this call alone.
        /// </summary>
        public virtual OrdercodeOptionsLegacy GetByKey(int iD)
        {
            return OrdercodeOptionsLegacy.GetByKey(iD, CreateConnection());
        }
    }
}
