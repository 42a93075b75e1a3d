/*
 * Repository for RALNameLegacy rows; each method creates a new connection through the base class
 * and hands it, with the filter or key, to the matching static loader on RALNameLegacy.
 */
using CYSADEX.Data.DataAccess.DataSource;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;
using System.Collections.Generic;


namespace CYSADEX.Data.DataAccess.Implementations
{
	public class RALNameRepository : Repository<RALNameLegacy>, IRALNameRepository
	{

		#region IRepository

		public override IEnumerable<RALNameLegacy> GetAll()
		{
			return RALNameLegacy.GetList(CreateConnection());
		}

		public override IEnumerable<RALNameLegacy> Where(DataConditions.Interfaces.IWhereCondition whereCondition)
		{
			var cnn = CreateConnection();
			return RALNameLegacy.GetList(whereCondition, cnn);
		}

		#endregion

		#region IRALNameRepository

		/// <summary>
		/// Key order is sprache first, then number; RALRepository.GetByKey takes number first, and
		/// both keys are plain strings.
		/// </summary>
		public virtual RALNameLegacy GetByKey(string sprache, string number)
		{
			var cnn = CreateConnection();

			return RALNameLegacy.GetByKey(sprache, number, cnn);
		}

		#endregion

	}
}
