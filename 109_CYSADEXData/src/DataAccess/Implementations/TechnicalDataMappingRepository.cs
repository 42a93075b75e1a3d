/*
 * Repository for TechnicalDataMappingLegacy rows: GetAll, Where and GetByKey each create a
 * connection through the base class and pass it to the model's matching static loader.
 */
using CYSADEX.Data.DataAccess.DataSource;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;
using System.Collections.Generic;


namespace CYSADEX.Data.DataAccess.Implementations
{
	public class TechnicalDataMappingRepository : Repository<TechnicalDataMappingLegacy>, ITechnicalDataMappingRepository
	{

		#region IRepository

		public override IEnumerable<TechnicalDataMappingLegacy> GetAll()
		{
			return TechnicalDataMappingLegacy.GetList(CreateConnection());
		}

		public override IEnumerable<TechnicalDataMappingLegacy> Where(DataConditions.Interfaces.IWhereCondition whereCondition)
		{
			var cnn = CreateConnection();
			return TechnicalDataMappingLegacy.GetList(whereCondition, cnn);
		}

		#endregion

		#region ITechnicalDataMappingRepository

		/// <summary>
		/// Lookup by mapping ID; virtual, so a subclass can wrap it the way
		/// SpecificationTextsRepositoryCache wraps its base.
		/// </summary>
		public virtual TechnicalDataMappingLegacy GetByKey(int mappingID)
		{
			var cnn = CreateConnection();

			return TechnicalDataMappingLegacy.GetByKey(mappingID, cnn);
		}

		#endregion

	}
}
