/*
 * Reads Particulate_Diffusers_DataLegacy rows through the model's static loaders and turns a field
 * name and a value into an equality condition. GetCondition maps the name onto the model's Column
 * enum, so a condition built here can be passed straight to Where.
 */
using System;
using System.Collections.Generic;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class Particulate_Diffusers_DataRepository : Repository<Particulate_Diffusers_DataLegacy>, IParticulate_Diffusers_DataRepository
    {
        public override IEnumerable<Particulate_Diffusers_DataLegacy> GetAll()
        {
            return Particulate_Diffusers_DataLegacy.GetList(CreateConnection());
        }

        public override IEnumerable<Particulate_Diffusers_DataLegacy> Where(IWhereCondition whereCondition)
        {
            return Particulate_Diffusers_DataLegacy.GetList(whereCondition, CreateConnection());
        }

        public virtual Particulate_Diffusers_DataLegacy GetByKey(int id)
        {
            return Particulate_Diffusers_DataLegacy.GetByKey(id, CreateConnection());
        }

        public override IWhereCondition GetCondition(string fieldName, IConvertible value)
        {
            Particulate_Diffusers_DataLegacy.Column field;
            // Matching is case-sensitive. A null or unknown name fails here, while a numeric
            // string such as "2" parses as that enum value.
            if (!Enum.TryParse(fieldName, out field))
            {
                // The exception carries no message, so callers learn only that the field name did
                // not match.
                throw new ArgumentException();
            }

            return new EqualCondition(field, value);
        }
    }
}
