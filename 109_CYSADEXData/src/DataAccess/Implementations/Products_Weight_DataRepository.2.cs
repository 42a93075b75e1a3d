/*
 * Reads Products_Weight_DataLegacy rows by forwarding GetAll and Where to the model's static
 * GetList overloads, each with a connection from CreateConnection. Filtering goes through
 * GetCondition, which turns a column name and a value into an IWhereCondition for Where.
 */
using System;
using System.Collections.Generic;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class Products_Weight_DataRepository : Repository<Products_Weight_DataLegacy>, IProducts_Weight_DataRepository
    {
        #region Methods

        /// <summary>
        /// Gets all entities.
        /// </summary>
        /// <returns>All entities.</returns>
        public override IEnumerable<Products_Weight_DataLegacy> GetAll()
        {
            return Products_Weight_DataLegacy.GetList(CreateConnection());
        }

        /// <summary>
        /// Gets multiple entities by conditions.
        /// </summary>
        /// <param name="whereCondition">Post conditions to filter the results.</param>
        /// <returns>Entities.</returns>
        public override IEnumerable<Products_Weight_DataLegacy> Where(IWhereCondition whereCondition)
        {
            return Products_Weight_DataLegacy.GetList(whereCondition, CreateConnection());
        }

        public override IWhereCondition GetCondition(string fieldName, IConvertible value)
        {
            // The name must match a Column member in exact case; a numeric string such as "3" also
            // passes.
            if (!Enum.TryParse(fieldName, out Products_Weight_DataLegacy.Column e))
            {
                // Null, empty or unknown names throw an ArgumentException with no message.
                throw new ArgumentException();
            }

            return new EqualCondition(e, value);
        }
        #endregion Methods
    }
}
