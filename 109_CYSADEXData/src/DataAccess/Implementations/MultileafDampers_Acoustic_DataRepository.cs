/*
 * Reads MultileafDampers_Acoustic_DataLegacy rows through the model's static GetList. It also
 * builds equality conditions from a column name given as a string, so filters can be composed
 * without the Column enum.
 */
using System;
using System.Collections.Generic;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Implementations
{
	public class MultileafDampers_Acoustic_DataRepository : Repository<MultileafDampers_Acoustic_DataLegacy>, IMultileafDampers_Acoustic_DataRepository
	{

		public override IEnumerable<MultileafDampers_Acoustic_DataLegacy> GetAll()
		{
			return CYSADEX.Data.Models.MultileafDampers_Acoustic_DataLegacy.GetList(CreateConnection());
		}

		public override IEnumerable<MultileafDampers_Acoustic_DataLegacy> Where(IWhereCondition whereCondition)
		{
			var conn = CreateConnection();
			return CYSADEX.Data.Models.MultileafDampers_Acoustic_DataLegacy.GetList(whereCondition, conn);
		}

		/// <summary>
		/// fieldName must name a member of MultileafDampers_Acoustic_DataLegacy.Column exactly,
		/// case included, or an ArgumentException with no message is thrown. The value is passed as
		/// is into the EqualCondition.
		/// </summary>
		public override IWhereCondition GetCondition(string fieldName, IConvertible value)
		{
			if (!Enum.TryParse(fieldName, out MultileafDampers_Acoustic_DataLegacy.Column field))
			{
				throw new ArgumentException();
			}
			return new EqualCondition(field, value);
		}
	}
}
