/*
 * Reads Products_Weight_DataLegacy rows through the model's static GetList, with each call getting
 * a connection from CreateConnection. This repository has no key lookup of its own, so single rows
 * are reached through conditions from GetCondition passed to Where.
 */
using System;
using System.Collections.Generic;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class Products_Weight_DataRepository : Repository<Products_Weight_DataLegacy>, IProducts_Weight_DataRepository
    {
        public override IEnumerable<Products_Weight_DataLegacy> GetAll()
        {
            return Products_Weight_DataLegacy.GetList(CreateConnection());
        }

        public override IEnumerable<Products_Weight_DataLegacy> Where(IWhereCondition whereCondition)
        {
            return Products_Weight_DataLegacy.GetList(whereCondition, CreateConnection());
        }

        public override IWhereCondition GetCondition(string fieldName, IConvertible value)
        {
            Products_Weight_DataLegacy.Column field;
            // The name is matched case-sensitively against the Column members. Null and unknown
            // names fail, while a numeric string parses as that enum value.
            if (!Enum.TryParse(fieldName, out field))
            {
                throw new ArgumentException();
            }

            return new EqualCondition(field, value);
        }
    }
}
