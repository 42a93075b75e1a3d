/*
 * Reads Volumeflowcontrollers_Acoustic_Data rows as Volumeflowcontrollers_Acoustic_DataLegacy
 * through BaseRepository. It adds a lookup by Id and overrides GetCondition, which turns a field
 * name and a value into an equality condition on the Legacy type's Column enum, suitable for the
 * IWhereCondition-based Where.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Linq.Expressions;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class Volumeflowcontrollers_Acoustic_DataRepository : BaseRepository<Volumeflowcontrollers_Acoustic_Data>, IVolumeflowcontrollers_Acoustic_DataRepository
    {
        public Volumeflowcontrollers_Acoustic_DataRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        public new IEnumerable<Volumeflowcontrollers_Acoustic_DataLegacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<Volumeflowcontrollers_Acoustic_DataLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        public Volumeflowcontrollers_Acoustic_DataLegacy GetByKey(int id)
        {
            // The integer Id goes to the base First, which decides the outcome when no row has it.
            return First(x => x.Id == id);
        }

        public override IWhereCondition GetCondition(string fieldName, IConvertible value)
        {
            // Enum.TryParse is case-sensitive here, and a null name or one that is not a Column
            // member fails; a numeric string such as "1" still parses even without a matching
            // member.
            if (!Enum.TryParse(fieldName, out Volumeflowcontrollers_Acoustic_DataLegacy.Column column))
            {
                // The parameterless ArgumentException names neither the parameter nor the rejected
                // field, so callers must log fieldName themselves if they need it.
                throw new ArgumentException();
            }

            // Always builds an equality test between the parsed column and the value; no other
            // comparison kind comes out of this method.
            return new EqualCondition(column, value);
        }
    }
}
