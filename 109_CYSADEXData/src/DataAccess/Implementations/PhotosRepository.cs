/*
 * Reads PhotosLegacy rows by forwarding GetAll, Where and GetByKey to the model's static loaders.
 * Each call passes the connection returned by its own CreateConnection call.
 */
using System.Collections.Generic;

using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;
using CYSADEX.Data.DataConditions.Implementations;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class PhotosRepository : Repository<PhotosLegacy>, IPhotosRepository
    {
        public override IEnumerable<PhotosLegacy> GetAll()
        {
            return PhotosLegacy.GetList(CreateConnection());
        }

        public override IEnumerable<PhotosLegacy> Where(IWhereCondition conditions)
        {
            return PhotosLegacy.GetList(conditions, CreateConnection());
        }

        /// <summary>
        /// Looks up one photo row by its integer key through the model.
        /// </summary>
        public virtual PhotosLegacy GetByKey(int iD)
        {
            return PhotosLegacy.GetByKey(iD, CreateConnection());
        }
    }
}
