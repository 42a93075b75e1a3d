using System;
using System.Collections;
using System.Collections.Generic;
using System.CodeDom;
using System.ComponentModel;

namespace evrilix.ListLabel23.Dom
{
    /// <summary>
    /// Provides the base class for collections of DOM items.
    /// </summary>
    public abstract class DomCollectionBase : CollectionBase
    {
        protected DomItem domItem;

        /// <inheritdoc/>
        internal abstract void InitializeList();

        /// <summary>
        /// Set when the native sub object order can differ from the managed list order, so removal
        /// must look up the native index by handle.
        /// </summary>
        internal bool HasDifferentSorting { get; set; } = false;

        /// <summary>
        /// Initializes a new instance of the collection class in the provided DOM item.
        /// </summary>
        /// <param name="item">The DOM item holding the items of the collection.</param>
        internal DomCollectionBase(DomItem item)
        {
            this.DomItem = item;
        }

        internal DomItem DomItem 
        {
            get => domItem;
            set => domItem = value;
        }

        /// <summary>
        /// Creates a new item in the collection.
        /// </summary>
        /// <param name="index">The insert index of the new item in the collection.</param>
        /// <param name="objectType">The ListLabel objet type.</param>
        /// <returns></returns>
        internal DomItem NewItem(int index, string objectType)
        {
            // Only creates the native sub object; the caller has to insert a matching wrapper into
            // the managed list itself.
            return this.DomItem.CreateSubobject(index, objectType);
        }

        
        /// <summary>
        /// Gets the item at the specified index.
        /// </summary>
        /// <param name="index">The item's index.</param>
        /// <returns>The DomItem at the specified index.</returns>
        [EditorBrowsable(EditorBrowsableState.Never)]	// put attribute on all indices
        [Browsable(false)]	// hide from property browser
        public DomItem GetItem(int index)
        {
            return (DomItem)List[index];
        }


        /// <summary>
        /// Inserts the specified item at the specified index.
        /// </summary>
        /// <param name="index">The position in the list at which to insert the item.</param>
        /// <param name="item">The item to insert.</param>
        internal void Insert(int index, object item)
        {
            List.Insert(index, item);
        }


        /// <summary>
        /// Removes all elements from the LL.
        /// </summary>
        /// <remarks>Do not overwwrite! Used by the LL Designer to reset the object in some cases.</remarks>
        public void Clear()
        {
            // Goes through RemoveAt so each item is also deleted from the DOM, not only from the
            // managed list.
            while (this.Count > 0)
                this.RemoveAt(0);
        }

        /// <summary>
        /// Removes the item at the specified index position.
        /// </summary>
        /// <param name="index">The index of the item to remove.</param>
        public void RemoveAt(int index)
        {
            // With differing order the managed index does not equal the native one, so the native
            // sub object with the same handle is searched for.
            if (HasDifferentSorting) //if there are different sorting orders we have to loop throug the whole collection
            {
                IntPtr handle = ((DomItem)this.List[index]).Handle;
                for (int i = 0; i < this.Count; i++)
                {
                    if (LlCore.LlDomGetSubObject(this.DomItem.Handle, i) == handle)
                    {
                        // Only the first native match is deleted; if no handle matches, nothing is
                        // deleted in the DOM but the managed entry is still removed below.
                        LlCore.LlDomDeleteSubObject(this.DomItem.Handle, i);
                        break;
                    }
                }
            }
            else
                LlCore.LlDomDeleteSubObject(this.DomItem.Handle, index);//no different sortingorder so we may use the index straight away.

            // The managed entry is removed by its managed index in both cases.
            base.RemoveAt(index);
        }

        /// <summary>
        /// Removes the specified item.
        /// </summary>
        /// <param name="item">The item to remove.</param>
        public void Remove(DomItem item)
        {
            // Deleted in two passes: native by handle, then managed by handle, because their
            // positions can differ.
            if (HasDifferentSorting) //make indexing of all collection items and check the given item
            {
                int i = 0;
                while (i < this.Count)
                {
                    if ((IntPtr)LlCore.LlDomGetSubObject(this.DomItem.Handle, i) == item.Handle)
                    {
                        LlCore.LlDomDeleteSubObject(this.DomItem.Handle, i);
                        break;
                    }
                    i++;
                }
                i = 0;
                while (i < this.Count)
                {
                    if ((IntPtr)((DomItem)this.List[i]).Handle == item.Handle)
                    {
                        base.RemoveAt(i);
                        return;
                    }
                    i++;
                }
            }
            else//quick and simple operation because we can use Index for the bindable list and collection
            {
                int index = 0;
                while (index < this.Count)
                {
                    // Removal from the managed list and the DOM happens together in RemoveAt; an
                    // item not found is ignored.
                    if ((IntPtr)((DomItem)this.List[index]).Handle == item.Handle)
                    {
                        this.RemoveAt(index);
                        return;
                    }
                    index++;
                }
            }

        }

