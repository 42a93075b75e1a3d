/*
 * Repository for SmokeExtractDampers_Acoustic_DataLegacy rows. It also overrides GetCondition,
 * which lets the base class's GetSpecialFilter build its Active or Valid filter for this entity
 * instead of throwing.
 */
using System;
using System.Collections.Generic;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;

namespace CYSADEX.Data.DataAccess.Implementations
{
	public class SmokeExtractDampers_Acoustic_DataRepository : Repository<SmokeExtractDampers_Acoustic_DataLegacy>, ISmokeExtractDampers_Acoustic_DataRepository
    {
        /// <summary>
        /// Parses the field name case-sensitively into the model's Column enum, then wraps the
        /// column and the value in an EqualCondition. An unknown name throws ArgumentException with
        /// no message. A numeric string such as "2" also parses, because Enum.TryParse accepts
        /// underlying values.
        /// </summary>
        public override IWhereCondition GetCondition(string fieldName, IConvertible value)
        {
            SmokeExtractDampers_Acoustic_DataLegacy.Column column;

            if (!Enum.TryParse(fieldName, out column))
            {
                throw new ArgumentException();
            }

            return new EqualCondition(column, value);
        }

        public override IEnumerable<SmokeExtractDampers_Acoustic_DataLegacy> GetAll()
        {
            var connection = CreateConnection();
            return SmokeExtractDampers_Acoustic_DataLegacy.GetList(connection);
        }
        
        public override IEnumerable<SmokeExtractDampers_Acoustic_DataLegacy> Where(DataConditions.Interfaces.IWhereCondition whereCondition)
        {
            var connection = CreateConnection();
            return SmokeExtractDampers_Acoustic_DataLegacy.GetList(whereCondition, connection);
        }

		public virtual SmokeExtractDampers_Acoustic_DataLegacy GetByKey(int id)
		{
			return SmokeExtractDampers_Acoustic_DataLegacy.GetByKey(id, CreateConnection());
		}
    }
}
