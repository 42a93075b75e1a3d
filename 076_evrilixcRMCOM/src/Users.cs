/*
 * Wraps a user collection and exposes its count, its group names, the current user, lookups by
 * index or name, and a sync call whose numeric result is returned. Every lookup wraps a non-null
 * result in a new User. Lifetime follows the shared Finalizer and ObjectRefList pattern.
 */
namespace evrilix.cRM.COM
{
    using System;
    using System.Diagnostics;
    using System.Reflection;

    public class Users : IDisposable
    {
        private object users = null;
        private Finalizer finalizer = null; // to cleanup COM-RCW
        
        public Users(object users)
        {
            this.users = users;
            this.finalizer = new Finalizer(this.users);
            ObjectRefList.Instance.Add(this);
            Trace.WriteLine(">>>>>>>>>>> Creating Users!");
        }

        ~Users()
        {
            Dispose();
        } // Finalizer

        public void Dispose()
        {
            Trace.WriteLine(">>>>>>>>>>> Disposing (by Dispose) Users!");
            if(this.finalizer != null)
            {
               this.finalizer.Dispose();
            }
        } // Dispose

        public bool IsNull()
        {
            if (this.users != null)
                return false;
            return true;
        }


        #region public

        public long Count
        {
            get
            {

                object ret = this.users.GetType().InvokeMember("Count", BindingFlags.GetProperty, null, this.users, null);
                return Int64.Parse(ret.ToString());
            }
        }
        
        public string GroupNames
        {
            get
            {
                // Returned as one string, exactly as the wrapped object renders it; no splitting
                // happens here.
                object ret = this.users.GetType().InvokeMember("GroupNames", BindingFlags.GetProperty, null, this.users, null);
                return ret.ToString();
            }
        }
        
        public User CurrentUser
        {
            get
            {
                // Fetched as a method call, like Container.CurrentRecord, and a new User wrapper
                // is made on every read.
                Object o = this.users.GetType().InvokeMember("CurrentUser", BindingFlags.InvokeMethod, null, this.users, null);
                if (o != null)
                    return new User(o);
                return null;
            }
        }

        public User Item(Int64 index)
        {
            object[] parameterArray = new object[1];
            parameterArray[0] = index;
            Object o = this.users.GetType().InvokeMember("Item", BindingFlags.InvokeMethod, null, this.users, parameterArray);
            // Starts as null so that a null result from the call falls through to the return
            // without creating a wrapper.
            User retUser = null;
            if (o != null)
                retUser = new User(o);
            return retUser;
        }

        public User ItemByName(string ViewName)
        {
            object[] parameterArray = new object[1];
            // ViewName is passed unchanged as the only argument to the wrapped ItemByName.
            parameterArray[0] = ViewName;
            Object o = this.users.GetType().InvokeMember("ItemByName", BindingFlags.InvokeMethod, null, this.users, parameterArray);
            if (o != null)
                return new User(o);
            return null;
        }

        public Int64 SyncWithActiveDirectory()
        {
            Object o = this.users.GetType().InvokeMember("SyncWithActiveDirectory", BindingFlags.InvokeMethod, null, this.users, null);
            // The result is read as text and parsed to Int64, so a boxed 5 becomes 5L. A null
            // result throws NullReferenceException.
            return Int64.Parse(o.ToString());
        }

        #endregion
    }
}