        /// <summary>
        /// Generates functional code representing all items stored.
        /// </summary>
        /// <param name="method">The method the generated code will be inserted into.</param>
        /// <param name="prefix">The value in brackets after the call to the LL Dom object.</param>
        public void GenerateCode(CodeMemberMethod method, string prefix)
        {
            // Automatic property correction is switched off around the generated statements and
            // back on afterwards, so the generated code replays the values as they are.
            ListLabelCodeDomHelper.AddOption(method, prefix, "LlOption.NoAutoPropertyCorrection", "1");
            Hashtable objectNames = new Hashtable();
            this.GenerateCode(method, prefix, ref objectNames);
            ListLabelCodeDomHelper.AddOption(method, prefix, "LlOption.NoAutoPropertyCorrection", "0");
        }

        internal virtual void GenerateCode(CodeMemberMethod method, string prefix, ref Hashtable objectNames)
        {
            string ItemName = "";

            if (this.Count > 0)
            {
                // A Clear() call is emitted only for a non-empty collection, so the generated code
                // first resets the target before recreating the items.
                CodeExpression fieldReference = new CodeFieldReferenceExpression(new CodeTypeReferenceExpression(prefix), "Clear()");
                method.Statements.Add(fieldReference);
            }

            IEnumerator enumer = this.GetEnumerator();
            object UserVariableName = null;
            while (enumer.MoveNext())
            {
                DomItem item = (DomItem)enumer.Current;
                ItemName = ListLabelCodeDomHelper.GetObjectName(item, ref objectNames, true);

                //arguments for class constructor and potentially later on method call to assign
                CodeExpressionCollection argumentOrAssignCollection = null;

                // UserVariables, SumVariables and ProjectVariables
                if (item.ToString().IndexOf("ProjectParameter") != -1)
                {
                    // Items of this kind get their Name as the constructor argument of the
                    // generated variable.
                    UserVariableName = item.GetProperty("Name");
                    argumentOrAssignCollection = new CodeExpressionCollection();
                    CodePrimitiveExpression ReferenceExpression = new CodePrimitiveExpression();
                    ReferenceExpression.Value = UserVariableName;
                    argumentOrAssignCollection.Add(ReferenceExpression);
                }

                CodeVariableDeclarationStatement variableDeclaration = null;

                // Charts
                if (item.ToString().IndexOf("SubItemChart") > 0)
                {
                    SubItemChart sic = (SubItemChart)item;
                    CodeExpression ChartTypeEnum = new CodeFieldReferenceExpression(new CodeTypeReferenceExpression("LlChartType"), Helper.SafeChartTypeCast(sic.Definition.ChartEngine).ToString());

                    argumentOrAssignCollection = new CodeExpressionCollection();
                    argumentOrAssignCollection.Add(ChartTypeEnum);
                    CodeExpression property = new CodeSnippetExpression(prefix);
                    argumentOrAssignCollection.Add(property);
                    variableDeclaration = ListLabelCodeDomHelper.DeclareVariables(item.GetType().ToString(), ItemName, argumentOrAssignCollection);
                }
                // Gauges
                else if (item.ToString().IndexOf("ObjectGauge") > 0)
                {
                    ObjectGauge og = (ObjectGauge)item;
                    CodeExpression GaugeTypeEnum = new CodeFieldReferenceExpression(new CodeTypeReferenceExpression("LlDomGaugeType"), Helper.SafeDomGaugeTypeCast(og.Definition).ToString());

                    argumentOrAssignCollection = new CodeExpressionCollection();
                    argumentOrAssignCollection.Add(GaugeTypeEnum);
                    CodeExpression property = new CodeSnippetExpression(prefix);
                    argumentOrAssignCollection.Add(property);
                    variableDeclaration = ListLabelCodeDomHelper.DeclareVariables(item.GetType().ToString(), ItemName, argumentOrAssignCollection);
                }
                // Linked Charts
                else if (item.ToString().IndexOf("TableFieldChart") > 0)
                {
                    TableFieldChart tfc = (TableFieldChart)item;
                    CodeExpression ChartTypeEnum = new CodeFieldReferenceExpression(new CodeTypeReferenceExpression("LlChartType"), Helper.SafeChartTypeCast(tfc.Definition.ChartEngine).ToString());

                    argumentOrAssignCollection = new CodeExpressionCollection();
                    argumentOrAssignCollection.Add(ChartTypeEnum);
                    CodeExpression property = new CodeSnippetExpression(prefix);
                    argumentOrAssignCollection.Add(property);
                    variableDeclaration = ListLabelCodeDomHelper.DeclareVariables(item.GetType().ToString(), ItemName, argumentOrAssignCollection);
                }
                else if (item.ToString().Contains("ObjectChart"))
                {
                    ObjectChart oc = (ObjectChart)item;
                    CodeExpression ChartTypeEnum = new CodeFieldReferenceExpression(new CodeTypeReferenceExpression("LlChartType"), Helper.SafeChartTypeCast(oc.Definition.ChartEngine).ToString());

                    argumentOrAssignCollection = new CodeExpressionCollection();
                    argumentOrAssignCollection.Add(ChartTypeEnum);
                    CodeExpression property = new CodeSnippetExpression(prefix);
                    argumentOrAssignCollection.Add(property);
                    variableDeclaration = ListLabelCodeDomHelper.DeclareVariables(item.GetType().ToString(), ItemName, argumentOrAssignCollection);
                }
                // Linked Gauges
                else if (item.ToString().IndexOf("TableFieldGauge") > 0)
                {
                    TableFieldGauge tfg = (TableFieldGauge)item;
                    CodeExpression GaugeTypeEnum = new CodeFieldReferenceExpression(new CodeTypeReferenceExpression("LlDomGaugeType"), Helper.SafeDomGaugeTypeCast(tfg.Definition).ToString());

                    argumentOrAssignCollection = new CodeExpressionCollection();
                    argumentOrAssignCollection.Add(GaugeTypeEnum);
                    CodeExpression property = new CodeSnippetExpression(prefix);
                    argumentOrAssignCollection.Add(property);
                    variableDeclaration = ListLabelCodeDomHelper.DeclareVariables(item.GetType().ToString(), ItemName, argumentOrAssignCollection);
                }
                // Designer Objects
                else if (item.ToString().IndexOf("DesignerObject") > 0)
                {
                    string argName = "";

                    if (item.PropertyExists("Name"))
                        argName = item.GetProperty("Name");

                    // An empty name is emitted as a pair of quotes so the generated constructor
                    // call still has a valid first argument.
                    if (String.IsNullOrEmpty(argName))
                        argName = "\"\"";

                    variableDeclaration = ListLabelCodeDomHelper.DeclareVariables(item.GetType().ToString(), ItemName, argName + "," + prefix, argumentOrAssignCollection);
                }
                else
                    variableDeclaration = ListLabelCodeDomHelper.DeclareVariables(item.GetType().ToString(), ItemName, prefix, argumentOrAssignCollection);

                if (variableDeclaration != null)
                    method.Statements.Add(variableDeclaration);

                // Each item then writes its own property statements under its generated variable
                // name.
                if (item != null)
                    item.GenerateCode(method, ItemName, objectNames);
            }
        }

