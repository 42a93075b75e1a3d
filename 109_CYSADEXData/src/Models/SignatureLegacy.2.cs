using Signature = global::CYSADEX.Data.Extended.SignatureExtended;

namespace CYSADEX.Data.Models
{
	using System;
	using System.ComponentModel;
	using System.Data;
	using System.Data.Common;
	using System.Linq;
	using CYSADEX.Data.DataCollections;
	using CYSADEX.Data.DataConditions.Implementations;

	/// <summary>
	/// Read-only row of the Signature table; every setter discards its value.
	/// </summary>
	public class SignatureLegacy : DataCollectionItem
	{
		/// <summary>
		/// Force sql generation in code generator fails with view Signature -> SignatureLegacy fix
		/// </summary>
		private static string sql = string.Format("select {0} from [dbo].[Signature]", string.Join(", ", Enum.GetNames(typeof(Column))));

		/// <summary>
		/// Values are the reader ordinals for the columns selected by name in this order; a new
		/// column must be added with the next number at the end.
		/// </summary>
		public enum Column
		{
			SignatureID = 0,
			/// <summary>
			/// Nullable, so a signature can exist without an order code option.
			/// </summary>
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

		#region properties
		/// <summary>Läser och ställer in SignatureID</summary>
		[DisplayName("SignatureID")]
		public virtual int SignatureID
		{
			get { return GetNonNullableValue<int>((int)Column.SignatureID); }
			set {  }
		}
		/// <summary>Läser och ställer in OrderCodeOptionID</summary>
		[DisplayName("OrderCodeOptionID")]
		public virtual int? OrderCodeOptionID
		{
			get { return GetNullableValue<int>((int)Column.OrderCodeOptionID); }
			set {  }
		}
		/// <summary>Läser och ställer in SignatureIndex</summary>
		[DisplayName("SignatureIndex")]
		public virtual int SignatureIndex
		{
			get { return GetNonNullableValue<int>((int)Column.SignatureIndex); }
			set {  }
		}
		/// <summary>Läser och ställer in Description</summary>
		[DisplayName("Description")]
		public virtual string Description
		{
			get { return GetNullOrStringValue((int)Column.Description); }
			set {  }
		}
		/// <summary>Läser och ställer in SignatureDefault</summary>
		[DisplayName("SignatureDefault")]
		public virtual bool SignatureDefault
		{
			// Read as a non-nullable bool, so a null in this column is not expected.
			get { return GetNonNullableValue<bool>((int)Column.SignatureDefault); }
			set {  }
		}
        /// <summary>Läser SignatureDefault</summary>
        [System.ComponentModel.ListBindable(false)]
		public bool SignatureDefaultResolved
		{
            // Same value as SignatureDefault, exposed without DisplayName and marked
            // ListBindable(false).
            get { return SignatureDefault; }
		}
		/// <summary>Läser och ställer in Value</summary>
		[DisplayName("Value")]
		public virtual string Value
		{
			get { return GetNullOrStringValue((int)Column.Value); }
			set {  }
		}
		/// <summary>Läser och ställer in ValueTypeID</summary>
		[DisplayName("ValueTypeID")]
		public virtual int? ValueTypeID
		{
			get { return GetNullableValue<int>((int)Column.ValueTypeID); }
			set {  }
		}
		/// <summary>Läser och ställer in OrderCodePartID</summary>
		[DisplayName("OrderCodePartID")]
		public virtual int? OrderCodePartID
		{
			get { return GetNullableValue<int>((int)Column.OrderCodePartID); }
			set {  }
		}
		/// <summary>Läser och ställer in Title</summary>
		[DisplayName("Title")]
		public virtual string Title
		{
			get { return GetNullOrStringValue((int)Column.Title); }
			set {  }
		}

		/// <summary>Läser och ställer in Comment</summary>
		[DisplayName("Comment")]
		public virtual string Comment
		{
			get { return GetNullOrStringValue((int)Column.Comment); }
			set {  }
		}
		/// <summary>Läser och ställer in SignatureKey</summary>
		[DisplayName("SignatureKey")]
		public virtual string SignatureKey
		{
			get { return GetNullOrStringValue((int)Column.SignatureKey); }
			set {  }
		}
		/// <summary>Läser och ställer in State</summary>
		[DisplayName("State")]
		public virtual string State
		{
			get { return GetNullOrStringValue((int)Column.State); }
			set {  }
		}
		/// <summary>Läser State, eller Selectable om State saknas</summary>
		
        [System.ComponentModel.ListBindable(false)]
		public string StateResolved
		{
            get
            {
                // Both null and empty State fall back to "Selectable", so a row with no state
                // counts as selectable.
                if (!String.IsNullOrEmpty(State))
                    return State;
                return "Selectable";

            }
		}
        /// <summary>Läser och ställer in Presentation</summary>
        [DisplayName("Presentation")]
        public virtual string Presentation
        {
            get { return GetNullOrStringValue((int)Column.Presentation); }
            set { }
        }
        /// <summary>Läser och ställer in GenConvPresentation</summary>
        [DisplayName("GenConvPresentation")]
        public virtual string GenConvPresentation
        {
            get { return GetNullOrStringValue((int)Column.GenConvPresentation); }
            set { }
        }
        /// <summary>Läser och ställer in GenConvTargetReference</summary>
        [DisplayName("GenConvTargetReference")]
        public virtual string GenConvTargetReference
        {
            get { return GetNullOrStringValue((int)Column.GenConvTargetReference); }
            set { }
        }

        /// <summary>Läser och ställer in RelevantCAD</summary>
        [DisplayName("RelevantCAD")]
        public virtual bool RelevantCAD
        {
            // Non-nullable like SignatureDefault.
            get { return GetNonNullableValue<bool>((int)Column.RelevantCAD); }
            set { }
        }
		#region Constructor
		/// <summary>
		/// Constructor, should normally not be used.
		/// </summary>
		[System.ComponentModel.EditorBrowsable(EditorBrowsableState.Never)]
		public SignatureLegacy()
		{
		}

		/// <summary>Constructor, creates instance with values from the given SqlDataReader.</summary>
		[System.ComponentModel.EditorBrowsable(EditorBrowsableState.Never)]
		public SignatureLegacy (IDataReader rdr) : base(rdr)
		{
		}
		#endregion
		#endregion

		#region collection methods
		internal static DataCollection<SignatureLegacy> GetList(DbConnection cn)
		{
			return new DataCollection<SignatureLegacy>(sql, cn);
		}
		internal static DataCollection<SignatureLegacy> GetList(DataConditions.Interfaces.IWhereCondition whereCondition, DbConnection cn)
		{
			return new DataCollection<SignatureLegacy>(sql + whereCondition.ToQuery(), cn);
		}
		internal static SignatureLegacy GetByKey(int signatureID, DbConnection cn)
		{
			// Throws through First when the ID is not found.
			return GetList(new AndCondition( new EqualCondition(Column.SignatureID, signatureID)), cn).First();
		}
        /// <summary>
        /// Returns every signature for the option, possibly none; a null OrderCodeOptionID never
        /// matches an integer value.
        /// </summary>
        internal static DataCollection<SignatureLegacy> GetByOrderCodeOption(int orderCodeOptionID, DbConnection cn)
        {
            // Passes the EqualCondition directly, without the AndCondition wrapper the key lookups
            // use.
            return GetList(new EqualCondition(Column.OrderCodeOptionID, orderCodeOptionID), cn);
        }
		#endregion
	}
}
