/*
 * Reads the Signature table into items whose properties cannot be changed. Each item is tied to an
 * order code option and carries an index, a default flag, a value, a state and presentation texts.
 * The select list is built from the Column enum's sixteen names in value order, and each getter
 * reads its enum value as the field position. GetByOrderCodeOption returns every signature for one
 * option, while GetByKey returns the single row for a SignatureID. Two resolved properties sit on
 * top of the column getters: one repeats SignatureDefault, and the other supplies fallback text
 * for State.
 */
using System;
using System.Linq;
using System.ComponentModel;
using System.Data;
using System.Data.Common;
using System.Collections.Generic;
using static System.String;

using CYSADEX.Data.Utils;
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using System.ComponentModel.DataAnnotations;

namespace CYSADEX.Data.Models
{
	/// <summary>
	/// Represents Signature.
	/// </summary>
	public class SignatureLegacy : DataCollectionItem
	{
		/// <summary>
		/// Returns the whole collection, which may be empty, rather than one item. This differs
		/// from RangeLegacy's method of the same name, which returns a single item or null.
		/// </summary>
		internal static DataCollection<SignatureLegacy> GetByOrderCodeOption(int orderCodeOptionID, DbConnection cn)
		{
			return GetList(new EqualCondition(Column.OrderCodeOptionID, orderCodeOptionID), cn);
		} 

		/// <summary>
		/// SignatureDefaultResolved returns SignatureDefault unchanged, so both read field 4.
		/// </summary>
		[ListBindable(false)]
		public bool SignatureDefaultResolved { get { return SignatureDefault; } }
		/// <summary>
		/// StateResolved maps a null or empty State to "Selectable" and passes any other State text
		/// through unchanged.
		/// </summary>
		[ListBindable(false)]
		public string StateResolved { get { return String.IsNullOrEmpty(State) ? "Selectable" : State; } }
		/// <summary>
		/// Empty Constructor.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public SignatureLegacy() { }
		
		/// <summary>
		/// Row Constructor.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public SignatureLegacy(IDataReader rdr) : base(rdr) { }
    
		/// <summary>
		/// Possible Columns.
		/// </summary>
		public enum Column
		{
			SignatureID = 0,
			OrderCodeOptionID = 1,
			SignatureIndex = 2,
			Description = 3,
			SignatureDefault = 4,
			Value = 5,
			ValueTypeID = 6,
			OrderCodePartID = 7,
			Title = 8,
			Comment = 9,
			SignatureKey = 10,
			State = 11,
			Presentation = 12,
			GenConvPresentation = 13,
			GenConvTargetReference = 14,
			RelevantCAD = 15,
		}

		/// <summary>
		/// With sixteen members, this selects SignatureID through RelevantCAD in enum order, so
		/// SignatureID is field 0 and RelevantCAD is field 15.
		/// </summary>
		private static string sql = $"select {Join(", ", Enum.GetNames(typeof(Column)))} from [dbo].[Signature]";
                                     
		internal static DataCollection<SignatureLegacy> GetList(DbConnection cn)
		{
			return new DataCollection<SignatureLegacy>(sql, cn);
		}
                                     
		internal static DataCollection<SignatureLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
		{
			return new DataCollection<SignatureLegacy>(sql + whereCondition.ToQuery(), cn);
		}
                                     
		internal static SignatureLegacy GetByKey(Int32 signatureID, DbConnection cn)
		{
			// First() throws when no row has this SignatureID.
			return GetList(new AndCondition(new List<IWhereCondition>
				{
					new EqualCondition(Column.SignatureID, signatureID),
				}.ToArray()), cn).First();
		}
        
		[DisplayName("SignatureID")]
		public virtual Int32 SignatureID
		{
			get { return GetNonNullableValue<Int32>((int)Column.SignatureID); }
			set { }
		}
                
		/// <summary>
		/// Int32? lets this column come back as null, yet GetByOrderCodeOption still filters on it
		/// with an equality.
		/// </summary>
		[DisplayName("OrderCodeOptionID")]
		public virtual Int32? OrderCodeOptionID
		{
			get { return GetNullableValue<Int32>((int)Column.OrderCodeOptionID); }
			set { }
		}
                
		[DisplayName("SignatureIndex")]
		public virtual Int32 SignatureIndex
		{
			get { return GetNonNullableValue<Int32>((int)Column.SignatureIndex); }
			set { }
		}
                
		[DisplayName("Description")]
		public virtual String Description
		{
			get { return GetNullOrStringValue((int)Column.Description); }
			set { }
		}
                
		[DisplayName("SignatureDefault")]
		public virtual Boolean SignatureDefault
		{
			get { return GetNonNullableValue<Boolean>((int)Column.SignatureDefault); }
			set { }
		}
                
		[DisplayName("Value")]
		public virtual String Value
		{
			get { return GetNullOrStringValue((int)Column.Value); }
			set { }
		}
                
		/// <summary>
		/// ValueTypeID, like OrderCodePartID below and OrderCodeOptionID above, is a nullable
		/// integer read with GetNullableValue.
		/// </summary>
		[DisplayName("ValueTypeID")]
		public virtual Int32? ValueTypeID
		{
			get { return GetNullableValue<Int32>((int)Column.ValueTypeID); }
			set { }
		}
                
		[DisplayName("OrderCodePartID")]
		public virtual Int32? OrderCodePartID
		{
			get { return GetNullableValue<Int32>((int)Column.OrderCodePartID); }
			set { }
		}
                
		[DisplayName("Title")]
		public virtual String Title
		{
			get { return GetNullOrStringValue((int)Column.Title); }
			set { }
		}
                
		[DisplayName("Comment")]
		public virtual String Comment
		{
			get { return GetNullOrStringValue((int)Column.Comment); }
			set { }
		}
                
		[DisplayName("SignatureKey")]
		public virtual String SignatureKey
		{
			get { return GetNullOrStringValue((int)Column.SignatureKey); }
			set { }
		}
                
		/// <summary>
		/// State feeds StateResolved, which substitutes "Selectable" when this returns null or
		/// empty.
		/// </summary>
		[DisplayName("State")]
		public virtual String State
		{
			get { return GetNullOrStringValue((int)Column.State); }
			set { }
		}
                
		[DisplayName("Presentation")]
		public virtual String Presentation
		{
			get { return GetNullOrStringValue((int)Column.Presentation); }
			set { }
		}
                
		[DisplayName("GenConvPresentation")]
		public virtual String GenConvPresentation
		{
			get { return GetNullOrStringValue((int)Column.GenConvPresentation); }
			set { }
		}
                
		[DisplayName("GenConvTargetReference")]
		public virtual String GenConvTargetReference
		{
			get { return GetNullOrStringValue((int)Column.GenConvTargetReference); }
			set { }
		}
                
		/// <summary>
		/// RelevantCAD is the last enum member, so a new column must take value 16 for its getter
		/// and its select position to agree.
		/// </summary>
		[DisplayName("RelevantCAD")]
		public virtual Boolean RelevantCAD
		{
			get { return GetNonNullableValue<Boolean>((int)Column.RelevantCAD); }
			set { }
		}
	}
}
