/*
 * Reads NodeDescriptionLegacy rows through the model's static methods: by name, all rows for a
 * market area, valid products with or without a market area, the whole table, a where-filtered
 * list, or by key. Each method gets a connection from the inherited CreateConnection and returns
 * the model's result directly. The named model helpers take the connection as their first
 * argument, while GetList and GetByKey take it last.
 */
using System.Collections.Generic;
using CYSADEX.Data.DataAccess.Implementations;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class NodeDescriptionRepository : Repository<NodeDescriptionLegacy>, INodeDescriptionRepository
    {
        /// <summary>
        /// This calls the model's GetByName, which is a different model method from the GetByKey
        /// used below, even though both take only a name.
        /// </summary>
        public NodeDescriptionLegacy GetByName(string name)
        {
            return CYSADEX.Data.Models.NodeDescriptionLegacy.GetByName(CreateConnection(), name);
        }

        /// <summary>
        /// This is the market-area overload of the valid-products query, and the one below passes
        /// no market area at all.
        /// </summary>
        public IEnumerable<NodeDescriptionLegacy> GetValidProducts(string marketArea)
        {
            return CYSADEX.Data.Models.NodeDescriptionLegacy.GetValidProducts(CreateConnection(), marketArea);
        }

        public IEnumerable<NodeDescriptionLegacy> GetValidProducts()
        {
            return CYSADEX.Data.Models.NodeDescriptionLegacy.GetValidProducts(CreateConnection());
        }

        /// <summary>
        /// Returns the model's list for one market area with no validity filter.
        /// </summary>
        public IEnumerable<NodeDescriptionLegacy> GetAllByMarketArea(string marketArea)
        {
            return CYSADEX.Data.Models.NodeDescriptionLegacy.GetAllByMarketArea(CreateConnection(), marketArea);
        }

        public override IEnumerable<NodeDescriptionLegacy> GetAll()
        {
            return CYSADEX.Data.Models.NodeDescriptionLegacy.GetList(CreateConnection());
        }

        public override IEnumerable<NodeDescriptionLegacy> Where(IWhereCondition whereCondition)
        {
            var conn = CreateConnection();
            return CYSADEX.Data.Models.NodeDescriptionLegacy.GetList(whereCondition, conn);
        }

        public virtual NodeDescriptionLegacy GetByKey(string name)
        {
            var conn = CreateConnection();
            return CYSADEX.Data.Models.NodeDescriptionLegacy.GetByKey(name, conn);
        }
    }
}
