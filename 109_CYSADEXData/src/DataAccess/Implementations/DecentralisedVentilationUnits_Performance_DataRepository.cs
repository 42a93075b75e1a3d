/*
 * Provides DecentralisedVentilationUnits_Performance_DataLegacy rows and builds equality filters
 * from field names. GetAll and Where each get a connection from CreateConnection and pass it to
 * the model's static GetList. Unlike most repositories here, this one offers no key lookup, so
 * reads go through GetAll or a condition from GetCondition passed to Where.
 */
using System;
using System.Data.Common;
using System.Collections.Generic;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;
using JetBrains.Annotations;

namespace CYSADEX.Data.DataAccess.Implementations
{
    [UsedImplicitly]
    public class DecentralisedVentilationUnits_Performance_DataRepository : Repository<DecentralisedVentilationUnits_Performance_DataLegacy>, IDecentralisedVentilationUnits_Performance_DataRepository
    {

        public override IEnumerable<DecentralisedVentilationUnits_Performance_DataLegacy> GetAll()
        {
            return DecentralisedVentilationUnits_Performance_DataLegacy.GetList(CreateConnection());
        }

        public override IEnumerable<DecentralisedVentilationUnits_Performance_DataLegacy> Where(IWhereCondition whereCondition)
        {
            DbConnection connection = CreateConnection();

            return DecentralisedVentilationUnits_Performance_DataLegacy.GetList(whereCondition, connection);
        }

        public override IWhereCondition GetCondition(string fieldName, IConvertible value)
        {
            DecentralisedVentilationUnits_Performance_DataLegacy.Column column;

            // A name must match a Column member with the same letter case. A null name fails the
            // parse, but a numeric string parses as a column value.
            if (!Enum.TryParse(fieldName, out column))
            {
                // Any unrecognized field name raises an ArgumentException that carries no message.
                throw new ArgumentException();
            }

            return new EqualCondition(column, value);
        }
    }
}
