/*
 * Wraps each sub-object of a DOM item in a managed object and keeps them in the same order as the
 * DOM holds them. InitializeList reads each sub-object's type and builds the matching wrapper
 * class, and the two indexers look objects up by position or by name. GenerateCode first lets the
 * base class declare every object, then writes link statements between objects that have a
 * LinkUUID. CopyFrom rebuilds this collection from another one in three steps: it creates the DOM
 * sub-objects, wraps them again, then copies their properties. The AddNew methods hand this
 * collection, and optionally a position, to the constructor of the chosen object class.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.CodeDom;

namespace evrilix.ListLabel23.Dom
{
    /// <summary> 
    /// Provides a standard collection that can be accessed via an indexer for all 'Objects'.
    /// </summary> 
	public class CollectionObjectBases : DomCollectionBase
    {
	    internal CollectionObjectBases(DomItem item) : base(item)
        {
        }
        
        internal override void InitializeList()
        {
            this.Clear();
            int count = DomItem.ItemCount;
            for (int i = 0; i < count; i++)
            {
                // A plain ObjectBase is built first only so its type properties can be read. In
                // most cases below it is then replaced by a specialised wrapper over the same
                // DomItem[i].
                ObjectBase objectBase = new ObjectBase(String.Empty, DomItem[i]);

                // Check object type and convert to correct class.
                switch (objectBase.ObjectType)
                {
                    case "Line":
                        objectBase = new ObjectLine(DomItem[i]);
                        break;
                    case "Rectangle":
                        objectBase = new ObjectRectangle(DomItem[i]);
                        break;
                    case "Ellipse":
                        objectBase = new ObjectEllipse(DomItem[i]);
                        break;
                    case "Drawing":
                        objectBase = new ObjectDrawing(DomItem[i]);
                        break;
                    case "Text":
                        objectBase = new ObjectText(DomItem[i]);
                        break;
                    case "Template":
                        objectBase = new ObjectTemplate(DomItem[i]);
                        break;
                    case "Barcode":
                        objectBase = new ObjectBarcode(DomItem[i]);
                        break;
                    case "RTFText":
                        objectBase = new ObjectRtf(DomItem[i]);
                        break;
                    case "Input":
                        // InputObjectType values "0" to "3" choose the input wrapper. Any other
                        // value keeps the temporary generic ObjectBase with an empty name.
                        switch (objectBase.GetProperty("InputObjectType"))
                        {
                            case "0":
                                objectBase = new ObjectInputEdit(DomItem[i]);
                                break;
                            case "1":
                                objectBase = new ObjectInputCheckbox(DomItem[i]);
                                break;
                            case "2":
                                objectBase = new ObjectInputCombobox(DomItem[i]);
                                break;
                            case "3":
                                objectBase = new ObjectInputButton(DomItem[i]);
                                break;
                        }
                        break;
                    case "LLX":
                        // For extension objects, OLECONT gets a wrapper named by the object's own
                        // Name. Any unknown LLX type gets a wrapper named by its ObjectTypeLLX
                        // string.
                        switch (objectBase.ObjectTypeLLX)
                        {
                            case "LlHTMLObject":
                                objectBase = new ObjectHtml(DomItem[i]);
                                break;
                            case "OLECONT":
                                objectBase = new ExtensionObject((string)objectBase.Name, DomItem[i]);
                                break;
                            case "LLCheckbox":
                                objectBase = new ObjectCheckbox(DomItem[i]);
                                break;
                            default:
                                objectBase = new ExtensionObject(objectBase.ObjectTypeLLX, DomItem[i]);
                                break;
                        }
                        break;
                    case "ReportContainer":
                        objectBase = new ObjectReportContainer(DomItem[i]);
                        break;
                    case "Crosstab":
                        objectBase = new ObjectCrosstab(DomItem[i]);
                        break;
                    case "Chart":
                        objectBase = new ObjectChart(DomItem[i]);
                        break;
                    case "Gauge":
                        objectBase = new ObjectGauge(DomItem[i]);
                        break;
                    case "PDF":
                        objectBase = new ObjectPdf(DomItem[i]);
                        break;
                    case "DataGraphic":
                        objectBase = new ObjectDataGraphic(DomItem[i]);
                        break;
                    default:
                        // Object types not listed above still get a generic wrapper, so every DOM
                        // sub-object has exactly one entry in the list.
                        objectBase = new ObjectBase(String.Empty, DomItem[i]);
                        break;
                }
                // Inserting at i keeps managed position i paired with DOM sub-object i. The
                // index-based members rely on this pairing.
                Insert(i, objectBase);
            }
        }

        /// <summary>
        /// Scans the list in order and returns the first object whose Name matches. If several
        /// objects share a name, the later ones cannot be reached this way; with no match the
        /// result is null.
        /// </summary>
        protected ObjectBase GetObject(string objectName)
        {
            foreach (ObjectBase o in this)
            {
                if (o.Name == objectName)
                {
                    return o;
                }
            }
            return null;
        }

        /// <summary>
        /// Gets a <see cref="ObjectBase">ObjectBase</see> object by its index in the collection.
        /// </summary>
        public ObjectBase this[int index]
        {
            get
            {
                // Only the upper bound is checked here. For example, with 3 items an index of 3
                // fails the test 3 > 2 and throws IndexOutOfRangeException. A negative index
                // passes this check and fails inside the list with ArgumentOutOfRangeException
                // instead.
                if (index > List.Count - 1)
                    throw new IndexOutOfRangeException();

                return (ObjectBase)List[index];
            }
        }

        /// <summary>
        /// Provides the capability to access a specified object using the object name as an index.
        /// If no object of that name exists, <c>null</c> is returned.
        /// </summary>
        /// <value>Object name.</value>
        public ObjectBase this[string objectName] => GetObject(objectName);

        internal override void GenerateCode(CodeMemberMethod method, string prefix, ref Hashtable objectNames)
        {
            // The base call emits Clear() and the declaration of each object, and fills
            // objectNames with them. The link statements below need those names, so they must come
            // after this call.
            base.GenerateCode(method, prefix, ref objectNames);

            if (objectNames != null)
            {
                foreach (ObjectBase o in this)
                {
                    // Only objects that point to another object through a non-empty LinkUUID
                    // produce a link statement.
                    if (o.LinkUUID != String.Empty)
                    {
                        Object currentName = ListLabelCodeDomHelper.GetObjectNameFromID(ref objectNames, o.UUID);
                        Object otherName = ListLabelCodeDomHelper.GetObjectNameFromID(ref objectNames, o.LinkUUID);
                        // The link mode is read from the target object, the one whose UUID equals
                        // this object's LinkUUID, not from the linking object itself.
                        int linktype = GetLinkMode(o.LinkUUID);

                        // No statement is written when either object has no registered name. None
                        // is written either when the target is not found in this collection and
                        // GetLinkMode returns -1.
                        if (currentName != null && otherName != null && linktype >= 0)
                            ListLabelCodeDomHelper.WriteLinkToMethod(method, currentName, otherName, linktype);
                    }
                }
            }
        }

        // Overrides Generic version, because we don't want to load and copy objects in the template layer!
        public override void CopyFrom(DomCollectionBase source)
        {
            // Both collections must be of the same type, otherwise the copy is refused with an
            // exception.
            if (!Helper.ObjectsAreOfEqualType(this, source))
                throw new LL_InvalidOperation_Exception("CopyFrom can only be used with equal types.");

            if (this.Count != 0)
                this.Clear();

            // Add all but template layers
            int count = 0;
            // First pass: creates empty DOM sub-objects, of the same internal type as the source
            // objects that are kept, at consecutive positions 0, 1, 2 and so on.
            for (int i = 0; i < source.Count; i++)
            {
                ObjectBase o = (ObjectBase)source.GetItem(i);

                // Example: source layers [1, 1000001, 2] give two new items, item 0 from source 0
                // and item 1 from source 2.
                if (o.LayerId < 1000000)
                {
                    this.NewItem(count, o.InternalObjectType);
                    count++;
                }
            }

            // Wraps the newly created DOM sub-objects so that GetItem below returns typed objects.
            this.InitializeList();

            // Copy 
            count = 0;
            // Second pass: resets count and applies the same layer filter again, so the k-th kept
            // source object copies into the k-th new item.
            for (int i = 0; i < source.Count; i++)
            {
                ObjectBase o = (ObjectBase)source.GetItem(i);

                if (o.LayerId < 1000000)
                {
                    this.GetItem(count).CopyFrom(o);
                    count++;
                }
            }
        }

        /// <summary>
        /// Returns the LinkMode of the first object whose UUID equals linkUUID. It returns -1 when
        /// no object in this collection matches.
        /// </summary>
        internal int GetLinkMode(string linkUUID)
        {
            int linktype = -1;
            foreach (ObjectBase o in this)
            {
                if (o.UUID == linkUUID)
                {
                    linktype = o.LinkMode;
                    break;
                }
            }
            return linktype;
        }

        /// <summary>
        /// Returns an enumerator that iterates through the collection.
        /// </summary>
        public CollectionEnumerator<ObjectBase> GetEnumerator() 
		{
			// Gives foreach the element type ObjectBase, so callers need no casts.
			return new CollectionEnumerator<ObjectBase>(this);
        }

        public ObjectInputButton AddNewInputButton()
        {
            return new ObjectInputButton(this);
        }

        public ObjectInputButton AddNewInputButton(int index)
        {
            return new ObjectInputButton(this, index);
        }

        public ObjectInputCheckbox AddNewInputCheckbox()
        {
            return new ObjectInputCheckbox(this);
        }

        public ObjectInputCheckbox AddNewInputCheckbox(int index)
        {
            return new ObjectInputCheckbox(this, index);
        }

        public ObjectInputCombobox AddNewInputCombobox()
        {
            return new ObjectInputCombobox(this);
        }

        public ObjectInputCombobox AddNewInputCombobox(int index)
        {
            return new ObjectInputCombobox(this, index);
        }

        public ObjectInputEdit AddNewInputEdit()
        {
            return new ObjectInputEdit(this);
        }

        public ObjectInputEdit AddNewInputEdit(int index)
        {
            return new ObjectInputEdit(this, index);
        }

        public ObjectLine AddNewLine()
        {
            return new ObjectLine(this);
        }

        public ObjectLine AddNewLine(int index)
        {
            return new ObjectLine(this, index);
        }
        
        public ObjectRectangle AddNewRectangle()
        {
            return new ObjectRectangle(this);
        }

        public ObjectRectangle AddNewRectangle(int index)
        {
            return new ObjectRectangle(this, index);
        }

        public ObjectEllipse AddNewEllipse()
        {
            return new ObjectEllipse(this);
        }

        public ObjectEllipse AddNewEllipse(int index)
        {
            return new ObjectEllipse(this, index);
        }

        public ObjectDrawing AddNewDrawing()
        {
            return new ObjectDrawing(this);
        }

        public ObjectDrawing AddNewDrawing(int index)
        {
            return new ObjectDrawing(this, index);
        }

        public ObjectReportContainer AddNewReportContainer()
        {
            return new ObjectReportContainer(this);
        }

        public ObjectReportContainer AddNewReportContainer(int index)
        {
            return new ObjectReportContainer(this, index);
        }

        public ObjectText AddNewText()
        {
            return new ObjectText(this);
        }

        public ObjectText AddNewText(int index)
        {
            return new ObjectText(this, index);
        }

        public ObjectTemplate AddNewTemplate()
        {
            return new ObjectTemplate(this);
        }

        public ObjectTemplate AddNewTemplate(int index)
        {
            return new ObjectTemplate(this, index);
        }

        public ObjectRtf AddNewRtf()
        {
            return new ObjectRtf(this);
        }

        public ObjectRtf AddNewRtf(int index)
        {
            return new ObjectRtf(this, index);
        }

        /// <summary>
        /// Gauges need their gauge type at construction, so both overloads take it in addition to
        /// the optional position.
        /// </summary>
        public ObjectGauge AddNewGauge(LlDomGaugeType gaugeType)
        {
            return new ObjectGauge(gaugeType, this);
        }

        public ObjectGauge AddNewGauge(LlDomGaugeType gaugeType, int index)
        {
            return new ObjectGauge(gaugeType, this, index);
        }

        public ObjectBarcode AddNewBarcode()
        {
            // Delegates with the current Count, so the new barcode is placed after the last
            // existing object.
            return AddNewBarcode(this.Count);
        }

        public ObjectBarcode AddNewBarcode(int index)
        {
            return new ObjectBarcode(this, index);
        }

        public ObjectDataGraphic AddNewDataGraphic()
        {
            return new ObjectDataGraphic(this);
        }

        public ObjectDataGraphic AddNewDataGraphic(int index)
        {
            return new ObjectDataGraphic(this, index);
        }

        public ObjectPdf AddNewPdf()
        {
            return new ObjectPdf(this);
        }

        public ObjectPdf AddNewPdf(int index)
        {
            return new ObjectPdf(this, index);
        }

        public ObjectHtml AddNewHtml()
        {
            return new ObjectHtml(this);
        }

        public ObjectHtml AddNewHtml(int index)
        {
            return new ObjectHtml(this, index);
        }
    }
}
