/*
 * Keeps a list of disposable wrappers for each managed thread, so a thread can dispose everything
 * it created in one call. Record and RecordSet register through Add in their constructors.
 * DisposeAll then disposes the calling thread's list, newest first, and forgets it. One static
 * _lock guards the dictionary across threads.
 */
namespace evrilix.cRM.COM
{
    using System;
    using System.Collections.Generic;
    using System.Threading;

    public sealed class ObjectRefList
    {
        [Serializable]
        public class ObjectReferenceListException : Exception
        {
            public ObjectReferenceListException() { }
            public ObjectReferenceListException(string message) : base(message) { }
            public ObjectReferenceListException(string message, Exception inner) : base(message, inner) { }
        }

        public static ObjectRefList Instance
        {
            get
            {
                return Nested.Instance;
            }
        }

        private static readonly object _lock = new object();

        private static readonly ObjectRefList _instance = new ObjectRefList();

        private Dictionary<int, List<IDisposable>> _objectsToDispose = new Dictionary<int, List<IDisposable>>();

        private class Nested
        {
            static Nested()
            {
            }

            /// <summary>
            /// The empty static constructor in Nested delays creating this instance until Instance
            /// is first read.
            /// </summary>
            internal static readonly ObjectRefList Instance = new ObjectRefList();
        }

        private ObjectRefList()
        {
        }

        internal void Add(IDisposable disposableObject)
        {
            lock (_lock)
            {
                // Keyed by ManagedThreadId. For a RecordSet created and then a Record taken from
                // it, the list becomes [Record, RecordSet].
                int tId = Thread.CurrentThread.ManagedThreadId;
                if (_objectsToDispose.ContainsKey(tId))
                {
                    List<IDisposable> iDList;
                    bool successP = _objectsToDispose.TryGetValue(tId, out iDList);
                    if (successP)
                    {
                        iDList.Insert(0, disposableObject);  // Most interior objects are disposed first
                    }
                    else
                        throw new ObjectReferenceListException("Object could not be added to reference list");
                }
                else
                {
                    _objectsToDispose.Add(tId, new List<IDisposable> { disposableObject });
                }
            }
        }

        public void DisposeAll()
        {
            lock (_lock)
            {
                int tId = Thread.CurrentThread.ManagedThreadId;
                List<IDisposable> iDList;
                // A thread with no registrations, or one that has already run DisposeAll, gets
                // ObjectReferenceListException. If a Dispose call throws, the loop stops and the
                // list is not removed.
                if (_objectsToDispose.TryGetValue(tId, out iDList))
                {
                    foreach (IDisposable disposable in iDList)
                    {
                        disposable.Dispose();
                    }
                    iDList.Clear();
                    _objectsToDispose.Remove(tId);
                }
                else
                    throw new ObjectReferenceListException("Objects could not be disposed by reference list");
            }
        }
    }
}
