/*
 * Reads ProductDefinitionLegacy rows, keyed by Guid, through the model's static GetList and
 * GetByKey. It writes the definition XML back with a hand-built UPDATE statement run by
 * RunCommand. Every method gets its own connection from CreateConnection, and the class keeps no
 * state between calls.
 */
using System;
using System.Collections.Generic;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;
using Microsoft.EntityFrameworkCore;

namespace CYSADEX.Data.DataAccess.Implementations
{
    /// <summary>
    /// Class ProductDefinitionRepository.
    /// </summary>
    public class ProductDefinitionRepository : Repository<ProductDefinitionLegacy>, IProductDefinitionRepository
    {
        public void UpdateDefinition(Guid id, string DefinitionXml)
        {
            var conn = CreateConnection();
            // Doubling single quotes keeps the text inside the quoted SQL literal, so it's becomes
            // it''s. A null DefinitionXml stays null and interpolates as nothing, which sets the
            // column to ''.
            var escapedXml = DefinitionXml?.Replace("'", "''");
            // The same statement also overwrites Version with a fixed string.
            ProductDefinitionLegacy.RunCommand($"UPDATE [dbo].[ProductDefinition] SET [DefinitionXml_Universal] = '{escapedXml}', [Version] = '2.0.0.0' WHERE [Id] = '{id}'", conn);
        }

        /// <summary>
        /// Gets all entities.
        /// </summary>
        /// <returns>All entities.</returns>
        public override IEnumerable<ProductDefinitionLegacy> GetAll()
        {
            return ProductDefinitionLegacy.GetList(CreateConnection());
        }

        /// <summary>
        /// Gets multiple entities by conditions.
        /// </summary>
        /// <param name="whereCondition">Post conditions to filter the results.</param>
        /// <returns>Entities.</returns>
        public override IEnumerable<ProductDefinitionLegacy> Where(IWhereCondition whereCondition)
        {
            return ProductDefinitionLegacy.GetList(whereCondition, CreateConnection());
        }

        public virtual ProductDefinitionLegacy GetByKey(Guid id)
        {
            return ProductDefinitionLegacy.GetByKey(id, CreateConnection());
        }
    }
}
