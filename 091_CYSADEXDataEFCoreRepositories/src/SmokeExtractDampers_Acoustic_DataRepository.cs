/*
 * Reads SmokeExtractDampers_Acoustic_Data rows as legacy objects through BaseRepository. It also
 * turns a field name and value into an equality condition, accepting only names that parse as
 * members of the legacy Column enum.
 */
using System;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using System.Linq;
using System.Collections.Generic;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class SmokeExtractDampers_Acoustic_DataRepository : BaseRepository<SmokeExtractDampers_Acoustic_Data>, ISmokeExtractDampers_Acoustic_DataRepository
    {
        public SmokeExtractDampers_Acoustic_DataRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {

        }

        /// <summary>
        /// Gets all.
        /// </summary>
        /// <returns>IEnumerable&lt;SmokeExtractDampers_Acoustic_Data&gt;.</returns>
        public new IEnumerable<SmokeExtractDampers_Acoustic_DataLegacy> GetAll()
        {
            return base.GetAll();
        }

        /// <summary>
        /// Where the specified conditions.
        /// </summary>
        /// <param name="conditions">The conditions.</param>
        /// <returns>IEnumerable&lt;SmokeExtractDampers_Acoustic_Data&gt;.</returns>
        public new IEnumerable<SmokeExtractDampers_Acoustic_DataLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        public SmokeExtractDampers_Acoustic_DataLegacy GetByKey(int id)
        {
            // Key lookup on Id through the base First.
            return First(x => x.Id == id);
        }

        public override IWhereCondition GetCondition(string fieldName, IConvertible value)
        {
            // Enum.TryParse without the ignoreCase flag is case-sensitive. It also accepts numeric
            // text such as "3", even when no member has that value. A null or unknown name falls
            // through to the throw.
            if (!Enum.TryParse(fieldName, out SmokeExtractDampers_Acoustic_DataLegacy.Column column))
            {
                throw new ArgumentException();
            }

            // Only equality conditions are built here, pairing the parsed column with the given
            // value.
            return new EqualCondition(column, value);
        }
    }
}
