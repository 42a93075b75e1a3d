/*
 * Reads ProductDefinitionLegacy rows keyed by Guid through the model's static loaders. It also
 * rewrites a definition's XML with an UPDATE statement built as text and run through the model's
 * RunCommand.
 */
using System;
using System.Collections.Generic;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class ProductDefinitionRepository : Repository<ProductDefinitionLegacy>, IProductDefinitionRepository
    {        
        public void UpdateDefinition(Guid id, string DefinitionXml)
        {
            // A null definition becomes an empty string. Each single quote is doubled so the text
            // stays inside the quoted SQL literal; for example, a='x' becomes a=''x''.
            string escapedXml = (DefinitionXml ?? string.Empty).Replace("'", "''");
            // Every update also sets Version to the fixed text 2.0.0.0. The Guid is written in its
            // default hyphenated form inside quotes.
            string sqlText = string.Format("UPDATE [dbo].[ProductDefinition] SET [DefinitionXml_Universal] = '{0}', [Version] = '2.0.0.0' WHERE [Id] = '{1}'", escapedXml ,id);
            ProductDefinitionLegacy.RunCommand(sqlText, CreateConnection());
        }

        public override IEnumerable<ProductDefinitionLegacy> GetAll()
        {              
            return ProductDefinitionLegacy.GetList(CreateConnection());
        }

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
