/*
 * Reads rows of the [ProductDefinition] table into read-only ProductDefinitionLegacy items. Each
 * item has a Guid key and three strings, each looked up by its Column ordinal. GetList, GetByKey
 * and RunCommand all hand a query string and the connection to DataCollection.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.ComponentModel;
using System.Data;
using System.Data.Common;
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
namespace CYSADEX.Data.Models
{
    #region Columns Enum

    #endregion
    #region Data Class

	public class ProductDefinitionLegacy : DataCollectionItem
	{
		#region Constructors
		[EditorBrowsable(EditorBrowsableState.Never)]
		public ProductDefinitionLegacy() { }
		[EditorBrowsable(EditorBrowsableState.Never)]
		public ProductDefinitionLegacy(IDataReader rdr)
			: base(rdr)
		{ }
		#endregion
		#region Properties
#region Column
        
[DisplayName("Id")] 
public virtual Guid Id {
// Id is a Guid here rather than an int, and GetByKey takes a Guid to match.
get{ return this.GetNonNullableValue<Guid>((int)Models.ProductDefinitionLegacy.Column.Id); }
set {}}
#endregion
#region Column
        
[DisplayName("Version")] 
public virtual string Version {
get{ return GetStringValue((int)Models.ProductDefinitionLegacy.Column.Version); }
set {}}
#endregion
#region Column
        
[DisplayName("DefinitionXml_Universal")] 
public virtual string DefinitionXml_Universal {
get{ return GetStringValue((int)Models.ProductDefinitionLegacy.Column.DefinitionXml_Universal); }
set {}}
#endregion
#region Column
        
[DisplayName("DefinitionXml_MsgPack")] 
public virtual string DefinitionXml_MsgPack {
get{ return GetStringValue((int)Models.ProductDefinitionLegacy.Column.DefinitionXml_MsgPack); }
set {}}
#endregion

		#endregion
		#region Enums Member Variable
		/// <summary>
		/// Expands to "select Id, Version, DefinitionXml_Universal, DefinitionXml_MsgPack from
		/// [ProductDefinition]". The table has no schema prefix, so it resolves under the
		/// connection's default schema.
		/// </summary>
		private static string sql = $"select {string.Join(", ", Enum.GetNames(typeof(Column)))} from [ProductDefinition]";
		public enum Column
		{
    		#region Column
            
Id,
    		#endregion
    		#region Column
            
Version,
    		#endregion
    		#region Column
            
DefinitionXml_Universal,
    		#endregion
    		#region Column
            
DefinitionXml_MsgPack,
    		#endregion
		}
		#endregion
		#region Gets
		internal static DataCollection<ProductDefinitionLegacy> GetList(DbConnection cn)
		{
			return new DataCollection<ProductDefinitionLegacy>(sql, cn);
		}
		/// <summary>
		/// Runs the caller's SQL text unchanged instead of the built query. The getters read by
		/// ordinal, so the statement must return its columns in Column order, Id at 0 through
		/// DefinitionXml_MsgPack at 3, for the properties to line up.
		/// </summary>
		internal static DataCollection<ProductDefinitionLegacy> RunCommand(string _sql, DbConnection cn)
		{
			return new DataCollection<ProductDefinitionLegacy>(_sql, cn);
		}
		internal static DataCollection<ProductDefinitionLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
		{
			// Appends the condition's text to the built query with no separator inserted; a null
			// condition throws.
			return new DataCollection<ProductDefinitionLegacy>(sql + whereCondition.ToQuery(), cn);
		}
		internal static ProductDefinitionLegacy GetByKey(Guid id, DbConnection cn)
		{
			// Filters on the Guid Id through a one-element AndCondition. An id with no matching
			// row makes First throw.
			return GetList(
    			new AndCondition(
    				new List<IWhereCondition>() {
    					new EqualCondition(Models.ProductDefinitionLegacy.Column.Id, id)}.ToArray()), cn)
					.First();
		}
		#endregion
	}
    #endregion
}
