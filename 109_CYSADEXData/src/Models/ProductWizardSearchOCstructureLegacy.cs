/*
 * Loads rows of [ProductWizardSearchOCstructure] into read-only items of five fields, each read
 * from the result set by its Column ordinal. The select list is generated from the Column enum
 * with bracketed names. All lookups, filtered or not, go through DataCollection with the shared
 * sql prefix.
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

	public class ProductWizardSearchOCstructureLegacy : DataCollectionItem
	{
		#region Constructors
		[EditorBrowsable(EditorBrowsableState.Never)]
		public ProductWizardSearchOCstructureLegacy() { }
		[EditorBrowsable(EditorBrowsableState.Never)]
		public ProductWizardSearchOCstructureLegacy(IDataReader rdr)
			: base(rdr)
		{ }
		#endregion
		#region Properties
#region Column
        
[DisplayName("Id")] 
public virtual int Id {
// Id at ordinal 0 is read as a non-nullable int, and GetByKey filters on it.
get{ return this.GetNonNullableValue<int>((int)Models.ProductWizardSearchOCstructureLegacy.Column.Id); }
set {}}
#endregion
#region Column
        
[DisplayName("ProductSubsegment")] 
public virtual string ProductSubsegment {
get{ return GetStringValue((int)Models.ProductWizardSearchOCstructureLegacy.Column.ProductSubsegment); }
set {}}
#endregion
#region Column
        
[DisplayName("Part")] 
public virtual string Part {
// Part is the only field read through GetNullOrStringValue. ProductSubsegment and Option use
// GetStringValue.
get{ return GetNullOrStringValue((int)Models.ProductWizardSearchOCstructureLegacy.Column.Part); }
set {}}
#endregion
#region Column
        
[DisplayName("Option")] 
public virtual string Option {
get{ return GetStringValue((int)Models.ProductWizardSearchOCstructureLegacy.Column.Option); }
set {}}
#endregion
#region Column
        
[DisplayName("SearchOrder")] 
public virtual int SearchOrder {
// SearchOrder is the last member, at ordinal 4.
get{ return this.GetNonNullableValue<int>((int)Models.ProductWizardSearchOCstructureLegacy.Column.SearchOrder); }
set {}}
#endregion

		#endregion
		#region Enums Member Variable
		/// <summary>
		/// Each enum name is wrapped in square brackets, giving "select [Id], [ProductSubsegment],
		/// [Part], [Option], [SearchOrder] from [ProductWizardSearchOCstructure]". Brackets let a
		/// name that is also a T-SQL keyword pass as a column identifier.
		/// </summary>
		private static string sql = $"select {string.Join(", ", Enum.GetNames(typeof(Column)).Select(n => "[" + n + "]"))} from [ProductWizardSearchOCstructure]";
		/// <summary>
		/// Member order fixes both the order of the select list and the ordinal each getter reads,
		/// from 0 to 4.
		/// </summary>
		public enum Column
		{
    		#region Column
            
Id,
    		#endregion
    		#region Column
            
ProductSubsegment,
    		#endregion
    		#region Column
            
Part,
    		#endregion
    		#region Column
            
Option,
    		#endregion
    		#region Column
            
SearchOrder,
    		#endregion
		}
		#endregion
		#region Gets
		internal static DataCollection<ProductWizardSearchOCstructureLegacy> GetList(DbConnection cn)
		{
			return new DataCollection<ProductWizardSearchOCstructureLegacy>(sql, cn);
		}
		internal static DataCollection<ProductWizardSearchOCstructureLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
		{
			// The condition text is concatenated straight onto the query with no separator added
			// here.
			return new DataCollection<ProductWizardSearchOCstructureLegacy>(sql + whereCondition.ToQuery(), cn);
		}
		internal static ProductWizardSearchOCstructureLegacy GetByKey(int id, DbConnection cn)
		{
			// Returns the single row whose Id matches. First throws if the query yields nothing.
			return GetList(
    			new AndCondition(
    				new List<IWhereCondition>() {
    					new EqualCondition(Models.ProductWizardSearchOCstructureLegacy.Column.Id, id)}.ToArray()), cn)
					.First();
		}
		#endregion
	}
    #endregion
}
