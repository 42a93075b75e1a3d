/*
 * Repository for SignatureLegacy rows; each query uses a new connection from CreateConnection and
 * a static SignatureLegacy method. Lookups by order code option are offered as DataTable methods.
 * The list-returning lookups are marked obsolete as errors, so any code that calls them fails to
 * compile.
 */
using System;
using System.Collections.Generic;
using System.Data;

using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;
using CYSADEX.Data.Utils.Extensions;

namespace CYSADEX.Data.DataAccess.Implementations
{
	public class SignatureRepository : Repository<SignatureLegacy>, ISignatureRepository
    {
        [Obsolete("", true)]
		public IEnumerable<SignatureLegacy> GetByOrderCodeOption(OrderCodeOptionLegacy orderCodeOption)
        {
            return GetByOrderCodeOption(orderCodeOption.OrderCodeOptionID);
        }
        
        [Obsolete("", true)]
        public IEnumerable<SignatureLegacy> GetByOrderCodeOption(int orderCodeOptionID)
        {
			var connection = CreateConnection();
            return SignatureLegacy.GetByOrderCodeOption(orderCodeOptionID, connection);
        }
        
        /// <summary>
        /// Takes only OrderCodeOptionID from the object and defers to the int overload; a null
        /// object throws NullReferenceException.
        /// </summary>
        public DataTable GetTableByOrderCodeOption(OrderCodeOptionLegacy orderCodeOption)
        {
            return GetTableByOrderCodeOption(orderCodeOption.OrderCodeOptionID);
        }

        /// <summary>
        /// Runs the same order code option query as the obsolete list method, then converts the
        /// rows with the ToTable extension, passing false.
        /// </summary>
        public DataTable GetTableByOrderCodeOption(int orderCodeOptionID)
        {
			var connection = CreateConnection();
            return SignatureLegacy.GetByOrderCodeOption(orderCodeOptionID, connection).ToTable(false);
        }
        
        public override IEnumerable<SignatureLegacy> GetAll()
        {
            var connection = CreateConnection();
            return SignatureLegacy.GetList(connection);
        }
        
        public override IEnumerable<SignatureLegacy> Where(DataConditions.Interfaces.IWhereCondition whereCondition)
        {
            var connection = CreateConnection();
            return SignatureLegacy.GetList(whereCondition, connection);
        }

        public virtual SignatureLegacy GetByKey(int signatureID)
        {
            var connection = CreateConnection();
            return SignatureLegacy.GetByKey(signatureID, connection);
        }
    }
}
