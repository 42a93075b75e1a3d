/*
 * Reads Signature rows and returns them as SignatureLegacy. It can also return the signatures of
 * one order code option as a DataTable through the base ToTable call.
 */
using CYSADEX.Core.Extensions;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;
using System.Collections.Generic;
using System.Data;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class SignatureRepository : BaseRepository<Signature>, ISignatureRepository
    {
        public SignatureRepository(CysadexCoreDbContext dbContext)
            : base(dbContext)
        {
        }

        public IEnumerable<SignatureLegacy> GetAll()
        {
            return base.GetAll();
        }

        public IEnumerable<SignatureLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        public SignatureLegacy GetByKey(int signatureID)
        {
            return this.First(x => x.SignatureID == signatureID);
        }

        /// <summary>
        /// This overload only takes the ID from the option and calls the int overload. A null
        /// option throws NullReferenceException.
        /// </summary>
        public DataTable GetTableByOrderCodeOption(OrderCodeOptionLegacy orderCodeOption) { return GetTableByOrderCodeOption(orderCodeOption.OrderCodeOptionID); }
        /// <summary>
        /// Rows whose OrderCodeOptionID equals the argument are passed to ToTable as a predicate.
        /// </summary>
        public DataTable GetTableByOrderCodeOption(int orderCodeOptionID) { return ToTable(x => x.OrderCodeOptionID == orderCodeOptionID); }
    }
}
