/*
 * Repository for particulate diffuser data. It passes listing and filtering to BaseRepository,
 * adds a lookup by Id, and overrides condition building so that field names are checked against
 * the legacy model's Column enum.
 */
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;
using System;
using System.Collections.Generic;
using System.Linq;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class Particulate_Diffusers_DataRepository : BaseRepository<Particulate_Diffusers_Data>, IParticulate_Diffusers_DataRepository
    {
        public Particulate_Diffusers_DataRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        public IEnumerable<Particulate_Diffusers_DataLegacy> GetAll()
        {
            return base.GetAll();
        }

        public IEnumerable<Particulate_Diffusers_DataLegacy> Where(DataConditions.Interfaces.IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        public Models.Particulate_Diffusers_DataLegacy GetByKey(int id)
        {
            // Matches the entity's Id column. How an unknown Id is reported is left to the base
            // class's First.
            return First(x => x.Id == id);
        }
        
        /// <summary>
        /// Turns a field name and value into an equality condition on the matching column.
        /// </summary>
        public override IWhereCondition GetCondition(string fieldName, IConvertible value)
        {
            // Enum.TryParse is case-sensitive and also accepts numeric strings, so "Id" must match
            // a member name exactly, while "4" parses as column value 4 even when no member has
            // it.
            var isNamedProperty = Enum.TryParse(fieldName, out Particulate_Diffusers_DataLegacy.Column column);
            // An unknown name ends the call with a message-less ArgumentException instead of a
            // condition that would match nothing.
            if (!isNamedProperty) throw new ArgumentException();
            return new EqualCondition(column, value);
        }
    }
}
