/*
 * Repository for SignatureLegacy rows with lookups by signature ID and by order code option. The
 * option lookups that return lists carry Obsolete with its error flag set, so other code that
 * calls them fails to compile. Callers use the DataTable versions instead, which run the same
 * query and convert the result with ToTable(false).
 */
using CYSADEX.Data.DataAccess.DataSource;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;
using System.Collections.Generic;
using System;
using System.Data;

namespace CYSADEX.Data.DataAccess.Implementations
{
	public class SignatureRepository : Repository<SignatureLegacy>, ISignatureRepository
	{

		#region ISignatureRepository

		[Obsolete("", true)]
		public IEnumerable<SignatureLegacy> GetByOrderCodeOption(OrderCodeOptionLegacy orderCodeOption)
		{
			return GetByOrderCodeOption(orderCodeOption.OrderCodeOptionID);
		}

		[Obsolete("", true)]
		public IEnumerable<SignatureLegacy> GetByOrderCodeOption(int orderCodeOptionID)
		{
			var cnn = CreateConnection();
			return SignatureLegacy.GetByOrderCodeOption(orderCodeOptionID, cnn);
		}

		/// <summary>
		/// A null option throws NullReferenceException when its ID is read.
		/// </summary>
		public DataTable GetTableByOrderCodeOption(OrderCodeOptionLegacy orderCodeOption)
		{
			return GetTableByOrderCodeOption(orderCodeOption.OrderCodeOptionID);
		}

		public DataTable GetTableByOrderCodeOption(int orderCodeOptionID)
		{
			var cnn = CreateConnection();
			// The same query as the list overload above, converted to a DataTable.
			return SignatureLegacy.GetByOrderCodeOption(orderCodeOptionID, cnn).ToTable(false);
		}

		#endregion


		#region IRepository

		public override IEnumerable<SignatureLegacy> GetAll()
		{
			return SignatureLegacy.GetList(CreateConnection());
		}

		public override IEnumerable<SignatureLegacy> Where(DataConditions.Interfaces.IWhereCondition whereCondition)
		{
			var cnn = CreateConnection();
			return SignatureLegacy.GetList(whereCondition, cnn);
		}

		#endregion


		public virtual SignatureLegacy GetByKey(int signatureID)
		{
			var cnn = CreateConnection();

			return SignatureLegacy.GetByKey(signatureID, cnn);
		}
	}
}
