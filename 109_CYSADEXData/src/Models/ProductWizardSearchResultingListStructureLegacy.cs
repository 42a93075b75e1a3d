/*
 * Reads rows of [ProductWizardSearchResultingListStructure] into read-only items holding an id, a
 * list type, a column name, an alias, a width and an order. Every getter indexes the reader by its
 * Column value. The static select is built from the same enum, so the enum's order alone keeps
 * names and ordinals consistent. Queries run through DataCollection, either unfiltered, with an
 * appended condition, or for one Id.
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

	public class ProductWizardSearchResultingListStructureLegacy : DataCollectionItem
	{
		#region Constructors
		[EditorBrowsable(EditorBrowsableState.Never)]
		public ProductWizardSearchResultingListStructureLegacy() { }
		[EditorBrowsable(EditorBrowsableState.Never)]
		public ProductWizardSearchResultingListStructureLegacy(IDataReader rdr)
			: base(rdr)
		{ }
		#endregion
		#region Properties
#region Column
        
[DisplayName("Id")] 
public virtual int Id {
// Id at ordinal 0 is the key GetByKey filters on.
get{ return this.GetNonNullableValue<int>((int)Models.ProductWizardSearchResultingListStructureLegacy.Column.Id); }
set {}}
#endregion
#region Column
        
[DisplayName("List_Type")] 
public virtual string List_Type {
get{ return GetStringValue((int)Models.ProductWizardSearchResultingListStructureLegacy.Column.List_Type); }
set {}}
#endregion
#region Column
        
[DisplayName("Column_Name")] 
public virtual string Column_Name {
// Column_Name and Column_Alias are read through GetNullOrStringValue. List_Type uses
// GetStringValue.
get{ return GetNullOrStringValue((int)Models.ProductWizardSearchResultingListStructureLegacy.Column.Column_Name); }
set {}}
#endregion
#region Column
        
[DisplayName("Column_Alias")] 
public virtual string Column_Alias {
get{ return GetNullOrStringValue((int)Models.ProductWizardSearchResultingListStructureLegacy.Column.Column_Alias); }
set {}}
#endregion
#region Column
        
[DisplayName("Column_Width")] 
public virtual int Column_Width {
// Column_Width at ordinal 4 is a non-nullable int, like SearchOrder at ordinal 5.
get{ return this.GetNonNullableValue<int>((int)Models.ProductWizardSearchResultingListStructureLegacy.Column.Column_Width); }
set {}}
#endregion
#region Column
        
[DisplayName("SearchOrder")] 
public virtual int SearchOrder {
get{ return this.GetNonNullableValue<int>((int)Models.ProductWizardSearchResultingListStructureLegacy.Column.SearchOrder); }
set {}}
#endregion

		#endregion
		#region Enums Member Variable
		/// <summary>
		/// Names are joined without brackets, giving "select Id, List_Type, Column_Name,
		/// Column_Alias, Column_Width, SearchOrder from
		/// [ProductWizardSearchResultingListStructure]".
		/// </summary>
		private static string sql = $"select {string.Join(", ", Enum.GetNames(typeof(Column)))} from [ProductWizardSearchResultingListStructure]";
		/// <summary>
		/// Members run from 0 to 5 in declaration order. A rename here changes the column requested
		/// from the database as well as the property's ordinal.
		/// </summary>
		public enum Column
		{
    		#region Column
            
Id,
    		#endregion
    		#region Column
            
List_Type,
    		#endregion
    		#region Column
            
Column_Name,
    		#endregion
    		#region Column
            
Column_Alias,
    		#endregion
    		#region Column
            
Column_Width,
    		#endregion
    		#region Column
            
SearchOrder,
    		#endregion
		}
		#endregion
		#region Gets
		internal static DataCollection<ProductWizardSearchResultingListStructureLegacy> GetList(DbConnection cn)
		{
			return new DataCollection<ProductWizardSearchResultingListStructureLegacy>(sql, cn);
		}
		internal static DataCollection<ProductWizardSearchResultingListStructureLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
		{
			// The condition's text follows the table name immediately, with no separator inserted
			// here.
			return new DataCollection<ProductWizardSearchResultingListStructureLegacy>(sql + whereCondition.ToQuery(), cn);
		}
		internal static ProductWizardSearchResultingListStructureLegacy GetByKey(int id, DbConnection cn)
		{
			// Returns the first row whose Id equals id. First throws when no row matches.
			return GetList(
    			new AndCondition(
    				new List<IWhereCondition>() {
    					new EqualCondition(Models.ProductWizardSearchResultingListStructureLegacy.Column.Id, id)}.ToArray()), cn)
					.First();
		}
		#endregion
	}
    #endregion
}
