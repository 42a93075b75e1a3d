namespace evrilix.ListLabel23.Dom
{
	/// <summary>
	/// DOM Wrapper base class for certain <see cref="LlTableLines"/> DOM objects.
	/// </summary>
	public abstract class TableLineBase : DomItem
	{
		/// <summary>
		/// Constructor for the TableLineBase class.
		/// </summary>
		/// <param name="itemCollection">The item collection in which the new object will be included.</param>
		/// <param name="index">The position where the new object will be included.</param>
		protected TableLineBase(CollectionTableLinesBase itemCollection, int index)
		{
			// Lines are always created with DOM type "Line"; the collection class sets the line
			// kind.
			DomItem newitem = itemCollection.NewItem(index, "Line");
			domHandle = newitem.Handle;
			internalParentComponent = newitem.Parent;
			// The wrapper is inserted at the same index as the new DOM item.
			itemCollection.Insert(index, this);
			InternalObjectType = "Line";
		}

		/// <summary>
		/// Internal constructor for the TableLineBase class.
		/// </summary>
		/// <param name="item">DOM wrapper object that should be converted to this specific DOM type derived from this class.</param>
		internal TableLineBase(DomItem item)
		  : base(item.Parent, item.Handle)
		{
		}
		/// <summary>
		/// Cached so that all reads share one initialized field collection.
		/// </summary>
		private CollectionTableFieldBases fieldCollection;

		/// <summary>
		/// Contains a <see cref="DomItem"/> collection that holds all table fields belonging to the current table line.
		/// </summary>
		public CollectionTableFieldBases Fields
		{
			get
			{
				if (fieldCollection == null)
				{
					// InitializeList runs only once per line wrapper.
					fieldCollection = new CollectionTableFieldBases(GetObject("Fields", true));
					fieldCollection.InitializeList();
				}
				return fieldCollection;
			}
		} //Fields

		/// <summary>
		/// Contains a <see cref="PropertyBookmark"/> object defining an index object or a custom index on this particular line.
		/// </summary>
		public PropertyBookmark IndexBookmark
		{
			get
			{
				try
				{
					// Null when the line has no IndexBookmark.
					return new PropertyBookmark(GetObject("IndexBookmark", true));
				}
				catch (LL_UnknownProperty_Exception)
				{
					return null;
				}
			}
		} //IndexBookmark

		/// <summary>
		/// Contains a <see cref="PropertyAnchor"/> object that defines positioning informations on the line.
		/// </summary>
		public PropertyAnchor Anchor
		{
			get
			{
				// No fallback here, so a missing Anchor throws.
				return new PropertyAnchor(GetObject("Anchor", true));
			}
		} //Anchor

		/// <summary>
		/// Gets or sets the name of the current table line. The use of a name is optional. Character capitalization is not relevant.
		/// </summary>
		public string Name
		{
			get
			{
				// Not guarded, so a missing Name propagates the DOM exception.
				return GetProperty("Name");
			}
			set
			{
				SetProperty("Name", value);
			}
		} //Name

		/// <summary>
		/// Gets or sets a condition (optional) that needs to be true in order for the current table line to appear.
		/// </summary>
		public string Condition
		{
			get
			{
				// Not guarded, unlike the SubItemBase Condition, which checks existence first.
				return GetProperty("Condition");
			}
			set
			{
				SetProperty("Condition", value);
			}
		} //Condition

		/// <summary>
		/// Gets or sets a condition (optional) that indicates during section lines (and only there) whether the current line should be shown while creating the list or later in the Designer.
		/// </summary>
		public string DisplayInDesigner
		{
			get
			{
				// Read without a guard.
				return GetProperty("DisplayInDesigner");
			}
			set
			{
				SetProperty("DisplayInDesigner", value);
			}
		}

		/// <summary>
		/// Contains a <see cref="PropertyReservedSpace"/> object which reserves space for the specified line.
		/// </summary>
		public PropertyReservedSpace ReservedSpace
		{
			get
			{
				// A new wrapper is built on every read.
				return new PropertyReservedSpace(GetObject("ReservedSpace", true));
			}
		} //ReservedSpace

		/// <summary>
		/// Contains a <see cref="PropertyFontExt"/> object that helps determine the rendering font of the current line and its child fields.
		/// </summary>
		public PropertyFontExt DefaultFont
		{
			get
			{
				// A new wrapper is built on every read.
				return new PropertyFontExt(GetObject("DefaultFont", true));
			}
		} //DefaultFont

		/// <summary>
		/// Contains a <see cref="PropertyBookmark"/> object that declares an own binding or moves the binding object for the list.
		/// </summary>
		public PropertyBookmark Bookmark
		{
			get
			{
				try
				{
					// Null when the line has no Bookmark.
					return new PropertyBookmark(GetObject("Bookmark", true));
				}
				catch (LL_UnknownProperty_Exception)
				{
					return null;
				}
			}
		} //Bookmark
	}
}
