using CYSADEX.Data.DataAccess.Interfaces;
using System.Collections.Generic;
using CYSADEX.Data.ClassMapping;
using CYSADEX.Data.Models;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using System.Data.Common;

namespace CYSADEX.Data.DataAccess.Implementations
{
    
    /// <summary>CYSADEX6.DataAccess JZ_TechnischeDatenRepository</summary>
    public class JZ_TechnischeDatenRepository : Repository<JZ_TechnischeDatenLegacy>, IJZ_TechnischeDatenRepository
    {         
        /// <summary>
        /// Returns all rows for one variant, possibly none, as an empty sequence rather than null.
        /// </summary>
        public IEnumerable<JZ_TechnischeDatenLegacy> GetJZTechnischeDaten(string variante)
        {
            return JZ_TechnischeDatenLegacy.GetList(new EqualCondition(JZ_TechnischeDatenLegacy.Column.Variante, variante), CreateConnection());
        }

        /// <summary>
        /// Width must equal B and height must lie within the row's band, as in the torque lookup.
        /// For example height 250 finds a row that spans 200 to 400.
        /// </summary>
        public IEnumerable<JZ_TechnischeDatenLegacy> GetJZTechnischeDaten(string variante, int width, int height)
        {
            // The conditions are combined with AND, so every one must hold.
            IWhereCondition whereCondition = new AndCondition(new EqualCondition(JZ_TechnischeDatenLegacy.Column.Variante, variante), new LessThanCondition(JZ_TechnischeDatenLegacy.Column.Hmin, height, true), new GreaterThanCondition(JZ_TechnischeDatenLegacy.Column.Hmax, height, true), new EqualCondition(JZ_TechnischeDatenLegacy.Column.B, width));
            return JZ_TechnischeDatenLegacy.GetList(whereCondition, CreateConnection());
        }

        public override System.Collections.Generic.IEnumerable<JZ_TechnischeDatenLegacy> GetAll()
        {
                return JZ_TechnischeDatenLegacy.GetList(CreateConnection());
        }
        
		public override IEnumerable<JZ_TechnischeDatenLegacy> Where(IWhereCondition whereCondition)
        {
            DbConnection connection = CreateConnection();
                return JZ_TechnischeDatenLegacy.GetList(whereCondition, connection);
        }
        /// <summary>
        /// CYSADEX6.DataAccess JZ_TechnischeDatenRepository GetByKey
        /// </summary>
        public virtual JZ_TechnischeDatenLegacy GetByKey(string variante, int hmin, int hmax, int b)
        {
            DbConnection connection = CreateConnection();
            return JZ_TechnischeDatenLegacy.GetByKey(variante, hmin, hmax, b, connection);
        }
    }
}
