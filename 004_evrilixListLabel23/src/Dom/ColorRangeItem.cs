using System;
using System.Linq;

namespace evrilix.ListLabel23.Dom
{
    /// <summary>
    /// Describes a value range for a color.
    /// </summary>
    public class ColorRangeItem : DomItem
    {
        internal ColorRangeItem(DomItem item) : base(item.Parent, item.Handle)
        {
        }

        /// <summary>
        /// Initializes a new instance of the color range item class.
        /// </summary>
        /// <param name="colorRangeCollection">The collection that this color range item is added and bound to.</param>
        protected void Initialize(CollectionColorRangeItems colorRangeCollection, int index)
        {
            // The DOM sub object is created first and its handle adopted, so this wrapper and the
            // native item refer to the same object before it is added to the managed list.
            DomItem item = colorRangeCollection.NewItem(index, "");
            domHandle = item.Handle;
            internalParentComponent = item.Parent;
            // Inserting at the same index keeps the managed list in step with the DOM order; an
            // index past Count fails here after the DOM object already exists.
            colorRangeCollection.Insert(index, this);
        }

        /// <summary>
        /// Initializes a new instance of the color range item class at the end of the specified color range collection.
        /// </summary>
        /// <param name="colorRangeCollection">The collection that this color range item is added and bound to.</param>
        public ColorRangeItem(CollectionColorRangeItems colorRangeCollection) : base(colorRangeCollection.DomItem.Parent, IntPtr.Zero)
        {
            // Appending uses the current Count, so the new range goes after all existing ones.
            this.Initialize(colorRangeCollection, colorRangeCollection.Count);
        }

        /// <summary>
        /// Initializes a new instance of the color range item class in the specified index position of the specified color range collection.
        /// </summary>
        /// <param name="colorRangeCollection">The collection that this color range item is added and bound to.</param>
        /// <param name="index">The index of the new color range item.</param>
        public ColorRangeItem(CollectionColorRangeItems colorRangeCollection, int index) : base(colorRangeCollection.DomItem.Parent, IntPtr.Zero)
        {
            this.Initialize(colorRangeCollection, index);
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
        /// Gets the fill settings for a specified range.
        /// </summary>
        /// <value>The fill setting for a specified range.</value>
        public PropertyFillingWithBitmap Filling
        {
            // A new wrapper is returned on each read; changes go straight to the DOM object, so
            // holding the wrapper is not needed.
            get => new PropertyFillingWithBitmap(GetObject("Filling", true));
        }
    }
}
