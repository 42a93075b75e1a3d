namespace CYSADEX.Data.EFCore.Repositories
{
    using DataAccess.Interfaces;
    using DataConditions.Interfaces;
    using Models;
    using System.Collections.Generic;

    /// <summary>
    /// The VFC_SeriesRepository class
    /// </summary>
    /// <seealso cref="BaseRepository{VFC_Series}" />
    /// <seealso cref="IVFC_SeriesRepository" />
    public class VFC_SeriesRepository : BaseRepository<VFC_Series>, IVFC_SeriesRepository
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="VFC_SeriesRepository"/> class.
        /// </summary>
        /// <param name="dbContext">The database context.</param>
        public VFC_SeriesRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        /// <summary>
        /// Gets the All.
        /// </summary>
        /// <seealso cref="IRepository{T}.GetAll"/>
        public new IEnumerable<VFC_SeriesLegacy> GetAll()
        {
            // Declared with new, so a caller typed as BaseRepository reaches the base GetAll
            // rather than this one.
            return base.GetAll();
        }

        /// <summary>
        /// Wheres the specified conditions.
        /// </summary>
        /// <seealso cref="IRepository{T}.Where"/>
        public new IEnumerable<VFC_SeriesLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        /// <summary>
        /// Get series by key
        /// </summary>
        /// <param name="series">Series Name</param>
        /// <param name="size">Series Size</param>
        /// <returns>VFC_SeriesLegacy</returns>
        public VFC_SeriesLegacy GetByKey(string series, string size)
        {
            // size is compared as a string here, while VFC_Volumeflows_VFL keys its size as an
            // int.
            return First(x => x.Series == series && x.Size == size);
        }
    }
}
