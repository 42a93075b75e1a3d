/*
 * Reads node description rows through static helpers on NodeDescriptionLegacy, which cover lookups
 * by name, valid products with or without a market area, and all rows for a market area. Those
 * helpers take the connection first, while GetList and GetByKey take it last. Every method gets
 * its connection from CreateConnection.
 */
using CYSADEX.Data.DataAccess.Interfaces;
using System.Collections.Generic;
using CYSADEX.Data.ClassMapping;
using CYSADEX.Data.Models;
using CYSADEX.Data.DataConditions.Interfaces;
using System.Data.Common;

namespace CYSADEX.Data.DataAccess.Implementations
{
    
    /// <summary>CYSADEX6.DataAccess NodeDescriptionRepository</summary>
    public class NodeDescriptionRepository : Repository<NodeDescriptionLegacy>, INodeDescriptionRepository
    {
        /// <summary>
        /// Looks a row up by name through GetByName, a separate helper from the GetByKey method
        /// below, which also takes a name.
        /// </summary>
        public NodeDescriptionLegacy GetByName(string name)
        {
            return NodeDescriptionLegacy.GetByName(CreateConnection(), name);
        } 
        /// <summary>
        /// Passes the market area to GetValidProducts. What counts as valid is decided in
        /// NodeDescriptionLegacy, not here.
        /// </summary>
        public IEnumerable<NodeDescriptionLegacy> GetValidProducts(string marketArea)
        {
            return NodeDescriptionLegacy.GetValidProducts(CreateConnection(), marketArea);
        }
        /// <summary>
        /// The overload without a market area calls the same helper with only the connection.
        /// </summary>
        public IEnumerable<NodeDescriptionLegacy> GetValidProducts()
        {
            return NodeDescriptionLegacy.GetValidProducts(CreateConnection());
        }
        /// <summary>
        /// Returns every row for the market area through GetAllByMarketArea, without the validity
        /// filter of GetValidProducts.
        /// </summary>
        public IEnumerable<NodeDescriptionLegacy> GetAllByMarketArea(string marketArea)
        {
            return NodeDescriptionLegacy.GetAllByMarketArea(CreateConnection(), marketArea);
        }
        public override System.Collections.Generic.IEnumerable<NodeDescriptionLegacy> GetAll()
        {
                return NodeDescriptionLegacy.GetList(CreateConnection());
        }
        
		/// <summary>
		/// The condition is passed unchanged to GetList.
		/// </summary>
		public override IEnumerable<NodeDescriptionLegacy> Where(IWhereCondition whereCondition)
        {
            DbConnection connection = CreateConnection();
                return NodeDescriptionLegacy.GetList(whereCondition, connection);
        }
        /// <summary>
        /// CYSADEX6.DataAccess NodeDescriptionRepository GetByKey
        /// </summary>
        public virtual NodeDescriptionLegacy GetByKey(string name)
        {
            // The key is the name alone, forwarded to NodeDescriptionLegacy.GetByKey.
            DbConnection connection = CreateConnection();
            return NodeDescriptionLegacy.GetByKey(name, connection);
        }
    }
}
