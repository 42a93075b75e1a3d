namespace CYSADEX.Data.EFCore.Repositories
{
    using DataAccess.Interfaces;
    using DataConditions.Interfaces;
    using Models;
    using System.Collections.Generic;

    /// <summary>
    /// The TJN_MassangabenRepository class
    /// </summary>
    /// <seealso cref="BaseRepository{TJN_Massangaben}" />
    /// <seealso cref="ITJN_MassangabenRepository" />
    public class TJN_MassangabenRepository : BaseRepository<TJN_Massangaben>, ITJN_MassangabenRepository
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="TJN_MassangabenRepository"/> class.
        /// </summary>
        /// <param name="dbContext">The database context.</param>
        public TJN_MassangabenRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        /// <summary>
        /// Gets the all.
        /// </summary>
        /// <seealso cref="IRepository{T}.GetAll"/>
        public new IEnumerable<TJN_MassangabenLegacy> GetAll()
        {
            // Declared with new, so calls through a BaseRepository reference reach the base GetAll
            // instead. GetTJNMassangabenData keys this table by an int groesse, while
            // TJN_Korrekturwerte takes groesse as a string.
            return base.GetAll();
        }

        /// <summary>
        /// Wheres the specified conditions.
        /// </summary>
        /// <seealso cref="IRepository{T}.Where"/>
        public new IEnumerable<TJN_MassangabenLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        /// <summary>
        /// Gets the data.
        /// </summary>
        /// <param name="groesse">The size.</param>
        public TJN_MassangabenLegacy GetTJNMassangabenData(int groesse) => FirstOrDefault(f => f.Groesse == groesse);
    }
}
