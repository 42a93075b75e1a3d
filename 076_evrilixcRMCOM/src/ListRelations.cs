/*
 * Provides two wrappers: ListRelations, a collection that can be searched by index or by name, and
 * Relation, one entry of it whose text and numeric properties are read on demand. Count, Item and
 * ItemByName each make one late-bound call on the wrapped collection. They hand back either a
 * parsed number or a new Relation, or null when the call returns null. Both classes share the
 * lifetime pattern used throughout the namespace: a Finalizer per wrapped object, registration in
 * ObjectRefList.Instance, and Dispose from both the public method and the destructor.
 */
namespace evrilix.cRM.COM
{
    using System;
    using System.Diagnostics;
    using System.Reflection;

    public class ListRelations : IDisposable
    {
        private object listRelations = null;
        private Finalizer finalizer = null; // to cleanup COM-RCW
        
        public ListRelations(object listRelations)
        {
            this.listRelations = listRelations;
            this.finalizer = new Finalizer(this.listRelations);
            ObjectRefList.Instance.Add(this);
            Trace.WriteLine(">>>>>>>>>>> Creating ListRelations!");
        }

        ~ListRelations()
        {
            Dispose();
        } // Finalizer

        public void Dispose()
        {
            Trace.WriteLine(">>>>>>>>>>> Disposing (by Dispose) ListRelations!");
            if(this.finalizer != null)
            {
               this.finalizer.Dispose();
            }
        } // Dispose

        public bool IsNull()
        {
            if (this.listRelations != null)
                return false;
            return true;
        }

        #region public

        public long Count
        {
            get
            {
                object ret = this.listRelations.GetType().InvokeMember("Count", BindingFlags.GetProperty, null, this.listRelations, null);
                // The result goes through text: a boxed 3 becomes "3" and then 3L. Text that is
                // not a whole number, such as "3.0", throws FormatException.
                return Int64.Parse(ret.ToString());
            }
        }

        /// <summary>
        /// index is boxed as Int64 before the call, and the wrapped collection decides which index
        /// is the first item. Each call creates and registers a new Relation, even for an index
        /// fetched before.
        /// </summary>
        public Relation Item(long index)
        {
            object[] parameterArray = new object[1];
            parameterArray[0] = index;
            Object o = this.listRelations.GetType().InvokeMember("Item", BindingFlags.InvokeMethod, null, this.listRelations, parameterArray);
            if (o != null)
                return new Relation(o);
            return null;
        }
        
        public Relation ItemByName(string relationName)
        {
            object[] parameterArray = new object[1];
            parameterArray[0] = relationName;
            Object o = this.listRelations.GetType().InvokeMember("ItemByName", BindingFlags.InvokeMethod, null, this.listRelations, parameterArray);
            if (o != null)
                return new Relation(o);
            return null;
        }

        #endregion
    }

    public class Relation : IDisposable
    {
        /// <summary>
        /// Public and writable, unlike the fields of the other wrappers. The Finalizer keeps the
        /// object given to the constructor, so assigning a new value here changes what the
        /// properties read but not what the Finalizer holds.
        /// </summary>
        public object relation = null;
        private Finalizer finalizer = null; // to cleanup COM-RCW
        
        public Relation(object relation)
        {
            this.relation = relation;
            this.finalizer = new Finalizer(this.relation);
            ObjectRefList.Instance.Add(this);
            Trace.WriteLine(">>>>>>>>>>> Creating Relation!");
        }

        ~Relation()
        {
            Dispose();
        } // Finalizer

        public void Dispose()
        {
            Trace.WriteLine(">>>>>>>>>>> Disposing (by Dispose) Relation!");
            if(this.finalizer != null)
            {
               this.finalizer.Dispose();
            }
        } // Dispose

        public bool IsNull()
        {
            if (this.relation != null)
                return false;
            return true;
        }

        #region public

        public string Alias
        {
            get
            {
                object ret = this.relation.GetType().InvokeMember("Alias", BindingFlags.GetProperty, null, this.relation, null);
                return ret.ToString();
            }
        }

        public string FieldName
        {
            get
            {
                object ret = this.relation.GetType().InvokeMember("FieldName", BindingFlags.GetProperty, null, this.relation, null);
                return ret.ToString();
            }
        }

        public string ForeignViewName
        {
            get
            {
                object ret = this.relation.GetType().InvokeMember("ForeignViewName", BindingFlags.GetProperty, null, this.relation, null);
                return ret.ToString();
            }
        }

        public string ForeignViewFieldName
        {
            get
            {
                object ret = this.relation.GetType().InvokeMember("ForeignViewFieldName", BindingFlags.GetProperty, null, this.relation, null);
                return ret.ToString();
            }
        }

        public long RelType
        {
            get
            {
                object ret = this.relation.GetType().InvokeMember("RelType", BindingFlags.GetProperty, null, this.relation, null);
                // Parsed from text into a long, so a boxed 2 becomes 2L. The meaning of each value
                // is defined by the wrapped object.
                return Int64.Parse(ret.ToString());
            }
        }

        #endregion
    }
}
