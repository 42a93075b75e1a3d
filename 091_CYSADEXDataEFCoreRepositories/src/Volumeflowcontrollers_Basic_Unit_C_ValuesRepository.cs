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
    /// The Volumeflowcontrollers_Basic_Unit_C_ValuesRepository class
    /// </summary>
    /// <seealso cref="BaseRepository{Volumeflowcontrollers_Basic_Unit_C_Values}" />
    /// <seealso cref="IVolumeflowcontrollers_Basic_Unit_C_ValuesRepository" />
    public class Volumeflowcontrollers_Basic_Unit_C_ValuesRepository : BaseRepository<Volumeflowcontrollers_Basic_Unit_C_Values>, IVolumeflowcontrollers_Basic_Unit_C_ValuesRepository
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="Volumeflowcontrollers_Basic_Unit_C_ValuesRepository"/> class.
        /// </summary>
        /// <param name="dbContext">The database context.</param>
        public Volumeflowcontrollers_Basic_Unit_C_ValuesRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        /// <summary>
        /// Gets the all.
        /// </summary>
        /// <seealso cref="IRepository{T}.GetAll"/>
        public new IEnumerable<Volumeflowcontrollers_Basic_Unit_C_ValuesLegacy> GetAll()
        {
            // Declared with new, so a BaseRepository-typed reference calls the base GetAll
            // instead.
            return base.GetAll();
        }

        /// <summary>
        /// Wheres the specified conditions.
        /// </summary>
        /// <seealso cref="IRepository{T}.Where"/>
        public new IEnumerable<Volumeflowcontrollers_Basic_Unit_C_ValuesLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        /// <summary>
        /// Gets the by key.
        /// </summary>
        /// <param name="serie">The serie.</param>
        /// <param name="size_D_or_B">The size d or b.</param>
        /// <param name="height">The height.</param>
        /// <seealso cref="IVolumeflowcontrollers_Basic_Unit_C_ValuesRepository.GetByKey(string, string, string)"/>
        /// <seealso cref="IVolumeflowcontrollers_Basic_Unit_C_ValuesRepository.GetByKey(string, string, string)"/>
        public Volumeflowcontrollers_Basic_Unit_C_ValuesLegacy GetByKey(string serie, string size_D_or_B, string height)
        {
            // height and size are compared as stored text. GetCoefficients builds these values
            // differently, so the same unit can need different arguments here than there.
            return First(x => x.Serie == serie && x.Size_D_or_B == size_D_or_B && x.Height == height);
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
            // Parsing is case-sensitive and accepts numeric strings and comma-separated names. Any
            // other field name throws an ArgumentException with no message.
            if (!Enum.TryParse(fieldName, out Volumeflowcontrollers_Basic_Unit_C_ValuesLegacy.Column column))
                throw new ArgumentException();

            return new EqualCondition(column, value);
        }

        /// <summary>
        /// Get calculation of sound attenuation coefficients for unit
        /// </summary>
        /// <param name="Serie">Serie string</param>
        /// <param name="Diameter">Diameter string</param>
        /// <param name="Height">Height string</param>
        /// <param name="measuringdevice">Measuring device string</param>
        /// <returns>Volumeflowcontrollers_Basic_Unit_C_Values</returns>
        public Volumeflowcontrollers_Basic_Unit_C_ValuesLegacy GetCoefficients(string Serie, string Diameter, string Height, string measuringdevice)
        {
            // Every "-Ex" is removed, with case-sensitive matching, so "ABC-Ex" is looked up as
            // "ABC" while "ABC-EX" stays unchanged. A null Serie throws here.
            Serie = Serie.Replace("-Ex", "");
            // A null measuringdevice throws here. An empty one leaves Diameter as it is.
            if (!measuringdevice.Equals(string.Empty))
            {
                // The device is appended to the size key: "250" with device "M" is looked up as
                // "250-M".
                Diameter = Diameter + "-" + measuringdevice;
            }
            // An empty Height is looked up as the stored value "-1". A null Height throws.
            string height = Height.Equals("") ? "-1" : Height;

            // This uses Single where GetByKey uses First, so the base class decides what happens
            // when this key matches no row or several.
            return Single(x => x.Serie == Serie && x.Size_D_or_B == Diameter && x.Height == height);
        }
    }
}
