namespace CYSADEX.Data.EFCore.Repositories
{
    using DataAccess.Interfaces;
    using DataConditions.Interfaces;
    using Models;
    using System.Collections.Generic;

    /// <summary>
    /// The VFC_Volumeflows_VFLRepository class
    /// </summary>
    /// <seealso cref="BaseRepository{VFC_Volumeflows_VFL}" />
    /// <seealso cref="IVFC_Volumeflows_VFLRepository" />
    public class VFC_Volumeflows_VFLRepository : BaseRepository<VFC_Volumeflows_VFL>, IVFC_Volumeflows_VFLRepository
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="VFC_Volumeflows_VFLRepository"/> class.
        /// </summary>
        /// <param name="dbContext">The database context.</param>
        public VFC_Volumeflows_VFLRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        /// <summary>
        /// Gets the all.
        /// </summary>
        /// <seealso cref="IRepository{T}.GetAll"/>
        public new IEnumerable<VFC_Volumeflows_VFLLegacy> GetAll()
        {
            // Declared with new, so calls through a BaseRepository reference reach the base
            // GetAll.
            return base.GetAll();
        }

        /// <summary>
        /// Wheres the specified conditions.
        /// </summary>
        /// <seealso cref="IRepository{T}.Where"/>
        public new IEnumerable<VFC_Volumeflows_VFLLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        /// <summary>
        /// Gets the by key.
        /// </summary>
        /// <param name="unit">The unit.</param>
        /// <param name="size">The size.</param>
        /// <seealso cref="IVFC_Volumeflows_VFLRepository.GetByKey(string, int)"/>
        /// <seealso cref="IVFC_Volumeflows_VFLRepository.GetByKey(string, int)"/>
        public VFC_Volumeflows_VFLLegacy GetByKey(string unit, int size)
        {
            // unit and size must both match. size is an int here, unlike the string size in
            // VFC_Series, so callers holding text must convert it first.
            return First(x => x.Unit == unit && x.Size == size);
        }
    }
}
