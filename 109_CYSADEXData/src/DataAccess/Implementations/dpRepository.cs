/*
 * Reads dpLegacy rows through the model's static methods with a connection from CreateConnection:
 * Get returns the rows for a market area, serie and supply/extract air setting as a
 * DataCollection, GetByKey fetches one row by a five-part key, and GetAll and Where forward to
 * GetList.
 */
using System.Collections.Generic;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class dpRepository : Repository<dpLegacy>, IdpRepository
    {
        public DataCollection<dpLegacy> Get(string marketArea, string serie, string supplyExtractAir)
        {
            return dpLegacy.Get(marketArea, serie, supplyExtractAir, CreateConnection());
        }

        public override IEnumerable<dpLegacy> GetAll()
        {
            return dpLegacy.GetList(CreateConnection());
        }

        public override IEnumerable<dpLegacy> Where(IWhereCondition whereCondition)
        {
            return dpLegacy.GetList(whereCondition, CreateConnection());
        }

        public virtual dpLegacy GetByKey(int iD, string sERIE, string marketArea, bool vALID, string sUPPLY_EXTRACT_AIR)
        {
            return dpLegacy.GetByKey(iD, sERIE, marketArea, vALID, sUPPLY_EXTRACT_AIR, CreateConnection());
        }

        /// <summary>
        /// Explicit implementation of IdpRepository.Get; it calls the public Get above, so callers
        /// holding either the class or the interface reach the same query, with the DataCollection
        /// handed back as an IEnumerable.
        /// </summary>
        IEnumerable<dpLegacy> IdpRepository.Get(string marketArea, string serie, string supplyExtractAir)
        {
            return Get(marketArea, serie, supplyExtractAir);
        }
    }
}
