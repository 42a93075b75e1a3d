/*
 * Declares a data row type with no properties, so the base parameterless constructor counts zero
 * columns.
 */
using CYSADEX.Data.DataCollections;

namespace CYSADEX.Data.Models
{
    public class SmokeDamper_TechnicalDataRepository: DataCollectionItem
    {
        #region Constructors
        public SmokeDamper_TechnicalDataRepository()
        { }

        #endregion Constructors
    }
}
