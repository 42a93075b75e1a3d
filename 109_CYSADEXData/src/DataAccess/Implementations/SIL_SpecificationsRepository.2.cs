/*
 * Repository for SIL_SpecificationsLegacy rows. GetAll, Where and GetByKey each create a
 * connection through the base class and delegate to the model's static GetList or GetByKey.
 */
using System.Collections.Generic;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Implementations
{
	public class SIL_SpecificationsRepository : Repository<SIL_SpecificationsLegacy>, ISIL_SpecificationsRepository
    {
        public override IEnumerable<SIL_SpecificationsLegacy> GetAll()
        {
            var connection = CreateConnection();
            return SIL_SpecificationsLegacy.GetList(connection);
        }
        
        /// <summary>
        /// The condition is passed through unchanged, so the model's GetList does all the
        /// filtering.
        /// </summary>
        public override IEnumerable<SIL_SpecificationsLegacy> Where(DataConditions.Interfaces.IWhereCondition conditions)
        {
            var connection = CreateConnection();
            return SIL_SpecificationsLegacy.GetList(conditions, connection);
        }

		public virtual SIL_SpecificationsLegacy GetByKey(int iD)
		{
			return SIL_SpecificationsLegacy.GetByKey(iD, CreateConnection());
		}
    }
}
