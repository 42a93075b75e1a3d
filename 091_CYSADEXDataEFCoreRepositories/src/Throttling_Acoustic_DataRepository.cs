namespace CYSADEX.Data.EFCore.Repositories
{
    using DataAccess.Interfaces;
    using DataConditions.Implementations;
    using DataConditions.Interfaces;
    using Models;
    using System;
    using System.Collections.Generic;
    using System.Linq;

    /// <summary>
    /// The Throttling_Acoustic_DataRepository class
    /// </summary>
    /// <seealso cref="BaseRepository{Throttling_Acoustic_Data}" />
    /// <seealso cref="IThrottling_Acoustic_DataRepository" />
    public class Throttling_Acoustic_DataRepository : BaseRepository<Throttling_Acoustic_Data>, IThrottling_Acoustic_DataRepository
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="Throttling_Acoustic_DataRepository"/> class.
        /// </summary>
        /// <param name="dbContext">The database context.</param>
        public Throttling_Acoustic_DataRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        /// <summary>
        /// Gets the all.
        /// </summary>
        /// <seealso cref="IRepository{T}.GetAll"/>
        public new IEnumerable<Throttling_Acoustic_DataLegacy> GetAll()
        {
            // GetAll is declared with new rather than override, so a caller holding a
            // BaseRepository reference reaches the base GetAll instead of this one.
            return base.GetAll();
        }

        /// <summary>
        /// Wheres the specified conditions.
        /// </summary>
        /// <seealso cref="IRepository{T}.Where"/>
        public new IEnumerable<Throttling_Acoustic_DataLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        /// <summary>
        /// Gets the by key.
        /// </summary>
        /// <param name="id">The identifier.</param>
        /// <seealso cref="IThrottling_Acoustic_DataRepository.GetByKey(System.Int32)"/>
        public Throttling_Acoustic_DataLegacy GetByKey(int id)
        {
            return First(x => x.Id == id);
        }

        /// <summary>
        /// Gets the condition.
        /// </summary>
        /// <param name="fieldName">Name of the field.</param>
        /// <param name="value">The value.</param>
        /// <returns>A condition with the specified field name and value.</returns>
        /// <exception cref="System.ArgumentException"></exception>
        public override IWhereCondition GetCondition(string fieldName, IConvertible value)
        {
            // Enum.TryParse is case-sensitive here. It also accepts a numeric string or
            // comma-separated names, so "5" parses even when no column has that value.
            if (!Enum.TryParse(fieldName, out Throttling_Acoustic_DataLegacy.Column column))
                throw new ArgumentException();
            
            // The condition gets the parsed column; value is handed on as given.
            return new EqualCondition(column, value);
        }
    }
}