        public virtual void CopyFrom(DomCollectionBase source)
        {
            if (!Helper.ObjectsAreOfEqualType(this, source))
                throw new LL_InvalidOperation_Exception("CopyFrom can only be used with equal types.");

            // The collection is emptied through Clear, so all existing DOM sub objects are deleted
            // before copying.
            if (this.Count != 0)
                this.Clear();

            // Native sub objects are created with the source item types first; InitializeList then
            // builds the typed wrappers over them.
            for (int i = 0; i < source.Count; i++)
                this.NewItem(i, source.GetItem(i).InternalObjectType);

            this.InitializeList();

            // Copying is done per item after the wrappers exist, so each copy targets an item of
            // the right type at the same index.
            for (int i = 0; i < source.Count; i++) // Use CopyFrom for each DomItem in the collection because the object type info is not propagated 
                this.GetItem(i).CopyFrom(source.GetItem(i));
        }

        public virtual void ImportFrom(DomCollectionBase source)
        {
            if (!Helper.ObjectsAreOfEqualType(this, source))
                throw new LL_InvalidOperation_Exception("CopyFrom can only be used with equal types.");

            // Items are appended after the existing ones, so the copies start at this offset, for
            // example 3 existing and 2 imported fill indexes 3 and 4.
            int originalItemCount = this.Count;

            for (int i = 0; i < source.Count; i++) // Add new items
                System.Activator.CreateInstance(source.List[i].GetType(), new object[] { this });

            for (int i = 0; i < source.Count; i++)
                this.GetItem(i + originalItemCount).CopyFrom(source.GetItem(i));   
        }

    }
}
