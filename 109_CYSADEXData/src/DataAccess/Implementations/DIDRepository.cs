/*
 * Reads DIDLegacy rows, mainly through three Get overloads that return the concrete DataCollection
 * type. Each overload takes a connection from the base class and passes it to the model's matching
 * static Get. The IDIDRepository versions of those overloads are implemented explicitly and
 * forward to the public ones. This way, callers holding the interface receive an IEnumerable,
 * while callers holding the class keep the DataCollection type.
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
    public class DIDRepository : Repository<DIDLegacy>, IDIDRepository
    {
        
        public DataCollection<DIDLegacy> Get(string marketArea, string serie)
        {
            return DIDLegacy.Get(marketArea, serie, CreateConnection());
        }

        public DataCollection<DIDLegacy> Get(string marketArea, string serie, string nozzleType)
        {
            return DIDLegacy.Get(marketArea, serie, nozzleType, CreateConnection());
        }

        /// <summary>
        /// The C# compiler chooses this overload over Get(string, string) when the second argument
        /// is an int. For example, Get("x", 2) comes here, while Get("x", "2") goes to the
        /// two-string version.
        /// </summary>
        public DataCollection<DIDLegacy> Get(string marketArea, int airDischargeType)
        {
            return DIDLegacy.Get(marketArea, airDischargeType, CreateConnection());
        }

        public override IEnumerable<DIDLegacy> GetAll()
        {
            return DIDLegacy.GetList(CreateConnection());
        }

        public override IEnumerable<DIDLegacy> Where(IWhereCondition whereCondition)
        {
            DbConnection connection = CreateConnection();

            return DIDLegacy.GetList(whereCondition, connection);
        }

        /// <summary>
        /// The key order is int ID, serie, nozzle, marketArea, then valid. Note that marketArea
        /// comes after nozzle here, which differs from the Get overloads.
        /// </summary>
        public virtual DIDLegacy GetByKey(int iD, string serie, string nozzle, string marketArea, bool valid)
        {
            DbConnection connection = CreateConnection();

            return DIDLegacy.GetByKey(iD, serie, nozzle, marketArea, valid, connection);
        }

        /// <summary>
        /// This explicit implementation satisfies the interface member by calling the public
        /// overload of the same shape. The returned DataCollection is used as the interface's
        /// IEnumerable.
        /// </summary>
        IEnumerable<DIDLegacy> IDIDRepository.Get(string marketArea, string serie)
        {
            return Get(marketArea, serie);
        }

        /// <summary>
        /// The parameter is named nozzle here but nozzleType in the public overload. Calls still
        /// bind by position.
        /// </summary>
        IEnumerable<DIDLegacy> IDIDRepository.Get(string marketArea, string serie, string nozzle)
        {
            return Get(marketArea, serie, nozzle);
        }

        /// <summary>
        /// This forwards to the int overload, so the compiler's overload choice matches the public
        /// method.
        /// </summary>
        IEnumerable<DIDLegacy> IDIDRepository.Get(string marketArea, int airDischargeType)
        {
            return Get(marketArea, airDischargeType);
        }
    }
}
