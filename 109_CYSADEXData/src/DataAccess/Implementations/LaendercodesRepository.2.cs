/*
 * Reads country code rows through LaendercodesLegacy, with a full listing, condition queries and a
 * lookup by the two-letter ISO 3166 code. Each method gets its connection from CreateConnection.
 */
using CYSADEX.Data.DataAccess.Interfaces;
using System.Collections.Generic;
using CYSADEX.Data.ClassMapping;
using CYSADEX.Data.Models;
using CYSADEX.Data.DataConditions.Interfaces;
using System.Data.Common;

namespace CYSADEX.Data.DataAccess.Implementations
{
    
    /// <summary>CYSADEX6.DataAccess LaendercodesRepository</summary>
    public class LaendercodesRepository : Repository<LaendercodesLegacy>, ILaendercodesRepository
    {
        public override System.Collections.Generic.IEnumerable<LaendercodesLegacy> GetAll()
        {
                return LaendercodesLegacy.GetList(CreateConnection());
        }
        
		/// <summary>
		/// Forwards the condition as is to GetList, without filtering here.
		/// </summary>
		public override IEnumerable<LaendercodesLegacy> Where(IWhereCondition whereCondition)
        {
            DbConnection connection = CreateConnection();
                return LaendercodesLegacy.GetList(whereCondition, connection);
        }
        /// <summary>
        /// CYSADEX6.DataAccess LaendercodesRepository GetByKey
        /// </summary>
        public virtual LaendercodesLegacy GetByKey(string iSO_3166_2letter_code)
        {
            // The single key is the two-letter code; how case or blanks are handled is left to
            // LaendercodesLegacy.GetByKey.
            DbConnection connection = CreateConnection();
            return LaendercodesLegacy.GetByKey(iSO_3166_2letter_code, connection);
        }
    }
}
