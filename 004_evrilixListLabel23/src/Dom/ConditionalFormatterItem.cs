using System;
using System.Linq;

namespace evrilix.ListLabel23.Dom
{
    /// <summary>
    /// Describes a conditional formatting rule.
    /// </summary>
    public class ConditionalFormatterItem : DomItem
    {
        /// <summary>
        /// Wraps an existing DOM item without creating a sub object or adding it to any collection.
        /// </summary>
        public ConditionalFormatterItem(DomItem item) : base(item.Parent, item.Handle)
        {
        }

        /// <summary>
        /// Initializes a new instance of the conditional formatter item class.
        /// </summary>
        /// <param name="itemsCollection">The collection that this conditional formatter item is added and bound to.</param>
        protected void Initialize(CollectionConditionalFormatterItems itemsCollection, int index)
        {
            // The DOM sub object is created first and its handle adopted, so this wrapper and the
            // native item refer to the same object before it is added to the managed list.
            DomItem item = itemsCollection.NewItem(index, "");
            domHandle = item.Handle;
            internalParentComponent = item.Parent;
            // Inserting at the same index keeps the managed list in step with the DOM order, which
            // is also the order in which the rules are evaluated.
            itemsCollection.Insert(index, this);
        }

        /// <summary>
        /// Initializes a new instance of the conditional formatter item class at the end of the specified collection.
        /// </summary>
        /// <param name="itemsCollection">The collection that this conditional formatter item is added and bound to.</param>
        public ConditionalFormatterItem(CollectionConditionalFormatterItems itemsCollection) : base(itemsCollection.DomItem.Parent, IntPtr.Zero)
        {
            // Appending uses the current Count, so the new rule goes after all existing ones.
            this.Initialize(itemsCollection, itemsCollection.Count);
        }

        /// <summary>
        /// Initializes a new instance of the conditional formatter item class in the specified index position of the specified collection.
        /// </summary>
        /// <param name="itemsCollection">The collection that this conditional formatter item is added and bound to.</param>
        /// <param name="index">The index of the new conditional formatter item.</param>
        public ConditionalFormatterItem(CollectionConditionalFormatterItems itemsCollection, int index) : base(itemsCollection.DomItem.Parent, IntPtr.Zero)
        {
            this.Initialize(itemsCollection, index);
        }

        /// <summary>
        /// Gets the Conditional Formatting Modifiers.
        /// </summary>
        /// <value>The Conditional Formatting Modifiers.</value>
        public ConditionalFormatterModifiers Modifiers 
        {
            // A new wrapper is returned on each read over the same DOM object.
            get => new ConditionalFormatterModifiers(GetObject("Modifiers", true));
        }

        /// <summary>
        /// A "1" value means that stop iteration of Conditional Formatting rules.
        /// </summary>
        /// <value>The stop iteration.</value>
        public string StopIteration
        {
            get => GetProperty("StopIteration");
            set => SetProperty("StopIteration", value);
        }

        /// <summary>
        /// Any ListLabel expression with a logical (Boolean) result.
        /// </summary>
        /// <value>The Conditional Formatting Condition.</value>
        public string Condition
        {
            get => GetProperty("Condition");
            set => SetProperty("Condition", value);
        }
    }
}
