using DevExpress.Utils;
using System.Collections.Generic;
using DevExpress.Utils.CodedUISupport;
using Microsoft.VisualStudio.TestTools.UITesting;
using DevExpress.Data.CodedUISupport;

namespace DevExpress.CodedUIExtension.DXTestControls.v22_2 {
    /// <summary>
    /// Creates a wrapper for the <see cref="DevExpress.XtraEditors.MRUEdit"/> control. Call its methods to emulate the user actions, and query its properties to obtain control-specific information.
    /// </summary>
    public class DXMRUEdit : DXComboBox {
        /// <summary>
        /// Returns a list of names of properties that can be used to search for <see cref="DXMRUEdit"/> controls in the UI.
        /// </summary>
        public new class PropertyNames : DXTestControl.PropertyNames {
            /// <summary>
            /// The property that gets or sets the collection of items in the MRUEdit.
            /// Identifies the <see cref="DXMRUEdit.MRUItems"/> property.
            /// </summary>
            public const string MRUItems = "MRUItems";
        }
        /// <summary>
        /// Initializes a new instance of the <see cref="DXMRUEdit"/> class.
        /// </summary>
        public DXMRUEdit() : this(null) { }

        /// <summary>
        /// Initializes a new instance of the <see cref="DXMRUEdit"/> class.
        /// </summary>
        /// <param name="testControl">A test control. Its and its descendant's WindowHandles will be used to get the serialized state of application's control.</param>
        public DXMRUEdit(UITestControl testControl) : base(testControl) { }

        /// <summary>
        /// Initializes a new instance of the <see cref="DXMRUEdit"/> class.
        /// </summary>
        /// <param name="parent">A parent object.</param>
        /// <param name="name">The name of the control to search for.</param>
        /// <param name="className">The class name of the control to search for.</param>
        /// <param name="hierarchyLevel">The hierarchy level of the control to search for.</param>
        public DXMRUEdit(UITestControl parent, string name, string className, int hierarchyLevel) : base(parent, name, className, hierarchyLevel) { }

        /// <summary>
        /// Gets or sets MRUItems collection of items in the MRUEdit. 
        /// </summary>
        public new MRUItemsCollection MRUItems {
            // The whole collection is sent as one array. A null value throws a
            // NullReferenceException here.
            set { base.MRUItems = value.ToArray(); }
            // Each read makes a new snapshot. Edits made through it push the full list back, but
            // they do not refresh other snapshots.
            get { return new MRUItemsCollection(this, base.MRUItems); }
        }

        /// <summary>
        /// Provides properties and methods to access the collection of items in the MRUEdit.
        /// </summary>
        public class MRUItemsCollection {
            List<string> mruItems;
            DXMRUEdit mruEdit;
            /// <summary>
            /// Initializes a new instance of the <see cref="MRUItemsCollection"/> class.
            /// </summary>
            /// <param name="mruEdit">The related MRUedit wrapper control.</param>
            /// <param name="mruItems">The array of the MRU items.</param>
            public MRUItemsCollection(DXMRUEdit mruEdit, string[] mruItems) {
                // The array is copied, so the caller's array is never changed. A null array
                // throws.
                this.mruItems = new List<string>(mruItems);
                this.mruEdit = mruEdit;
            }
            /// <summary>
            /// Gets or sets the item at the specified index.
            /// </summary>
            /// <param name="index">The position number of the item in the collection to return.</param>
            /// <returns>The item at the specified index.</returns>
            public string this[int index] {
                get { return mruItems[index]; }
                set {
                    mruItems[index] = value;
                    // Every change resends the whole list to the application, not just the one
                    // item.
                    mruEdit.SetProperty(PropertyNames.MRUItems, mruItems.ToArray());
                }
            }
            /// <summary>
            /// Gets the number of items in the collection.
            /// </summary>
            public int count { get { return mruItems.Count; } }
            /// <summary>
            /// Copies the collection elements to a new array.
            /// </summary>
            /// <returns>A new array that contains the collection elements.</returns>
            public string[] ToArray() {
                return mruItems.ToArray();
            }
            /// <summary>
            /// Adds an item to the collection.
            /// </summary>
            /// <param name="newItem">The item to add.</param>
            public void Add(string newItem) {
                // New items go to the front, so the most recent item is first.
                mruItems.Insert(0, newItem);
                mruEdit.SetProperty(PropertyNames.MRUItems, mruItems.ToArray());
            }
            /// <summary>
            /// Removes the first occurrence of a specific item from the collection.
            /// </summary>
            /// <param name="item">The item to remove.</param>
            public void Remove(string item) {
                mruItems.Remove(item);
                // The list is resent even when the item was not found and nothing was removed.
                mruEdit.SetProperty(PropertyNames.MRUItems, mruItems.ToArray());
            }
        }
    }
}
