/*
 * Repository for SmokeExtractDampers_Acoustic_DataLegacy rows. Besides the usual queries, it
 * overrides GetCondition, so the base class can build conditions from a field name, including the
 * Active or Valid filter that GetSpecialFilter chooses.
 */
using CYSADEX.Data.DataAccess.DataSource;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;
using System;
using System.Collections.Generic;


namespace CYSADEX.Data.DataAccess.Implementations
{
  public class SmokeExtractDampers_Acoustic_DataRepository : Repository<SmokeExtractDampers_Acoustic_DataLegacy>, ISmokeExtractDampers_Acoustic_DataRepository
  {

    #region IRepository

    /// <summary>
    /// Maps fieldName onto the model's Column enum with Enum.TryParse, which is case-sensitive and
    /// also accepts numeric text. A name that does not parse throws ArgumentException with no
    /// message. Example: GetCondition("Valid", true) gives EqualCondition(Column.Valid, true) when
    /// Column has a Valid member.
    /// </summary>
    public override IWhereCondition GetCondition(string fieldName, IConvertible value)
    {
      SmokeExtractDampers_Acoustic_DataLegacy.Column result;
      if (!Enum.TryParse(fieldName, out result))
      {
        throw new ArgumentException();
      }

      return new EqualCondition(result, value);
    }

    public override IEnumerable<SmokeExtractDampers_Acoustic_DataLegacy> GetAll()
    {
      return SmokeExtractDampers_Acoustic_DataLegacy.GetList(CreateConnection());
    }

    public override IEnumerable<SmokeExtractDampers_Acoustic_DataLegacy> Where(IWhereCondition whereCondition)
    {
      var cnn = CreateConnection();
      return SmokeExtractDampers_Acoustic_DataLegacy.GetList(whereCondition, cnn);
    }

    #endregion


    /// <summary>
    /// Lookup by integer id on a fresh connection.
    /// </summary>
    public virtual SmokeExtractDampers_Acoustic_DataLegacy GetByKey(int id)
    {
      var cnn = CreateConnection();

      return SmokeExtractDampers_Acoustic_DataLegacy.GetByKey(id, cnn);
    }

  }
}
