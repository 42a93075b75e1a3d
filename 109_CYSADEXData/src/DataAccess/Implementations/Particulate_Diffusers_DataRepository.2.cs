/*
 * Serves Particulate_Diffusers_DataLegacy rows by forwarding each query to the model's static
 * GetList or GetByKey, along with a connection from the inherited CreateConnection. GetCondition
 * turns a column name and a value into an IWhereCondition, which a caller then hands to Where.
 */
using System;
using System.Collections.Generic;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Implementations
{
    /// <summary>
    /// Class Particulate_Diffusers_DataRepository.
    /// </summary>
    public class Particulate_Diffusers_DataRepository : Repository<Particulate_Diffusers_DataLegacy>, IParticulate_Diffusers_DataRepository
    {
        #region Methods

        /// <summary>
        /// Gets all entities.
        /// </summary>
        /// <returns>All entities.</returns>
        public override IEnumerable<Particulate_Diffusers_DataLegacy> GetAll()
        {
            return Particulate_Diffusers_DataLegacy.GetList(CreateConnection());
        }

        /// <summary>
        /// Gets multiple entities by conditions.
        /// </summary>
        /// <param name="whereCondition">Post conditions to filter the results.</param>
        /// <returns>Entities.</returns>
        public override IEnumerable<Particulate_Diffusers_DataLegacy> Where(IWhereCondition whereCondition)
        {
            return Particulate_Diffusers_DataLegacy.GetList(whereCondition, CreateConnection());
        }

        public virtual Particulate_Diffusers_DataLegacy GetByKey(int id)
        {
            return Particulate_Diffusers_DataLegacy.GetByKey(id, CreateConnection());
        }

        /// <summary>
        /// Enum.TryParse matches fieldName to a Column member name with a case-sensitive
        /// comparison. A numeric string such as "7" also parses, even if no member has that value.
        /// </summary>
        public override IWhereCondition GetCondition(string fieldName, IConvertible value)
        {
            if (!Enum.TryParse(fieldName, out Particulate_Diffusers_DataLegacy.Column e))
            {
                // A null, empty or unknown name lands here and raises an ArgumentException that
                // carries no message.
                throw new ArgumentException();
            }

            return new EqualCondition(e, value);
        }
        #endregion Methods
    }
}
