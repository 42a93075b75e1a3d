/*
 * Reads rows of [ProductWizardSearchTypes] into read-only items of an int key, three strings and
 * an int order. Each value is fetched by its Column ordinal. The unbracketed select list comes
 * from the enum names. GetList and GetByKey both route their query text through DataCollection.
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

	public class ProductWizardSearchTypesLegacy : DataCollectionItem
	{
		#region Constructors
		[EditorBrowsable(EditorBrowsableState.Never)]
		public ProductWizardSearchTypesLegacy() { }
		[EditorBrowsable(EditorBrowsableState.Never)]
		public ProductWizardSearchTypesLegacy(IDataReader rdr)
			: base(rdr)
		{ }
		#endregion
		#region Properties
#region Column
        
[DisplayName("Id")] 
public virtual int Id {
get{ return this.GetNonNullableValue<int>((int)Models.ProductWizardSearchTypesLegacy.Column.Id); }
set {}}
#endregion
#region Column
        
[DisplayName("ProductSubsegment")] 
public virtual string ProductSubsegment {
// ProductSubsegment, MyKey and Type, at ordinals 1 to 3, all use GetStringValue; none is read
// through GetNullOrStringValue.
get{ return GetStringValue((int)Models.ProductWizardSearchTypesLegacy.Column.ProductSubsegment); }
set {}}
#endregion
#region Column
        
[DisplayName("MyKey")] 
public virtual string MyKey {
get{ return GetStringValue((int)Models.ProductWizardSearchTypesLegacy.Column.MyKey); }
set {}}
#endregion
#region Column
        
[DisplayName("Type")] 
public virtual string Type {
get{ return GetStringValue((int)Models.ProductWizardSearchTypesLegacy.Column.Type); }
set {}}
#endregion
#region Column
        
[DisplayName("SearchOrder")] 
public virtual int SearchOrder {
get{ return this.GetNonNullableValue<int>((int)Models.ProductWizardSearchTypesLegacy.Column.SearchOrder); }
set {}}
#endregion

		#endregion
		#region Enums Member Variable
		/// <summary>
		/// Expands to "select Id, ProductSubsegment, MyKey, Type, SearchOrder from
		/// [ProductWizardSearchTypes]". The names are sent unbracketed.
		/// </summary>
		private static string sql = $"select {string.Join(", ", Enum.GetNames(typeof(Column)))} from [ProductWizardSearchTypes]";
		/// <summary>
		/// Declaration order sets values 0 to 4, which serve as both the select position and the
		/// reader index.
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
            
Type,
    		#endregion
    		#region Column
            
SearchOrder,
    		#endregion
		}
		#endregion
		#region Gets
		internal static DataCollection<ProductWizardSearchTypesLegacy> GetList(DbConnection cn)
		{
			return new DataCollection<ProductWizardSearchTypesLegacy>(sql, cn);
		}
		internal static DataCollection<ProductWizardSearchTypesLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
		{
			// Concatenates the condition text onto the query with no separator added here; a null
			// condition throws.
			return new DataCollection<ProductWizardSearchTypesLegacy>(sql + whereCondition.ToQuery(), cn);
		}
		internal static ProductWizardSearchTypesLegacy GetByKey(int id, DbConnection cn)
		{
			// Filters on Id through a single EqualCondition and takes the first result. No match
			// makes First throw.
			return GetList(
    			new AndCondition(
    				new List<IWhereCondition>() {
    					new EqualCondition(Models.ProductWizardSearchTypesLegacy.Column.Id, id)}.ToArray()), cn)
					.First();
		}
		#endregion
	}
    #endregion
}
