/*
 * Reads Volumeflowcontrollers_Basic_Unit_C_ValuesLegacy rows through the model's static queries,
 * with each method taking its connection from the inherited CreateConnection. GetCoefficients
 * normalizes a series, size, height and measuring device into the stored key format. It then runs
 * the result as a three-column AND condition through Where and requires exactly one row back.
 * GetCondition builds single equality filters from column names given as text.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Data.Common;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class Volumeflowcontrollers_Basic_Unit_C_ValuesRepository : Repository<Volumeflowcontrollers_Basic_Unit_C_ValuesLegacy>, IVolumeflowcontrollers_Basic_Unit_C_ValuesRepository
    {
        /// <summary>
        /// Serie and measuringdevice must not be null, since both are dereferenced before any query
        /// runs. Diameter and Height are combined into the condition as they arrive, after the
        /// adjustments below.
        /// </summary>
        public Volumeflowcontrollers_Basic_Unit_C_ValuesLegacy GetCoefficients(string Serie, string Diameter, string Height, string measuringdevice)
        {
            // Removes every "-Ex" occurrence, so "X-Ex" and "X" look up the same series row.
            Serie = Serie.Replace("-Ex", "");
            // A non-empty device is appended to the size. For example, Diameter "200" with device
            // "M" becomes "200-M", while an empty device leaves "200" unchanged.
            if(!measuringdevice.Equals(string.Empty))
            {
                Diameter += "-" + measuringdevice;
            }
            // All three columns must match. An empty Height is looked up as "-1", so rows without
            // a height are expected to store that value.
            IWhereCondition condition = new AndCondition(
                                            new EqualCondition(Volumeflowcontrollers_Basic_Unit_C_ValuesLegacy.Column.Serie, Serie),
                                            new EqualCondition(Volumeflowcontrollers_Basic_Unit_C_ValuesLegacy.Column.Size_D_or_B, Diameter),
                                            new EqualCondition(Volumeflowcontrollers_Basic_Unit_C_ValuesLegacy.Column.Height,Height.Equals("") ? "-1" : Height));

            // Single throws InvalidOperationException when no row matches or when more than one
            // row does, so the three columns must identify exactly one row.
            return Where(condition).Single();
        }

        public override IEnumerable<Volumeflowcontrollers_Basic_Unit_C_ValuesLegacy> GetAll()
        {
            return Volumeflowcontrollers_Basic_Unit_C_ValuesLegacy.GetList(CreateConnection());
        }

        public override IEnumerable<Volumeflowcontrollers_Basic_Unit_C_ValuesLegacy> Where(IWhereCondition whereCondition)
        {
            DbConnection connection = CreateConnection();
            return Volumeflowcontrollers_Basic_Unit_C_ValuesLegacy.GetList(whereCondition, connection);
        }

        public virtual Volumeflowcontrollers_Basic_Unit_C_ValuesLegacy GetByKey(string serie, string size_D_or_B, string height)
        {
            DbConnection connection = CreateConnection();
            return Volumeflowcontrollers_Basic_Unit_C_ValuesLegacy.GetByKey(serie, size_D_or_B, height, connection);
        }

        /// <summary>
        /// Resolves fieldName against the Column enum with case-sensitive Enum.TryParse and throws
        /// ArgumentException when it matches no member. Otherwise it returns one equality condition
        /// on that column.
        /// </summary>
        public override IWhereCondition GetCondition(string fieldName, IConvertible value)
        {
            Volumeflowcontrollers_Basic_Unit_C_ValuesLegacy.Column columnEnum;
            if (!Enum.TryParse(fieldName, out columnEnum))
            {
                throw new ArgumentException();
            }
            return new EqualCondition(columnEnum, value);
        }
    }
}
