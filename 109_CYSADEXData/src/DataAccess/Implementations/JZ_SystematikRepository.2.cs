/*
 * Reads classification rows through JZ_SystematikLegacy. GetAll is offered both unfiltered and
 * narrowed by an integer criterion, and there is a two-part key lookup.
 */
using CYSADEX.Data.DataAccess.Interfaces;
using System.Collections.Generic;
using CYSADEX.Data.ClassMapping;
using CYSADEX.Data.Models;
using CYSADEX.Data.DataConditions.Interfaces;
using System.Data.Common;

namespace CYSADEX.Data.DataAccess.Implementations
{
    
    /// <summary>CYSADEX6.DataAccess JZ_SystematikRepository</summary>
    public class JZ_SystematikRepository : Repository<JZ_SystematikLegacy>, IJZ_SystematikRepository
    {        
        /// <summary>
        /// Overloads the inherited GetAll: the criterion is passed to a separate GetList overload,
        /// so the filtering is done there and not here.
        /// </summary>
        public IEnumerable<JZ_SystematikLegacy> GetAll(int criterion)
        {
            return JZ_SystematikLegacy.GetList(criterion, CreateConnection());
        }
        /// <summary>
        /// The parameterless override returns the unfiltered list, so calls without a criterion are
        /// not restricted.
        /// </summary>
        public override System.Collections.Generic.IEnumerable<JZ_SystematikLegacy> GetAll()
        {
                return JZ_SystematikLegacy.GetList(CreateConnection());
        }
        
		public override IEnumerable<JZ_SystematikLegacy> Where(IWhereCondition whereCondition)
        {
            DbConnection connection = CreateConnection();
                return JZ_SystematikLegacy.GetList(whereCondition, connection);
        }
        /// <summary>
        /// CYSADEX6.DataAccess JZ_SystematikRepository GetByKey
        /// </summary>
        public virtual JZ_SystematikLegacy GetByKey(int kriterium, string iD)
        {
            // The key is the criterion together with the string ID; both are needed, since only
            // the pair is passed to GetByKey.
            DbConnection connection = CreateConnection();
            return JZ_SystematikLegacy.GetByKey(kriterium, iD, connection);
        }
    }
}
