/*
 * Repository for RALLegacy rows that forwards each request, with a newly created connection, to
 * the static GetList or GetByKey loader on RALLegacy.
 */
using CYSADEX.Data.DataAccess.DataSource;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;
using System.Collections.Generic;


namespace CYSADEX.Data.DataAccess.Implementations
{
	public class RALRepository : Repository<RALLegacy>, IRALRepository
	{

		#region IRepository

		public override IEnumerable<RALLegacy> GetAll()
		{
			return RALLegacy.GetList(CreateConnection());
		}

		public override IEnumerable<RALLegacy> Where(DataConditions.Interfaces.IWhereCondition whereCondition)
		{
			var cnn = CreateConnection();
			return RALLegacy.GetList(whereCondition, cnn);
		}

		#endregion

		#region IRALRepository

		/// <summary>
		/// The key is number plus marketarea, in that order; both are strings, so swapping them
		/// still compiles.
		/// </summary>
		public virtual RALLegacy GetByKey(string number, string marketarea)
		{
			var cnn = CreateConnection();

			return RALLegacy.GetByKey(number, marketarea, cnn);
		}

		#endregion

	}
}
