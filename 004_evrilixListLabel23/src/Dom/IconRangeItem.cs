using System;
using System.Linq;

namespace evrilix.ListLabel23.Dom
{
    /// <summary>
    /// Describes a value range for an icon.
    /// </summary>
    public class IconRangeItem : DomItem
    {
        internal IconRangeItem(DomItem item) : base(item.Parent, item.Handle)
        {
        }

        /// <summary>
        /// Initializes a new instance of the icon range item class.
        /// </summary>
        /// <param name="iconRangeCollection">The collection that this icon range item is added and bound to.</param>
        protected void Initialize(CollectionIconRangeItems iconRangeCollection, int index)
        {
            // The DOM sub object is created first and its handle adopted, so this wrapper and the
            // native item refer to the same object before it is added to the managed list.
            DomItem item = iconRangeCollection.NewItem(index, "");
            domHandle = item.Handle;
            internalParentComponent = item.Parent;
            // Inserting at the same index keeps the managed list in step with the DOM order; an
            // index past Count fails here after the DOM object already exists.
            iconRangeCollection.Insert(index, this);
        }

        /// <summary>
        /// Initializes a new instance of the icon range item class at the end of the specified icon range collection
        /// </summary>
        /// <param name="iconRangeCollection">The collection that this icon range item is added and bound to.</param>
        public IconRangeItem(CollectionIconRangeItems iconRangeCollection) : base(iconRangeCollection.DomItem.Parent, IntPtr.Zero)
        {
            // Appending uses the current Count, so the new range goes after all existing ones.
            this.Initialize(iconRangeCollection, iconRangeCollection.Count);
        }

        /// <summary>
        /// Initializes a new instance of the icon range item class in the specified index position of the specified icon range collection.
        /// </summary>
        /// <param name="iconRangeCollection">The collection that this icon range item is added and bound to.</param>
        /// <param name="index">The index of the new icon range item.</param>
        public IconRangeItem(CollectionIconRangeItems iconRangeCollection, int index) : base(iconRangeCollection.DomItem.Parent, IntPtr.Zero)
        {
            this.Initialize(iconRangeCollection, index);
        }

        /// <summary>
        /// Gets or sets the minimum.
        /// </summary>
        /// <value>The minimum.</value>
        public string Min
        {
            get => GetProperty("Min");
            set => SetProperty("Min", value);
        }

        /// <summary>
        /// Gets or sets the maximum.
        /// </summary>
        /// <value>The maximum.</value>
        public string Max
        {
            get => GetProperty("Max");
            set => SetProperty("Max", value);
        }
        /// <summary>
        /// Gets or sets the icon index.
        /// </summary>
        /// <value>The index.</value>
        public string Index
        {
            // The icon index is kept as text exactly as stored; no range check is made here.
            get => GetProperty("Index");
            set => SetProperty("Index", value);
        }

        
    }
}
