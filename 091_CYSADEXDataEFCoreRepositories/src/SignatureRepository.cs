/*
 * Reads Signature rows as SignatureLegacy objects through BaseRepository and builds a DataTable of
 * the signatures that belong to one order code option.
 */
using System.Collections.Generic;
using System.Data;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class SignatureRepository : BaseRepository<Signature>, ISignatureRepository
    {
        public SignatureRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {

        }

        public new IEnumerable<SignatureLegacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<SignatureLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        public SignatureLegacy GetByKey(int signatureID)
        {
            // Key lookup on SignatureID through the base First.
            return First(x => x.SignatureID == signatureID);
        }

        public DataTable GetTableByOrderCodeOption(OrderCodeOptionLegacy orderCodeOption)
        {
            // Reads the option's OrderCodeOptionID and reuses the int overload, so a null option
            // throws NullReferenceException here.
            return GetTableByOrderCodeOption(orderCodeOption.OrderCodeOptionID);
        }

        public DataTable GetTableByOrderCodeOption(int orderCodeOptionID)
        {
            // The base ToTable turns the rows that match this option id into the DataTable.
            return ToTable(x => x.OrderCodeOptionID == orderCodeOptionID);
        }
    }
}
