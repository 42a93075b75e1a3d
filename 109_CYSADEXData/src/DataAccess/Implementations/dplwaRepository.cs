/*
 * Reads dplwaLegacy rows, chiefly through two Get overloads that return the concrete
 * DataCollection type. Each overload gets a connection from the base class and forwards it to the
 * model's static Get with the same arguments. The IdplwaRepository members of the same shapes are
 * implemented explicitly and forward to those overloads. As a result, interface callers see an
 * IEnumerable, while class callers keep the collection type.
 */
using System.Data.Common;
using System.Collections.Generic;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.Models;
using JetBrains.Annotations;

namespace CYSADEX.Data.DataAccess.Implementations
{
    [UsedImplicitly]
    public class dplwaRepository : Repository<dplwaLegacy>, IdplwaRepository
    {
        
        public DataCollection<dplwaLegacy> Get(string marketArea, string serie)
        {
            return dplwaLegacy.Get(marketArea, serie, CreateConnection());
        }

        /// <summary>
        /// The third string narrows the two-argument query by the supply or extract air value. Its
        /// order must match the model's Get.
        /// </summary>
        public DataCollection<dplwaLegacy> Get(string marketArea, string serie, string supplyExtractAir)
        {
            return dplwaLegacy.Get(marketArea, serie, supplyExtractAir, CreateConnection());
        }

        public override IEnumerable<dplwaLegacy> GetAll()
        {
            return dplwaLegacy.GetList(CreateConnection());
        }

        public override IEnumerable<dplwaLegacy> Where(IWhereCondition whereCondition)
        {
            DbConnection connection = CreateConnection();

            return dplwaLegacy.GetList(whereCondition, connection);
        }

        /// <summary>
        /// The key starts with a long iD, unlike the int IDs in the other repositories. The valid
        /// flag sits between marketArea and the final sUPPLY_EXTRACT_AIR string.
        /// </summary>
        public virtual dplwaLegacy GetByKey(long iD, string serie, string marketArea, bool valid, string sUPPLY_EXTRACT_AIR)
        {
            DbConnection connection = CreateConnection();

            return dplwaLegacy.GetByKey(iD, serie, marketArea, valid, sUPPLY_EXTRACT_AIR, connection);
        }

        /// <summary>
        /// This explicit interface member calls the public overload. Its DataCollection result is
        /// returned as the IEnumerable the interface declares.
        /// </summary>
        IEnumerable<dplwaLegacy> IdplwaRepository.Get(string marketArea, string serie)
        {
            return Get(marketArea, serie);
        }

        /// <summary>
        /// This forwards the three-argument interface call to the public overload with the same
        /// parameters.
        /// </summary>
        IEnumerable<dplwaLegacy> IdplwaRepository.Get(string marketArea, string serie, string supplyExtractAir)
        {
            return Get(marketArea, serie, supplyExtractAir);
        }
    }
}
