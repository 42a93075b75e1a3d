/*
 * Reads ProductWizardSearchResultingListStructureLegacy rows through the model's static loaders,
 * opening a connection with CreateConnection on each call. GetCondition converts a column name and
 * a value into an EqualCondition, and that condition can then be handed to Where to filter rows.
 */
using System;
using System.Collections.Generic;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class ProductWizardSearchResultingListStructureRepository : Repository<ProductWizardSearchResultingListStructureLegacy>, IProductWizardSearchResultingListStructureRepository
    {
        public override IEnumerable<ProductWizardSearchResultingListStructureLegacy> GetAll()
        {
            return ProductWizardSearchResultingListStructureLegacy.GetList(CreateConnection());
        }

        public override IEnumerable<ProductWizardSearchResultingListStructureLegacy> Where(IWhereCondition whereCondition)
        {
            return ProductWizardSearchResultingListStructureLegacy.GetList(whereCondition, CreateConnection());
        }

        public virtual ProductWizardSearchResultingListStructureLegacy GetByKey(int id)
        {
            return ProductWizardSearchResultingListStructureLegacy.GetByKey(id, CreateConnection());
        }

        public override IWhereCondition GetCondition(string fieldName, IConvertible value)
        {
            ProductWizardSearchResultingListStructureLegacy.Column field;
            // Only names that exactly match a Column member, in the same case, succeed. A numeric
            // string such as "0" also parses, while null and unknown names fail.
            if (!Enum.TryParse(fieldName, out field))
            {
                throw new ArgumentException();
            }

            // The value is not converted or checked against the column's type; it is passed to
            // EqualCondition unchanged.
            return new EqualCondition(field, value);
        }
    }
}
