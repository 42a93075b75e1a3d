using CYSADEX.Data.Models;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using System.Collections.Generic;
using System;
using CYSADEX.Data.DataConditions.Implementations;

namespace CYSADEX.Data.EFCore.Repositories
{
	public partial class MultileafDampers_Acoustic_DataRepository : BaseRepository<MultileafDampers_Acoustic_Data>, IMultileafDampers_Acoustic_DataRepository
	{
		public MultileafDampers_Acoustic_DataRepository(CysadexCoreDbContext dbContext) : base(dbContext)
		{
		}

		/// <summary>
		/// Returns all items in the associated database table (converted to their legacy models).
		/// </summary>
		/// <returns>An <see cref="IEnumerable{MultileafDampers_Acoustic_DataLegacy}"/> that can be enumerated over all fetched items.</returns>
		public new IEnumerable<MultileafDampers_Acoustic_DataLegacy> GetAll()
		{
			return base.GetAll();
		}

		/// <summary>
		/// Returns all the items that match the given <see cref="IWhereCondition"/>s (converted to their legacy models).
		/// </summary>
		/// <returns>An <see cref="IEnumerable{MultileafDampers_Acoustic_DataLegacy}"/> that can be enumerated over all fetched items.</returns>
		public new IEnumerable<MultileafDampers_Acoustic_DataLegacy> Where(IWhereCondition conditions)
		{
			return base.Where(conditions);
		}

		public override IWhereCondition GetCondition(string fieldName, IConvertible value)
		{
			// The field name must parse as a Column name, case-sensitively; a numeric string also
			// parses, even one that matches no defined column.
			if (!Enum.TryParse(fieldName, out MultileafDampers_Acoustic_DataLegacy.Column column))
			{
				// A null or unknown field name ends here with an ArgumentException that carries no
				// message.
				throw new ArgumentException();
			}
			else {
				return new EqualCondition(column, value);
			}
		}
	}
}
