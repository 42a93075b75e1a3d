/*
 * Loads rows of [ProductWizardSearchOptions] into read-only items holding an int key, five strings
 * and an int SearchOrder. Each property casts its Column member to find its ordinal in the reader.
 * The same enum, bracketed and joined, forms the select list. GetList runs the plain or filtered
 * query, and GetByKey takes the first row for one Id.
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

	public class ProductWizardSearchOptionsLegacy : DataCollectionItem
	{
		#region Constructors
		[EditorBrowsable(EditorBrowsableState.Never)]
		public ProductWizardSearchOptionsLegacy() { }
		[EditorBrowsable(EditorBrowsableState.Never)]
		public ProductWizardSearchOptionsLegacy(IDataReader rdr)
			: base(rdr)
		{ }
		#endregion
		#region Properties
#region Column
        
[DisplayName("Id")] 
public virtual int Id {
get{ return this.GetNonNullableValue<int>((int)Models.ProductWizardSearchOptionsLegacy.Column.Id); }
set {}}
#endregion
#region Column
        
[DisplayName("ProductSubsegment")] 
public virtual string ProductSubsegment {
get{ return GetStringValue((int)Models.ProductWizardSearchOptionsLegacy.Column.ProductSubsegment); }
set {}}
#endregion
#region Column
        
/// <summary>
/// MyKey at ordinal 2 is a separate text column, not the primary key; GetByKey filters on Id.
/// </summary>
[DisplayName("MyKey")] 
public virtual string MyKey {
get{ return GetStringValue((int)Models.ProductWizardSearchOptionsLegacy.Column.MyKey); }
set {}}
#endregion
#region Column
        
[DisplayName("OC_part")] 
public virtual string OC_part {
// OC_part and OC_option sit at ordinals 3 and 4. They use GetStringValue, while Option alone below
// uses GetNullOrStringValue.
get{ return GetStringValue((int)Models.ProductWizardSearchOptionsLegacy.Column.OC_part); }
set {}}
#endregion
#region Column
        
[DisplayName("OC_option")] 
public virtual string OC_option {
get{ return GetStringValue((int)Models.ProductWizardSearchOptionsLegacy.Column.OC_option); }
set {}}
#endregion
#region Column
        
[DisplayName("Option")] 
public virtual string Option {
// Option at ordinal 5 is the one text field read through GetNullOrStringValue.
get{ return GetNullOrStringValue((int)Models.ProductWizardSearchOptionsLegacy.Column.Option); }
set {}}
#endregion
#region Column
        
[DisplayName("SearchOrder")] 
public virtual int SearchOrder {
get{ return this.GetNonNullableValue<int>((int)Models.ProductWizardSearchOptionsLegacy.Column.SearchOrder); }
set {}}
#endregion

		#endregion
		#region Enums Member Variable
		/// <summary>
		/// Expands to "select [Id], [ProductSubsegment], [MyKey], [OC_part], [OC_option], [Option],
		/// [SearchOrder] from [ProductWizardSearchOptions]". The brackets keep each name an
		/// identifier even where it matches a T-SQL keyword.
		/// </summary>
		private static string sql = $"select {string.Join(", ", Enum.GetNames(typeof(Column)).Select(n => "[" + n + "]"))} from [ProductWizardSearchOptions]";
		/// <summary>
		/// Values 0 to 6 follow declaration order. Adding or reordering members moves both the
		/// selected column and the field each getter reads, so the two stay aligned only through
		/// this enum.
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
            
MyKey,
    		#endregion
    		#region Column
            
OC_part,
    		#endregion
    		#region Column
            
OC_option,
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
		internal static DataCollection<ProductWizardSearchOptionsLegacy> GetList(DbConnection cn)
		{
			return new DataCollection<ProductWizardSearchOptionsLegacy>(sql, cn);
		}
		internal static DataCollection<ProductWizardSearchOptionsLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
		{
			// Appends whereCondition.ToQuery() directly after the table name; a null condition
			// throws before the query runs.
			return new DataCollection<ProductWizardSearchOptionsLegacy>(sql + whereCondition.ToQuery(), cn);
		}
		internal static ProductWizardSearchOptionsLegacy GetByKey(int id, DbConnection cn)
		{
			// Builds a one-element AndCondition on Id and returns the first match. An unmatched id
			// makes First throw InvalidOperationException.
			return GetList(
    			new AndCondition(
    				new List<IWhereCondition>() {
    					new EqualCondition(Models.ProductWizardSearchOptionsLegacy.Column.Id, id)}.ToArray()), cn)
					.First();
		}
		#endregion
	}
    #endregion
}
