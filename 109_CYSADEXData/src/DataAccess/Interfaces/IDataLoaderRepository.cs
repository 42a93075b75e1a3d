/*
 * Untyped loading shared by the repositories: SingleWhere returns one record for a condition from
 * GetCondition or GetSpecialFilter.
 */
using CYSADEX.Data.DataConditions.Interfaces;
using System;

namespace CYSADEX.Data.DataAccess.Interfaces
{
	public interface IDataLoaderRepository
	{
		object SingleWhere(IWhereCondition conditions);
		IWhereCondition GetCondition(string fieldName, IConvertible value);
		IWhereCondition GetSpecialFilter();
	}
}
