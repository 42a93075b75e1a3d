using System.Collections.Generic;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Implementations
{
    /// <summary>
    /// Class PhotosRepository.
    /// </summary>
    public class PhotosRepository : Repository<PhotosLegacy>, IPhotosRepository
    {
        #region Methods
        #region Public Methods
        /// <summary>
        /// Gets all entities.
        /// </summary>
        /// <returns>All entities.</returns>
        public override IEnumerable<PhotosLegacy> GetAll()
        {
            // Reads every photo row with a new connection from CreateConnection; nothing is cached
            // between calls.
            return PhotosLegacy.GetList(CreateConnection());
        }

        /// <summary>
        /// Gets multiple entities by conditions.
        /// </summary>
        /// <param name="conditions">Post conditions to filter the results.</param>
        /// <returns>Entities.</returns>
        public override IEnumerable<PhotosLegacy> Where(IWhereCondition conditions)
        {
            // The condition is passed through unchanged, so its columns must belong to
            // PhotosLegacy.
            return PhotosLegacy.GetList(conditions, CreateConnection());
        }

        /// <summary>
        /// Gets by key.
        /// </summary>
        /// <param name="iD">The i d.</param>
        /// <returns>PhotosLegacy.</returns>
        public virtual PhotosLegacy GetByKey(int iD)
        {
            // Lookup by the integer key; this class has no GetCondition override, so field-name
            // filters fall back to the base Repository behaviour.
            return PhotosLegacy.GetByKey(iD, CreateConnection());
        }
        #endregion Public Methods
        #endregion Methods


    }
}
