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
    /// The Volumeflowcontrollers_Acoustic_DataRepository class
    /// </summary>
    /// <seealso cref="BaseRepository{Volumeflowcontrollers_Acoustic_Data}" />
    /// <seealso cref="IVolumeflowcontrollers_Acoustic_DataRepository" />
    public class Volumeflowcontrollers_Acoustic_DataRepository : BaseRepository<Volumeflowcontrollers_Acoustic_Data>, IVolumeflowcontrollers_Acoustic_DataRepository
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="Volumeflowcontrollers_Acoustic_DataRepository"/> class.
        /// </summary>
        /// <param name="dbContext">The database context.</param>
        public Volumeflowcontrollers_Acoustic_DataRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        /// <summary>
        /// Gets the all.
        /// </summary>
        /// <seealso cref="IRepository{T}.GetAll"/>
        public new IEnumerable<Volumeflowcontrollers_Acoustic_DataLegacy> GetAll()
        {
            // Declared with new, so a caller typed as BaseRepository gets the base GetAll.
            return base.GetAll();
        }

        /// <summary>
        /// Wheres the specified conditions.
        /// </summary>
        /// <seealso cref="IRepository{T}.Where"/>
        public new IEnumerable<Volumeflowcontrollers_Acoustic_DataLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        /// <summary>
        /// Gets the by key.
        /// </summary>
        /// <param name="id">The identifier.</param>
        /// <seealso cref="IVolumeflowcontrollers_Acoustic_DataRepository.GetByKey(int)"/>
        public Volumeflowcontrollers_Acoustic_DataLegacy GetByKey(int id)
        {
            // This uses First, not Single, so a duplicate Id is not rejected here.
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
            // Parsing is case-sensitive and also accepts a numeric string or comma-separated
            // names, so "7" passes even when it names no column.
            if (!Enum.TryParse(fieldName, out Volumeflowcontrollers_Acoustic_DataLegacy.Column column))
                throw new ArgumentException();

            // The condition carries the parsed column; value is passed on unconverted.
            return new EqualCondition(column, value);
        }
    }
}
