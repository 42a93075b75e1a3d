/*
 * Serves DecentralisedVentilationUnits_Performance_Data rows through BaseRepository. It also
 * overrides GetCondition, which turns a field name into an equality condition. The base
 * GetSpecialFilter calls GetCondition with "Active" or "Valid" when the entity has such a
 * property, so that name must also parse as a column.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class
        DecentralisedVentilationUnits_Performance_DataRepository : BaseRepository<DecentralisedVentilationUnits_Performance_Data>, IDecentralisedVentilationUnits_Performance_DataRepository
    {
        public DecentralisedVentilationUnits_Performance_DataRepository(CysadexCoreDbContext dbContext)
            : base(dbContext)
        {
        }

        public new IEnumerable<DecentralisedVentilationUnits_Performance_DataLegacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<DecentralisedVentilationUnits_Performance_DataLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        /// <summary>
        /// The field name must parse, case-sensitively, as a member of the Legacy Column enum; an
        /// unknown name throws ArgumentException with no message. Numeric strings also parse,
        /// because Enum.TryParse accepts them.
        /// </summary>
        public override IWhereCondition GetCondition(string fieldName, IConvertible value)
        {
            if (!Enum.TryParse(fieldName, out DecentralisedVentilationUnits_Performance_DataLegacy.Column column))
            {
                throw new ArgumentException();
            }

            return new EqualCondition(column, value);
        }
    }
}
