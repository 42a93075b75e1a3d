/*
 * Reads Volumeflowcontrollers_Basic_Unit_C_Values rows as
 * Volumeflowcontrollers_Basic_Unit_C_ValuesLegacy through BaseRepository. A row is keyed by Serie,
 * Size_D_or_B and Height. GetByKey queries that key as given, while GetCoefficients first rewrites
 * its inputs into the stored form. GetCondition maps a field name to an equality condition on the
 * Column enum for use with the IWhereCondition-based Where.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Linq.Expressions;
using CYSADEX.Data.DataAccess.Implementations;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class Volumeflowcontrollers_Basic_Unit_C_ValuesRepository : BaseRepository<Volumeflowcontrollers_Basic_Unit_C_Values>,
        IVolumeflowcontrollers_Basic_Unit_C_ValuesRepository
    {
        public Volumeflowcontrollers_Basic_Unit_C_ValuesRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        public new IEnumerable<Volumeflowcontrollers_Basic_Unit_C_ValuesLegacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<Volumeflowcontrollers_Basic_Unit_C_ValuesLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        public Volumeflowcontrollers_Basic_Unit_C_ValuesLegacy GetByKey(string serie, string size_D_or_B, string height)
        {
            // Compares all three key parts as given, with no normalisation, so callers must
            // already supply the stored Serie, Size_D_or_B and Height forms.
            return First(x => x.Serie == serie && x.Size_D_or_B == size_D_or_B && x.Height == height);
        }

        public override IWhereCondition GetCondition(string fieldName, IConvertible value)
        {
            // Case-sensitive, and a null or unknown name fails; numeric strings such as "2" still
            // parse even without a matching member.
            if (!Enum.TryParse(fieldName, out Volumeflowcontrollers_Basic_Unit_C_ValuesLegacy.Column column))
            {
                // The parameterless ArgumentException names neither the parameter nor the rejected
                // field.
                throw new ArgumentException();
            }

            return new EqualCondition(column, value);
        }

        /// <summary>
        /// Normalises its inputs into the stored key before querying. Replace removes every "-Ex"
        /// in that exact casing. For Serie "ABC-Ex", Diameter "200", Height "" and measuringdevice
        /// "M", it looks up Serie "ABC", Size_D_or_B "200-M" and Height "-1". A null Serie, Height
        /// or measuringdevice throws NullReferenceException at the first call made on it.
        /// </summary>
        public Volumeflowcontrollers_Basic_Unit_C_ValuesLegacy GetCoefficients(string Serie, string Diameter, string Height, string measuringdevice)
        {
            // if serie is -EX
            Serie = Serie.Replace("-Ex", "");

            // Adding measuring device on diameter if there is needed
            if (!measuringdevice.Equals(string.Empty))
            {
                // Only runs for a non-empty device; an empty measuringdevice leaves Diameter
                // unchanged, so "200" is looked up as it is.
                Diameter = Diameter + "-" + measuringdevice;
            }

            // An empty Height is searched as the text "-1"; any other height is compared
            // unchanged.
            string HeightCondition = Height.Equals("") ? "-1" : Height;

            // The parameters were reassigned above, before this lambda captures them, so the query
            // sees the normalised values. Single is used, so the three values are expected to
            // select exactly one row.
            return Single(x => x.Serie == Serie && x.Size_D_or_B == Diameter && x.Height == HeightCondition);
        }        
    }
}
