using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Drawing.Imaging;
using System.Globalization;
using System.IO;
using System.Numerics;
using System.Text;
using System.Reflection;

namespace evrilix.ListLabel23 {
    /// <summary>
    ///The base element for collections that define fields, variables and expressions in list &amp; label. 
    /// </summary>
    public abstract class ElementBaseCollection : IDictionary, IDisposable {
        #region Members
        /// <summary>
        /// Last value defined per name. Adding a name again replaces the earlier entry, and
        /// Hashtable keys compare case-sensitively. Removing single names is not supported.
        /// </summary>
        protected Hashtable m_Values = new Hashtable();

        /// <summary>
        /// Reference to <see cref="ListLabel"/>
        /// </summary>
        protected ListLabel m_LL;
        /// <summary>
        /// Holds the GDI handles created here under their field names. Its ItemRemoving event is
        /// what deletes each handle.
        /// </summary>
        private GenerationBufferedItemStore<IntPtr> _gdiObjects = new GenerationBufferedItemStore<IntPtr>(3);
        private Dictionary<int, IntPtr> _bitmapCache = new Dictionary<int, IntPtr>();
        #endregion

        #region Constants
        // Constants used for handling of bitmaps and metafiles
        protected const int OBJ_ENHMETAFILE = 0x0D;
        protected const int OBJ_BITMAP = 0x07;
        #endregion

        #region Constructor / Destructor
        /// <summary>
        /// Initializes a new instance of the <see cref="ElementBaseCollection"/> class.
        /// </summary>
        /// <param name="ll">The <see cref="ListLabel"/> object that owns the collection</param>
        internal ElementBaseCollection(ListLabel ll) {
            this.m_LL = ll;
            // The store deletes handles only through this handler, so every new store has to be
            // subscribed in the same way.
            _gdiObjects.ItemRemoving += new EventHandler<ItemRemovingEventArgs<IntPtr>>(GdiObjectRemoving);
        }

        /// <summary>
        /// Releases all resources used by the <see cref="ElementBaseCollection"/> object & child objects
        /// </summary>
        public void Dispose() {
            Dispose(true);
            GC.SuppressFinalize(this);
        }
        
        /// <summary>
        /// Runs when the store gives up a handle. The GDI object is deleted first, and then any
        /// cache entry pointing at it is dropped. Without that, a later Add of the same Bitmap
        /// would reuse a deleted handle.
        /// </summary>
        private void GdiObjectRemoving(object sender, ItemRemovingEventArgs<IntPtr> e) {
            DeleteGDIObject(e.Item);
            if (BitmapCaching) {
                // The loop stops right after Remove. Going on would enumerate a Dictionary that
                // was changed, which throws InvalidOperationException. One handle is stored under
                // at most one hash key, so the first match is the only one.
                foreach (int hc in _bitmapCache.Keys) {
                    if (_bitmapCache[hc] == e.Item) {
                        _bitmapCache.Remove(hc);
                        break;
                    }
                }
            }
        }

        ~ElementBaseCollection() {
            Dispose(false);
        }

        private bool disposed = false;

        /// <summary>
        /// Releases the unmanaged resources used by the <see cref="ElementBaseCollection"/> and optionally releases the managed resources.
        /// </summary>
        /// <param name="disposing">True to release both managed and unmanaged resources; false to release only unmanaged resources.</param>
        protected virtual void Dispose(bool disposing) {
            // The flag makes a second Dispose call, or the finalizer running after Dispose, do
            // nothing.
            if (!this.disposed) {
                if (disposing) {
                    // Managed state is dropped only on an explicit Dispose. From the finalizer,
                    // other managed objects may already be finalized.
                    m_Values = null;
                }

                // The native handle store is disposed on both paths, so GDI handles are released
                // even when Dispose is never called.
                _gdiObjects.Dispose();
                disposed = true;
            }
        }
        #endregion

        #region Methods

        /// <summary>
        /// gets an <see cref="ElementBaseEnumerator"/> to enumerate the collection
        /// </summary>
        /// <returns></returns>
        public abstract ElementBaseEnumerator GetEnumerator();

        /// <summary>
        /// Removes all items from the collection
        /// </summary>
        public virtual void Clear() {
            m_Values.Clear();
            // The old store is disposed and replaced, and the new one is hooked to
            // GdiObjectRemoving again. Without this, handles added after Clear would never be
            // deleted.
            _gdiObjects.Dispose();
            _gdiObjects = new GenerationBufferedItemStore<IntPtr>(3);
            _gdiObjects.ItemRemoving += new EventHandler<ItemRemovingEventArgs<IntPtr>>(GdiObjectRemoving);
        }

        /// <summary>
        /// Gets the number of items in the collection
        /// </summary>
        public int Count {
            get { return m_Values.Count; }
        }

        /// <summary>
        /// Gets the names of all items in the collection
        /// </summary>
        public ICollection Keys {
            get { return m_Values.Keys; }
        }
        #endregion

        #region Members of IDictionary

        bool ICollection.IsSynchronized {
            get { return false; }
        }

        int ICollection.Count {
            get { return m_Values.Count; }
        }

        object ICollection.SyncRoot {
            get { return null; }
        }

        void ICollection.CopyTo(Array array, int index) {
            throw new NotSupportedException("Property Values is not supported");
        }

        /// <summary>
        /// Determines whether a static text, field or variable with the specified name exists
        /// </summary>
        /// <param name="name">The name of the static text, field or variable to locate</param>
        /// <returns><c>true</c> if that static text, field or variable exists</returns>
        public bool Contains(string name) {
            return m_Values.Contains(name);
        }

        /// <summary>
        /// Gets or sets a static text, field or variable in the collection by its name
        /// </summary>
        public object this[string name] {
            get { return m_Values[name]; }
            // Assigning through the indexer goes to Add(string, object), so the usage check and
            // the type dispatch apply to it.
            set { Add(name, value); }
        }

        ICollection IDictionary.Keys {
            get { return m_Values.Keys; }
        }

        bool IDictionary.IsFixedSize {
            get { return false; }
        }

        bool IDictionary.IsReadOnly {
            get { return false; }
        }

        ICollection IDictionary.Values {
            get { throw new NotSupportedException("Property Values is not supported"); }
        }

        object IDictionary.this[object name] {
            // A null key throws NullReferenceException here and in the other object-keyed members
            // below, because ToString is called on it.
            get { return m_Values[name.ToString()]; }
            set { Add(name.ToString(), value); }
        }

        void IDictionary.Add(object name, object value) {
            Add(name.ToString(), value);
        }

        bool IDictionary.Contains(object name) {
            return Contains(name.ToString());
        }

        void IDictionary.Remove(object name) {
            throw new NotSupportedException("Property Values is not supported");
        }

        IDictionaryEnumerator IDictionary.GetEnumerator() {
            return GetEnumerator();
        }

        IEnumerator IEnumerable.GetEnumerator() {
            return GetEnumerator();
        }

        #endregion

        #region Inherited methods
        
        /// <summary>
        /// Defines a static text or a field element (virtual function)
        /// </summary>
        /// <param name="name">The name of the field or the value</param>
        /// <param name="value">The value of the field (not used for static text field)</param>
        protected abstract void DefineElement(string name, string value);

        /// <summary>
        /// Defines a static text or a field element (virtual function)
        /// </summary>
        /// <param name="name">The name of the field or the value</param>
        /// <param name="value">The value of the field</param>
        /// <param name="fieldType">The type of the field</param>
        protected abstract void DefineElement(string name, string value, LlFieldType fieldType);

        /// <summary>
        /// Defines a static text or a field element (virtual function)
        /// </summary>
        /// <param name="name">The name of the field or the value</param>
        /// <param name="value">The value of the field</param>
        /// <param name="fieldType">The type of the field</param>
        protected abstract void DefineElement(string name, IntPtr value, LlFieldType fieldType);
        
        #endregion

        #region Add methods to the collection
        /// <summary>
        /// Add a new static text or field element in the collection by its name and value
        /// </summary>
        /// <param name="name">The <see cref="String"/> name of the element to add</param>
        /// <param name="value">The value of the element</param>
        protected void AddElement(string name, string value) {
            // Null is stored and defined as the literal text "(NULL)". The engine therefore always
            // receives a non-null string.
            if (value == null) {
                value = "(NULL)";
            }

            // The value is kept in m_Values before DefineElement runs. If DefineElement throws,
            // the collection still holds the new value.
            m_Values[name] = value;
            DefineElement(name, value);
        }

        /// <summary>
        /// Add a new additional static text or field element in the collection by its name and value
        /// </summary>
        /// <param name="name">The <see cref="String"/> name of the element to add</param>
        /// <param name="value">The value of the element</param>
        /// <param name="fieldType">The type of the element</param>
        protected void AddElement(string name, string value, LlFieldType fieldType) {
            if (value == null) {
                value = "(NULL)";
            }

            m_Values[name] = value;
            DefineElement(name, value, fieldType);
        }

        /// <summary>
        /// Add a new additional static text or field element in the collection by its name and value
        /// </summary>
        /// <param name="name">The <see cref="String"/> name of the element to add</param>
        /// <param name="value">The value of the element</param>
        /// <param name="fileldType">The type of the field element</param>
        protected void AddElement(string name, IntPtr value, LlFieldType fileldType) {
            m_Values[name] = value;
            DefineElement(name, value, fileldType);
        }
        #endregion

        #region Members accessible from LL

        /// <summary>
        /// Add a new static text or field element in the collection by its name and value
        /// </summary>
        /// <param name="name">The <see cref="String"/> name of field</param>
        /// <param name="value">The valut of the field</param>
        public virtual void Add(string name, string value) {
            AddElement(name, value);
        }

        /// <summary>
        /// Add a new field in the collection by its name and value
        /// </summary>
        /// <param name="name">The <see cref="String"/> name of field</param>
        /// <param name="value">A <see cref="Char"/> array representing the value of the field</param>
        public virtual void Add(string name, char[] value) {
            AddElement(name, new string(value));
        }

        /// <summary>
        /// Add a new field in the collection by its name and value
        /// </summary>
        /// <param name="name">The <see cref="String"/> name of field</param>
        /// <param name="value">A <see cref="StringBuilder"/> object representing the value of the field</param>
        public virtual void Add(string name, StringBuilder value) {
            AddElement(name, value.ToString());
        }

        /// <summary>
        /// Add a new field in the collection by its name and value
        /// </summary>
        /// <param name="name">The <see cref="String"/> name of field</param>
        /// <param name="value">Thevalue of the field</param>
        public virtual void Add(string name, short value) {
            AddElement(name, value.ToString(), LlFieldType.Numeric_Integer);
        }

        /// <summary>
        /// Add a new field in the collection by its name and value
        /// </summary>
        /// <param name="name">The <see cref="String"/> name of field</param>
        /// <param name="value">The valut of the field</param>
        public virtual void Add(string name, int value) {
            AddElement(name, value.ToString(), LlFieldType.Numeric_Integer);
        }

        /// <summary>
        /// Add a new field in the collection by its name and value
        /// </summary>
        /// <param name="name">The <see cref="String"/> name of field</param>
        /// <param name="value">The valut of the field</param>
        public virtual void Add(string name, long value) {
            AddElement(name, value.ToString(), LlFieldType.Numeric_Integer);
        }

        /// <summary>
        /// Add a new field in the collection by its name and value
        /// </summary>
        /// <param name="name">The <see cref="String"/> name of field</param>
        /// <param name="value">The valut of the field</param>
        public virtual void Add(string name, float value) {
            AddElement(name, value.ToString(), LlFieldType.Numeric);
        }

        /// <summary>
        /// Add a new field in the collection by its name and value
        /// </summary>
        /// <param name="name">The <see cref="String"/> name of field</param>
        /// <param name="value">The valut of the field</param>
        public virtual void Add(string name, double value) {
            AddElement(name, value.ToString(), LlFieldType.Numeric);
        }

        /// <summary>
        /// Add a new field in the collection by its name and value
        /// </summary>
        /// <param name="name">The <see cref="String"/> name of field</param>
        /// <param name="value">The valut of the field</param>
        public virtual void Add(string name, byte value) {
            AddElement(name, value.ToString(), LlFieldType.Numeric_Integer);
        }

        /// <summary>
        /// Add a new field in the collection by its name and value
        /// </summary>
        /// <param name="name">The <see cref="String"/> name of field</param>
        /// <param name="value">The valut of the field</param>
        public virtual void Add(string name, decimal value) {
            AddElement(name, value.ToString(), LlFieldType.Numeric);
        }

        /// <summary>
        /// Add a new field in the collection by its name and value
        /// </summary>
        /// <param name="name">The <see cref="String"/> name of field</param>
        /// <param name="value">The valut of the field</param>
        public virtual void Add(string name, bool value) {
            // Booleans are sent as "1" or "0", not as True or False.
            AddElement(name, value ? "1" : "0", LlFieldType.Boolean);
        }

        /// <summary>
        /// Add a new field in the collection by its name and value
        /// </summary>
        /// <param name="name">The <see cref="String"/> name of field</param>
        /// <param name="value">The valut of the field</param>
        public virtual void Add(string name, DateTime value) {
            // The date is sent as its Julian date number in text form, typed as Date.
            AddElement(name, JulianDate.ConvertToJulianDate(value).ToString(), LlFieldType.Date);
        }

        /// <summary>
        /// Add a new field in the collection by its name and value
        /// </summary>
        /// <param name="name">The <see cref="String"/> name of field</param>
        /// <param name="value">The valut of the field</param>
        public virtual void Add(string name, TimeSpan value) {
            // A TimeSpan is sent as a number of days with a fraction. For example, 1 day 12 hours
            // gives 1.5, and 6 hours gives 0.25. Negative spans have all parts negative, so the
            // sum is negative too. ToString uses the current culture's decimal separator.
            AddElement(name,
                (value.Days + value.Hours / ((double)24) +
                    value.Minutes / ((double)24 * 60) +
                    value.Seconds / ((double)24 * 60 * 60) +
                    value.Milliseconds / ((double)24 * 60 * 60 * 1000)).ToString(),
                LlFieldType.Numeric);
        }

        /// <summary>
        /// When true, the same Bitmap instance added again shares one HBITMAP. When false, each Add
        /// creates and registers a new handle.
        /// </summary>
        internal bool BitmapCaching { get; set; }

        /// <summary>
        /// Add a new field in the collection by its name and value
        /// </summary>
        /// <param name="name">The <see cref="String"/> name of field</param>
        /// <param name="value">The valut of the field</param>
        public virtual void Add(string name, Bitmap value) {
            if (value != null) {
                IntPtr handle = IntPtr.Zero;
                if (BitmapCaching) {
                    // The key is the Bitmap's hash code, so passing the same Bitmap instance again
                    // reuses its HBITMAP instead of creating a new one. Only the first name the
                    // bitmap was added under registers the handle in the store.
                    int key = value.GetHashCode();
                    if (!_bitmapCache.TryGetValue(key, out handle)) {
                        handle = value.GetHbitmap();
                        AddGDIObject(name, handle);
                        _bitmapCache.Add(key, handle);
                    }
                }
                else {
                    handle = value.GetHbitmap();
                    AddGDIObject(name, handle);
                }
                // A null bitmap is defined as a zero handle with the bitmap type, so the field
                // still exists with that type.
                AddElement(name, handle, LlFieldType.Drawing_hBitmap);
            }
            else {
                AddElement(name, IntPtr.Zero, LlFieldType.Drawing_hBitmap);
            }
        }
        
        /// <summary>
        /// Add a new field in the collection by its name and value
        /// </summary>
        /// <param name="name">The <see cref="String"/> name of field</param>
        /// <param name="value">The valut of the field</param>
        public virtual void Add(string name, Icon value) {
            // The icon is turned into a Bitmap so it takes the HBITMAP path.
            Add(name, value != null ? value.ToBitmap() : null);
        }

        /// <summary>
        /// Add a new field in the collection by its name and value
        /// </summary>
        /// <param name="name">The <see cref="String"/> name of field</param>
        /// <param name="value">The valut of the field</param>
        public virtual void Add(string name, Metafile value) {
            LlFieldType fieldType = LlFieldType.Drawing_hEMeta;
            if (value != null) {
                // Images stored as WMF are typed as Drawing_hMeta. All other metafiles are typed
                // as Drawing_hEMeta. In both cases the handle comes from GetHenhmetafile and is
                // registered for deletion.
                if (value.RawFormat.Equals(ImageFormat.Wmf)) {
                    fieldType = LlFieldType.Drawing_hMeta;
                }
                IntPtr handle = value.GetHenhmetafile();
                AddGDIObject(name, handle);
                AddElement(name, handle, fieldType);
            }
            else {
                AddGDIObject(name, IntPtr.Zero);
                AddElement(name, IntPtr.Zero, fieldType);
            }
        }

        /// <summary>
        /// Add a new field in the collection by its name and value
        /// </summary>
        /// <param name="name">The <see cref="String"/> name of field</param>
        /// <param name="value">The valut of the field</param>
        public virtual void Add(string name, Image value) {
            // Non-bitmap images are copied into a new Bitmap, because only a Bitmap can give an
            // HBITMAP here.
            Add(name, value != null ? new Bitmap(value) : null);
        }

        /// <summary>
        /// Add a new field in the collection by its name and value
        /// </summary>
        /// <param name="name">The <see cref="String"/> name of field</param>
        /// <param name="value">The valut of the field</param>
        public virtual void Add(string name, LlBarcode value) {
            // The barcode type and the text mode are ORed into a single field type value, so their
            // bits have to stay apart.
            LlFieldType fieldType = (LlFieldType)((int)value.BarcodeType | (int)value.Textmode);
            AddElement(name, value.Content, fieldType);
        }

        /// <summary>
        /// Add a new field in the collection by its name and value
        /// </summary>
        /// <param name="name">The <see cref="String"/> name of field</param>
        /// <param name="value">The valut of the field</param>
        public virtual void Add(string name, object value) {
            // Only this object overload checks whether the layout uses the name. Unused names
            // return at once without any conversion. The typed overloads and AddElement always
            // define the element. The string indexer and the row and record helpers all route
            // through this method.
            if (this is VariableCollection) {
                // Check if this variable is not explicitly beeing used - this will improve performance with big
                // collections
                if (!m_LL.Core.LlPrintIsVariableUsed(name)) {
                    return;
                }
            } else if (this is FieldCollection) {
                // Check if this field is not explicitly beeing used - this will improve performance with big
                // collections
                if (!m_LL.Core.LlPrintIsFieldUsed(name)) {
                    return;
                }
            } else if (this is ChartFieldCollection) {
                // Check if this field is not explicitly beeing used - this will improve performance with big
                // collections
                if (!m_LL.Core.LlPrintIsChartFieldUsed(name)) {
                    return;
                }
            }

            // DBNull and null both become the text "(NULL)" through the string overload. They
            // carry no numeric or date type.
            if ((value == DBNull.Value) || (value == null)) {
                Add(name, "(NULL)");
            }
            else {
                if (value is string) {
                    Add(name, value.ToString());
                } else if (value is short) {
                    Add(name, (short)value);
                } else if (value is sbyte) {
                    // Unsigned and small signed values are widened to the next type that holds
                    // their whole range. For example, uint.MaxValue (4294967295) fits in a long. A
                    // ulong can go beyond long, so it is sent as integer text instead.
                    Add(name, (short)(sbyte)value);
                } else if (value is int) {
                    Add(name, (int)value);
                } else if (value is long) {
                    Add(name, (long)value);
                } else if (value is uint) {
                    Add(name, (long)(uint)value);
                } else if (value is ushort) {
                    Add(name, (int)(ushort)value);
                } else if (value is ulong) {
                    Add(name, value.ToString(), LlFieldType.Numeric_Integer);
                } else if (value is float) {
                    Add(name, (float)value);
                } else if (value is double) {
                    Add(name, (double)value);
                } else if (value is decimal) {
                    Add(name, (decimal)value);
                } else if (value is byte) {
                    Add(name, (byte)value);
                } else if (value is bool) {
                    Add(name, (bool)value);
                } else if (value is DateTime) {
                    Add(name, (DateTime)value);
                } else if (value is DateTimeOffset) {
                    // Only the clock time of the offset value is kept. The offset itself is
                    // dropped before the Julian date conversion.
                    Add(name, ((DateTimeOffset)value).DateTime);
                } else if (value is TimeSpan) {
                    Add(name, (TimeSpan)value);
                } else if (value is Bitmap) {
                    Add(name, (Bitmap)value);
                } else if (value is Icon) {
                    Add(name, (Icon)value);
                } else if (value is Metafile) {
                    Add(name, (Metafile)value);
                } else if (value is LlBarcode) {
                    Add(name, (LlBarcode)value);
                } else if (value is byte[]) {
                    // Conversion here needed...
                    using (MemoryStream stream = new MemoryStream()) {
                        byte[] buffer = value as byte[];

                        // If this is a BMP, skip the header information
                        if (buffer.GetUpperBound(0) >= 79) {
                            if (buffer[78] == 'B' && buffer[79] == 'M') {
                                try {
                                    stream.Write(buffer, 78, buffer.Length - 78);

                                    // Image.FromStream needs its stream for as long as the image
                                    // lives. The pixels are therefore copied into a new Bitmap
                                    // before the stream and the image are disposed.
                                    using (Image img = Image.FromStream(stream, true)) {
                                        Bitmap convertedBitmap = new Bitmap(img);
                                        Add(name, convertedBitmap);
                                    }

                                    return;
                                } catch (ArgumentException) {
                                    // fall through to next stage
                                }
                            }
                        }

                        try {
                            // Conversion to Bitmap is often needed/used
                            stream.Write(buffer, 0, buffer.Length);
                            using (Image img = Image.FromStream(stream, true)) {
                                Bitmap convertedBitmap = new Bitmap(img);
                                // The copied Bitmap is given the resolution of the decoded image,
                                // so the report sizes it from the source's DPI.
                                convertedBitmap.SetResolution(img.HorizontalResolution, img.VerticalResolution);

                                Add(name, convertedBitmap);
                                return;
                            }
                        } catch (ArgumentException) {
                            Add(name, GetEncoding(buffer).GetString(buffer));
                            return;
                        }
                    }
                } else if (value is BigInteger) {
                    // The value is converted to double, so very large values keep only about 15 to
                    // 17 significant digits.
                    Add(name, (double)(BigInteger)value);
                } else {
                    // Any type not listed, including nullable values boxed as their underlying
                    // type, falls back to its ToString text.
                    Add(name, value.ToString());
                }
            }
        }

        #region Helpers
        /// <summary>
        /// The encoding is chosen from the first bytes of the buffer, and the first branch that
        /// matches wins. A buffer shorter than 4 bytes, or one with no matching mark, is decoded
        /// with Encoding.Default.
        /// </summary>
        static Encoding GetEncoding(byte[] buffer) {
            Encoding result = Encoding.Default;

            if (buffer.Length < 4 ) {
                return result;
            }

            if (buffer[0] == 0xEF && buffer[1] == 0xBB && buffer[2] == 0xBf) { 
                result = Encoding.UTF8;
            }
            else if (buffer[0] == 0xFF && buffer[1] == 0xFE) {
                result = Encoding.Unicode;
            }
            else if (buffer[0] == 0x00 && buffer[1] == 0x00 && buffer[2] == 0xFE && buffer[3] == 0xFF) {
                result = Encoding.UTF32;
            }
            else if (buffer[0] == 0x2b && buffer[1] == 0x2f && buffer[2] == 0x76) {
                result = Encoding.UTF7;
            }
            else if (buffer[0] == 0xFE && buffer[1] == 0xFF) {
                result = Encoding.GetEncoding(1201);
            }
            else if (buffer[0] == 0xFF && buffer[1] == 0xFE) {
                result = Encoding.GetEncoding(1200);
            }

            return result;
        }
        #endregion

        /// <summary>
        /// Add a new field in the collection by its name and value
        /// </summary>
        /// <param name="name">The <see cref="String"/> name of field</param>
        /// <param name="value">The valut of the field</param>
        public virtual void Add(string name, short? value) {
            // A nullable without a value is defined as "(NULL)" with the numeric or boolean type
            // it would otherwise have.
            if (value.HasValue) {
                AddElement(name, value.Value.ToString(), LlFieldType.Numeric_Integer);
            }
            else {
                AddElement(name, "(NULL)", LlFieldType.Numeric_Integer);
            }
        }

        /// <summary>
        /// Add a new field in the collection by its name and value
        /// </summary>
        /// <param name="name">The <see cref="String"/> name of field</param>
        /// <param name="value">The valut of the field</param>
        public virtual void Add(string name, int? value) {
            if (value.HasValue) {
                AddElement(name, value.Value.ToString(), LlFieldType.Numeric_Integer);
            }
            else {
                AddElement(name, "(NULL)", LlFieldType.Numeric_Integer);
            }
        }

        /// <summary>
        /// Add a new field in the collection by its name and value
        /// </summary>
        /// <param name="name">The <see cref="String"/> name of field</param>
        /// <param name="value">The valut of the field</param>
        public virtual void Add(string name, long? value) {
            if (value.HasValue) {
                AddElement(name, value.Value.ToString(), LlFieldType.Numeric_Integer);
            }
            else {
                AddElement(name, "(NULL)", LlFieldType.Numeric_Integer);
            }
        }

        /// <summary>
        /// Add a new field in the collection by its name and value
        /// </summary>
        /// <param name="name">The <see cref="String"/> name of field</param>
        /// <param name="value">The valut of the field</param>
        public virtual void Add(string name, float? value) {
            if (value.HasValue) {
                AddElement(name, value.Value.ToString(), LlFieldType.Numeric);
            }
            else {
                AddElement(name, "(NULL)", LlFieldType.Numeric);
            }
        }

        /// <summary>
        /// Add a new field in the collection by its name and value
        /// </summary>
        /// <param name="name">The <see cref="String"/> name of field</param>
        /// <param name="value">The valut of the field</param>
        public virtual void Add(string name, double? value) {
            if (value.HasValue) {
                AddElement(name, value.Value.ToString(), LlFieldType.Numeric);
            }
            else {
                AddElement(name, "(NULL)", LlFieldType.Numeric);
            }
        }

        /// <summary>
        /// Add a new field in the collection by its name and value
        /// </summary>
        /// <param name="name">The <see cref="String"/> name of field</param>
        /// <param name="value">The valut of the field</param>
        public virtual void Add(string name, decimal? value) {
            if (value.HasValue) {
                AddElement(name, value.Value.ToString(), LlFieldType.Numeric);
            }
            else {
                AddElement(name, "(NULL)", LlFieldType.Numeric);
            }
        }

        /// <summary>
        /// Add a new field in the collection by its name and value
        /// </summary>
        /// <param name="name">The <see cref="String"/> name of field</param>
        /// <param name="value">The valut of the field</param>
        public virtual void Add(string name, byte? value) {
            if (value.HasValue) {
                AddElement(name, value.Value.ToString(), LlFieldType.Numeric_Integer);
            }
            else {
                AddElement(name, "(NULL)", LlFieldType.Numeric_Integer);
            }
        }

        /// <summary>
        /// Add a new field in the collection by its name and value
        /// </summary>
        /// <param name="name">The <see cref="String"/> name of field</param>
        /// <param name="value">The valut of the field</param>
        public virtual void Add(string name, bool? value) {
            if (value.HasValue) {
                AddElement(name, value.Value ? "1" : "0", LlFieldType.Boolean);
            }
            else {
                AddElement(name, "(NULL)", LlFieldType.Boolean);
            }
        }

        /// <summary>
        /// Add a new field in the collection by its name and value
        /// </summary>
        /// <param name="name">The <see cref="String"/> name of field</param>
        /// <param name="value">The valut of the field</param>
        public virtual void Add(string name, DateTime? value) {
            if (value.HasValue) {
                // A DateTime with a value takes the same Julian date path as a plain DateTime.
                Add(name, value.Value);
            }
            else {
                AddElement(name, "(NULL)", LlFieldType.Date_Delphi);
            }
        }

        /// <summary>
        /// Add a new field in the collection by its name and value
        /// </summary>
        /// <param name="name">The <see cref="String"/> name of field</param>
        /// <param name="value">A <see cref="String"/> representing the value of the field</param>
        /// <param name="fieldType">the <see cref="LlFieldType"/> of the field</param>
        public virtual void Add(string name, string value, LlFieldType fieldType) {
            AddElement(name, value, fieldType);
        }

        /// <summary>
        /// Add a new field in the collection by its name and value read from a <see cref="Stream"/>
        /// </summary>
        /// <param name="name">The <see cref="String"/> name of field</param>
        /// <param name="value">The <see cref="Stream"/>to use as data for this field</param>
        public virtual void AddFromStream(string name, Stream value) {
            // The reader picks its encoding from a byte order mark and reads from the stream's
            // current position to its end. The reader is not disposed, so the stream stays open.
            StreamReader reader = new StreamReader(value);
            Add(name, reader.ReadToEnd());
        }

        /// <summary>
        /// Add a new field in the collection by its name and value read from a <see cref="Stream"/>
        /// </summary>
        /// <param name="name">The <see cref="String"/> name of field</param>
        /// <param name="value">The <see cref="Stream"/> to use as data for this field</param>
        /// <param name="fieldType">the <see cref="LlFieldType"/> of the field</param>
        public virtual void AddFromStream(string name, Stream value, LlFieldType fieldType) {
            StreamReader reader = new StreamReader(value);
            AddElement(name, reader.ReadToEnd(), fieldType);
        }

        /// <summary>
        /// Add a new field in the collection by its name and value from a <see cref="TextReader"/>
        /// </summary>
        /// <param name="name">The <see cref="String"/> name of field</param>
        /// <param name="value">The <see cref="TextReader"/> to use as data for this field</param>
        public virtual void AddFromTextReader(string name, TextReader value) {
            // Reads all remaining text and bypasses the usage check in Add(string, object).
            AddElement(name, value.ReadToEnd());
        }

        /// <summary>
        /// Add a new field in the collection by its name and value read from a <see cref="TextReader"/>
        /// </summary>
        /// <param name="name">The <see cref="String"/> name of field</param>
        /// <param name="value">The <see cref="TextReader"/> to use as data for this field</param>
        /// <param name="fieldType">the <see cref="LlFieldType"/> of the field</param>
        public virtual void AddFromTextReader(string name, TextReader value, LlFieldType fieldType) {
            AddElement(name, value.ReadToEnd(), fieldType);
        }

        /// <summary>
        /// Add fields to the collection from one object (NameValueCollection only)
        /// </summary>
        /// <param name="value">A <see cref="NameValueCollection"/>A required value (the values in the
        /// dictionary)</param>
        public virtual void AddFromDictionary(NameObjectCollectionBase value) {
            AddFromDictionary(null, value, false);
        }

        /// <summary>
        /// Add fields to the collection from one object.
        /// </summary>
        /// <param name="namePrefix">Arbitrary name prefix</param>
        /// <param name="value">A <see cref="NameObjectCollectionBase"/>A required value (the values in the
        /// dictionary)</param>
        public virtual void AddFromDictionary(string namePrefix, NameObjectCollectionBase value) {
            AddFromDictionary(namePrefix, value, false);
        }

        /// <summary>
        /// Add fields to the collection from one object.
        /// </summary>
        /// <param name="namePrefix">Arbitrary name prefix</param>
        /// <param name="value">A <see cref="NameObjectCollectionBase"/>A required value (the values in the
        /// dictionary)</param>
        /// <param name="useReflection">Use reflection mechanism (null values are set to "(NULL)") else only
        /// strings are copied</param>
        public virtual void AddFromDictionary(string namePrefix, NameObjectCollectionBase value,
            bool useReflection) {

            // Prefix rule used by all the helpers: null or empty means no prefix, and a dot is
            // added unless one is already there. For example, "company" with key "street" gives
            // "company.street", and "company." is left as it is.
            if (namePrefix == null) {
                namePrefix = "";
            }

            // Support "company.street" vs "companystreet"
            if (namePrefix.Length > 0 && (!namePrefix.EndsWith("."))) {
                namePrefix += ".";
            }

            // NameObjectCollectionBase has no public accessor for its values, so they are read
            // through the derived type's public Item(string) indexer, found by reflection.
            PropertyInfo p = value.GetType().GetProperty("Item", new Type[] { typeof(string) });

            foreach (string key in value.Keys) {
                object result = p.GetValue(value, new object[] { key });
                // With reflection, each value is split one level into its members, named as
                // prefix.key.member. Without it, the value itself is added through Add(string,
                // object).
                if (useReflection) {
                    AddFromObject(namePrefix + key, result);
                } else {
                    Add(namePrefix + key, result);
                }
            }
        }

        /// <summary>
        /// Add fields to the collection from one object (Dictionary only)
        /// </summary>
        /// <param name="value">A <see cref="IDictionary"/>A required value (the values in the
        /// dictionary)</param>
        public virtual void AddFromDictionary(IDictionary value) {
            AddFromDictionary(null, value, false);
        }

        /// <summary>
        /// Add fields to the collection from one object.
        /// </summary>
        /// <param name="namePrefix">Arbitrary name prefix</param>
        /// <param name="value">A <see cref="IDictionary"/>A required value (the values in the
        /// dictionary)</param>
        public virtual void AddFromDictionary(string namePrefix, IDictionary value) {
            AddFromDictionary(namePrefix, value, false);
        }

        /// <summary>
        /// Add fields to the collection from one object.
        /// </summary>
        /// <param name="namePrefix">Arbitrary name prefix</param>
        /// <param name="value">A <see cref="IDictionary"/>A required value (the values in the
        /// dictionary)</param>
        /// <param name="useReflection">Use reflection mechanism (null values are set to "(NULL)") else only
        /// strings are copied</param>
        public virtual void AddFromDictionary(string namePrefix, IDictionary value, bool useReflection) {

            if (namePrefix == null) {
                namePrefix = "";
            }

            // Support "company.street" vs "companystreet"
            if (namePrefix.Length > 0 && (!namePrefix.EndsWith("."))) {
                namePrefix += ".";
            }

            foreach (object key in value.Keys) {
                object result = value[key];
                if (useReflection) {
                    AddFromObject(namePrefix + key.ToString(), result);
                } else {
                    Add(namePrefix + key.ToString(), result);
                }
            }
        }

        /// <summary>
        /// Add fields to the collection from one datarow (only strings will be handled, so no type check
        /// with IDataRecord)
        /// </summary>
        /// <param name="value">An <see cref="IDataRecord"/> - typically a <see cref="DataRow"/> from a
        /// <see cref="System.Data.DataTable"/>
        /// </param>
        public virtual void AddFromDataRecord(IDataRecord value) {
            AddFromDataRecord(null, value);
        }

        /// <summary>
        /// Add fields to the collection from one object.
        /// </summary>
        /// <param name="namePrefix">Arbitrary name prefix</param>
        /// <param name="value">An <see cref="IDataRecord"/> - typically a <see cref="DataRow"/> from a
        /// <see cref="System.Data.DataTable"/>
        /// </param>
        public virtual void AddFromDataRecord(string namePrefix, IDataRecord value) {
            if (namePrefix == null) {
                namePrefix = "";
            }

            // Support "company.street" vs "companystreet"
            if (namePrefix.Length > 0 && (!namePrefix.EndsWith("."))) {
                namePrefix += ".";
            }

            // Each column goes through Add(string, object), so unused names are skipped and the
            // type comes from the runtime value, not from the column's declared type.
            for (int i = 0; i < value.FieldCount; i++) {
                Add(namePrefix + value.GetName(i), value.GetValue(i));
            }
        }

        /// <summary>
        /// Add fields to the collection from one datarow (only strings will be handled, so no type check
        /// since data type is unknown)
        /// </summary>
        /// <param name="value">A <see cref="DataRow"/></param>
        public virtual void AddFromDataRecord(DataRow value) {
            AddFromDataRecord(null, value);
        }

        /// <summary>
        /// Add fields to the collection from one object.
        /// </summary>
        /// <param name="namePrefix">Arbitrary name prefix</param>
        /// <param name="value">A <see cref="DataRow"/> from a
        /// <see cref="System.Data.DataTable"/>
        /// </param>
        public virtual void AddFromDataRecord(string namePrefix, DataRow value) {
            if (namePrefix == null) {
                namePrefix = "";
            }

            // Support "company.street" vs "companystreet"
            if (namePrefix.Length > 0 && (!namePrefix.EndsWith("."))) {
                namePrefix += ".";
            }

            foreach (DataColumn col in value.Table.Columns) {
                Add(namePrefix + col.ColumnName, value[col]);
            }
        }

        /// <summary>
        /// Add fields to the collection from one arbitrary object. Fields will be defined for one level
        /// (object.field) only i.e. no deep split-up is done of each object
        /// </summary>
        /// <param name="value">Any object - e.g. a collection, a dictionary, the type of which is not known
        /// beforehand</param>
        public virtual void AddFromObject(object value) {
            AddFromObject(null, value);
        }

        /// <summary>
        /// Add fields to the collection from one arbitrary object. Fields will be defined for one level
        /// (object.field) only i.e. no deep split-up is done of each object
        /// </summary>
        /// <param name="namePrefix">Arbitrary name prefix</param>
        /// <param name="value">Any object - e.g. a collection, a dictionary, the type of which is not known
        /// beforehand</param>
        public virtual void AddFromObject(string namePrefix, object value) {
            AddFromObject(namePrefix, value, false);
        }

        /// <summary>
        /// Add fields to the collection from one arbitrary object. Fields will be defined for one level
        /// (object.field) only i.e. no deep split-up is done of each object
        /// </summary>
        /// <param name="namePrefix">Arbitrary name prefix</param>
        /// <param name="value">Any object - e.g. a collection, a dictionary, the type of which is not known
        /// beforehand</param>
        /// <param name="onlyBrowsableProperties">Only properties marked as Browsable should be defined</param>
        public virtual void AddFromObject(string namePrefix, object value, bool onlyBrowsableProperties) {
            if (namePrefix == null) {
                namePrefix = "";
            }

            // Support "company.street" vs "companystreet"
            if (namePrefix.Length > 0 && (!namePrefix.EndsWith("."))) {
                namePrefix += ".";
            }

            Type t1 = value.GetType();
            PropertyInfo[] pi;

            if (onlyBrowsableProperties) {
                // With only browsable properties, just public instance properties are read.
                // Otherwise GetProperties also returns public static ones.
                pi = t1.GetProperties(BindingFlags.Instance | BindingFlags.Public);
            } else {
                pi = t1.GetProperties();
            }

            // Handle properties
            foreach (PropertyInfo pi1 in pi) {
                bool bBad = false;
                if (onlyBrowsableProperties) {
                    // A property is left out only when it carries Browsable(false). A property
                    // without the attribute counts as browsable.
                    object[] attr = pi1.GetCustomAttributes(true);
                    foreach (object a in attr) {
                        BrowsableAttribute ba = a as BrowsableAttribute;
                        if (ba != null) {
                            if (!ba.Browsable) {
                                bBad = true;
                                break;
                            }
                        }
                    }
                }

                // Use only properties which in fact have values
                if (!bBad && pi1.CanRead &&  pi1.GetIndexParameters().Length == 0) {
                    object result = pi1.GetValue(value, null);
                    // Null results create a "(NULL)" field only for the listed nullable types and
                    // for string, so the field still gets a matching type. Other null references
                    // produce no field.
                    if (result == null) {
                        Type type = pi1.PropertyType;
                        if (type == typeof(short?)) {
                            Add(namePrefix + pi1.Name, (short?)result);
                        }
                        else if (type == typeof(int?)) {
                            Add(namePrefix + pi1.Name, (int?)result);
                        }
                        else if (type == typeof(long?)) {
                            Add(namePrefix + pi1.Name, (long?)result);
                        }
                        else if (type == typeof(float?)) {
                            Add(namePrefix + pi1.Name, (float?)result);
                        }
                        else if (type == typeof(double?)) {
                            Add(namePrefix + pi1.Name, (double?)result);
                        }
                        else if (type == typeof(decimal?)) {
                            Add(namePrefix + pi1.Name, (decimal?)result);
                        }
                        else if (type == typeof(bool?)) {
                            Add(namePrefix + pi1.Name, (bool?)result);
                        }
                        else if (type == typeof(DateTime?)) {
                            Add(namePrefix + pi1.Name, (DateTime?)result);
                        }
                        else if (type == typeof(string)) {
                            Add(namePrefix + pi1.Name, (string)result);
                        } else if (type == typeof(char?)) {
                            char? nullableChar = (char?)result;
                            // A null char? is defined as a "(NULL)" integer field. Non-null chars
                            // arrive boxed and become text through Add(string, object).
                            Add(namePrefix + pi1.Name, nullableChar == null ? (int?)null : new int?((int)nullableChar.GetValueOrDefault()));
                        }
                            
                    } else {
                        if (result != null) {
                            Add(namePrefix + pi1.Name, result);
                        }
                    }
                }
            }

            // Public fields are read only when all properties are requested. Browsable filtering
            // applies to properties alone.
            if (onlyBrowsableProperties) {
                // Only properties marked as Browsable
                return;
            }

            // Handle fields
            FieldInfo[] fiTable = t1.GetFields();
            foreach (FieldInfo fi in fiTable) {
                object result = fi.GetValue(value);
                if (result == null) {
                    Type type = fi.FieldType;
                    if (type == typeof(short?)) {
                        Add(namePrefix + fi.Name, (short?)result);
                    }
                    else if (type == typeof(int?)) {
                        Add(namePrefix + fi.Name, (int?)result);
                    }
                    else if (type == typeof(long?)) {
                        Add(namePrefix + fi.Name, (long?)result);
                    }
                    else if (type == typeof(float?)) {
                        Add(namePrefix + fi.Name, (float?)result);
                    }
                    else if (type == typeof(double?)) {
                        Add(namePrefix + fi.Name, (double?)result);
                    }
                    else if (type == typeof(decimal?)) {
                        Add(namePrefix + fi.Name, (decimal?)result);
                    }
                    else if (type == typeof(bool?)) {
                        Add(namePrefix + fi.Name, (bool?)result);
                    }
                    else if (type == typeof(DateTime?)) {
                        Add(namePrefix + fi.Name, (DateTime?)result);
                    }
                    else if (type == typeof(string)) {
                        Add(namePrefix + fi.Name, (string)result);
                    } else if (type == typeof(char?)) {
                        char? nullableChar = (char?)result;
                        Add(namePrefix + fi.Name, nullableChar == null ? (int?)null : new int?((int)nullableChar.GetValueOrDefault()));
                    }
                } else {
                    // Use only fields which in fact have values
                    if (result != null) {
                        Add(namePrefix + fi.Name, result);
                    }
                }
            }
        }

        /// <summary>
        /// Add a field from a handle i.e. wmf, meta, emfmeta, hbitmap, hpicture, hicon etc.
        /// </summary>
        /// <param name="name">Arbitrary name</param>
        /// <param name="value">The handle of the drawing</param>
        /// <param name="fieldType">The type of the field</param>
        public virtual void AddFromHandle(string name, IntPtr value, LlFieldType fieldType) {
            AddElement(name, value, fieldType);
        }
        #endregion

        #region Internal Methods
        internal void AddFromDataRow(DataRow value, string Prefix, AutoDefineElementHandler AutoDefineElements) {
            DataTable dt = value.Table;
            bool suppress = false;

            foreach (DataColumn dc in dt.Columns) {

                // Columns whose names start with "__LL__" are never defined as fields.
                if (!dc.ColumnName.StartsWith("__LL__")) {

                    string fieldname;
                    // A prefix ending in ":" is joined without a dot. For example, "Orders" gives
                    // "Orders.Customer", while "Orders:" gives "Orders:Customer".
                    if (!string.IsNullOrEmpty(Prefix)) {
                        if (!Prefix.EndsWith(":")) {
                            fieldname = Prefix + "." + dc.ColumnName;
                        }
                        else {
                            fieldname = Prefix + dc.ColumnName;
                        }
                    }
                    else {
                        fieldname = dc.ColumnName;
                    }

                    object tempvalue = value[dc];
                    LlFieldType fieldType = GetFieldTypeFromDataColumn(dc);
                    LlFieldType originalFieldType = fieldType;
                    // Invoke AutoDefineElement event
                    if (AutoDefineElements != null) {
                        // The handler may rename the field, replace its value, change its type or
                        // suppress it. Everything below uses the values the handler leaves in the
                        // event args.
                        AutoDefineElementEventArgs e = new AutoDefineElementEventArgs(
                            string.IsNullOrEmpty(this.m_LL.Core.FileNamePendingPrint),
                            fieldname, tempvalue, 0, fieldType
                           );
                        AutoDefineElements(this.m_LL, e);
                        fieldname = e.Name;
                        tempvalue = e.Value;
                        suppress = e.Suppress;
                        fieldType = e.FieldType;
                    }

                    if (!suppress) {
                        if (tempvalue != DBNull.Value) {
                            // If the type is unchanged, Add(string, object) infers it again from
                            // the runtime value.
                            if (originalFieldType == fieldType) {
                                Add(fieldname, tempvalue);
                            }
                            else if ((uint)(fieldType - LlFieldType.Drawing) <= 6u) {
                                Add(fieldname, tempvalue);
                            }
                            else {
                                Add(fieldname, tempvalue.ToString(), fieldType);
                            }
                        }
                        else {
                            // DBNull is sent as "(NULL)" with the column's type through
                            // AddElement, so the usage check does not apply to it.
                            Add(fieldname, "(NULL)", fieldType);
                        }
                    }
                }
            }
        }
        #endregion

        #region Internal Members
        static internal LlFieldType GetFieldTypeFromDataColumn(DataColumn dc) {
            return GetFieldTypeFromDataType(dc.DataType);
        }

        static Dictionary<Type, LlFieldType> _fieldTypeCache = new Dictionary<Type, LlFieldType>();
        static object _lockObject = new object();
        /// <summary>
        /// Maps a CLR type to a field type. A null type returns Unknown and is not cached. A
        /// Nullable&lt;T&gt; is mapped through T, so int? gives Numeric_Integer. Types not listed
        /// map to Text.
        /// </summary>
        static internal LlFieldType GetFieldTypeFromDataType(Type dataType) {
            if (dataType == null) {
                return LlFieldType.Unknown;
            }

            LlFieldType result = LlFieldType.Unknown;
            Type origType = dataType;
            // The cache is static and shared by all collections, so reading and filling it is done
            // under one lock.
            lock (_lockObject) {
                if (!_fieldTypeCache.TryGetValue(dataType, out result)) {
                    if (dataType.IsGenericType && dataType.GetGenericTypeDefinition().Equals(typeof(Nullable<>))) {
                        NullableConverter nullableConverter = new NullableConverter(dataType);
                        dataType = nullableConverter.UnderlyingType;
                    }

                    if ((dataType == StringType) || (dataType == CharType)) {
                        result = LlFieldType.Text;
                    } else if ((dataType == DateTimeType) || (dataType == TimeSpanType) || (dataType == DateTimeOffsetType)) {
                        result = LlFieldType.Date;
                    } else if (dataType == BooleanType) {
                        result = LlFieldType.Boolean;
                    } else if ((dataType == ByteType) || (dataType == Int16Type) ||
                               (dataType == Int32Type) || (dataType == Int64Type) || (dataType == SByteType) ||
                               (dataType == UInt16Type) || (dataType == UInt32Type) || (dataType == UInt64Type)) {
                        result = LlFieldType.Numeric_Integer;
                    } else if (dataType == DecimalType || dataType == SingleType || dataType == DoubleType) {
                        result = LlFieldType.Numeric;
                    } else if (dataType.IsSubclassOf(typeof(Image)) || dataType == typeof(Image) || dataType == typeof(byte[])) {
                        result = LlFieldType.Drawing;
                    } else if (dataType == typeof(byte[])) {
                        result = LlFieldType.Drawing_hBitmap;
                    } else {
                        result = LlFieldType.Text;
                    }

                    // The cache key is the type as passed in, so int and int? each get their own
                    // entry with the same result.
                    _fieldTypeCache.Add(origType, result);
                }
            }

            return result;
        }

        protected static readonly Type ByteType = Type.GetType("System.Byte");
        protected static readonly Type DecimalType = Type.GetType("System.Decimal");
        protected static readonly Type DoubleType = Type.GetType("System.Double");
        protected static readonly Type Int16Type = Type.GetType("System.Int16");
        protected static readonly Type Int32Type = Type.GetType("System.Int32");
        protected static readonly Type Int64Type = Type.GetType("System.Int64");
        protected static readonly Type SByteType = Type.GetType("System.SByte");
        protected static readonly Type SingleType = Type.GetType("System.Single");
        protected static readonly Type UInt16Type = Type.GetType("System.UInt16");
        protected static readonly Type UInt32Type = Type.GetType("System.UInt32");
        protected static readonly Type UInt64Type = Type.GetType("System.UInt64");
        protected static readonly Type StringType = Type.GetType("System.String");
        protected static readonly Type CharType = Type.GetType("System.Char");
        protected static readonly Type DateTimeType = Type.GetType("System.DateTime");
        protected static readonly Type DateTimeOffsetType = Type.GetType("System.DateTimeOffset");
        protected static readonly Type TimeSpanType = Type.GetType("System.TimeSpan");
        protected static readonly Type BooleanType = Type.GetType("System.Boolean");
        #endregion

        #region Added for LL19 (New DataProviders)
        /// <summary>
        /// Add fields to the collection from a DataRow of a DataTable
        /// </summary>
        /// <param name="value">A <see cref="DataRow"/> A required value (the data)</param>
        public virtual void AddFromDataRow(DataRow value) {
            AddFromDataRow(value, value.Table.TableName, null);
        }

        /// <summary>
        /// Add fields to the collection from a DataRow of a DataTable
        /// </summary>
        /// <param name="value">A <see cref="DataRow"/> A required value (the data)</param>
        /// <param name="Prefix">Prefix for all field names like <i>Orders.Customer</i> (If an empty string is
        /// passed the DataRow's table name will be used</param>
        public virtual void AddFromDataRow(DataRow value, string Prefix) {
            AddFromDataRow(value, Prefix, null);
        }

        /// <summary>
        /// Add fields to the collection from one object (ITableRow only)
        /// </summary>
        /// <param name="value">A <see cref="evrilix.ListLabel23.DataProviders.ITableRow"/> A required value (the data)</param>
        public virtual void AddFromInterface(evrilix.ListLabel23.DataProviders.ITableRow value) {
            AddFromInterface(value, value.TableName, null);
        }

        /// <summary>
        /// Add fields to the collection from one object (ITableRow only)
        /// </summary>
        /// <param name="value">A <see cref="evrilix.ListLabel23.DataProviders.ITableRow"/>A required value (the
        /// data)</param>
        /// <param name="Prefix">Prefix for all field names (e.g. 'Orders.Customer') (If an empty string is
        /// passed the value's table name will be used as prefix</param>
        public virtual void AddFromInterface(evrilix.ListLabel23.DataProviders.ITableRow value, string Prefix) {
            AddFromInterface(value, Prefix, null);
        }

        internal void AddFromInterface(evrilix.ListLabel23.DataProviders.ITableRow value, string Prefix,
            AutoDefineElementHandler AutoDefineElements) {
            bool suppress = false;
            foreach (evrilix.ListLabel23.DataProviders.ITableColumn dc in value.Columns) {
                string fieldname;
                if (!string.IsNullOrEmpty(Prefix)) {
                    if (!Prefix.EndsWith(":")) {
                        fieldname = Prefix + "." + dc.ColumnName;
                    } else {
                        fieldname = Prefix + dc.ColumnName;
                    }
                } else {
                    fieldname = dc.ColumnName;
                }

                object tempvalue = dc.Content;

                // If the user has a specific content and a specific field type we'll proceed without mapping
                bool usesSpecificFieldType = false;
                LlFieldType fieldType = dc.FieldType;
                // A declared column type is trusted only when the column also has real content.
                // With null or DBNull content, or with an Unknown type, the type is inferred from
                // DataType instead, so an empty cell still gets a usable type.
                if (fieldType != LlFieldType.Unknown && dc.Content != null && dc.Content != DBNull.Value) {
                    usesSpecificFieldType = true;
                } else {
                    fieldType = GetFieldTypeFromDataType(dc.DataType);
                }

                LlFieldType originalFieldType = fieldType;

                // Invoke event AutoDefineElement
                if (AutoDefineElements != null) {
                    // The first argument is true while the core is not printing. The row is
                    // attached so the handler can read the other columns.
                    AutoDefineElementEventArgs e = new AutoDefineElementEventArgs(!this.m_LL.Core.IsPrinting,
                        fieldname, tempvalue, 0, fieldType);
                    e.AssociatedTableRow = value;
                    AutoDefineElements(this.m_LL, e);
                    fieldname = e.Name;
                    tempvalue = e.Value;
                    suppress = e.Suppress;
                    fieldType = e.FieldType;
                }

                if (!suppress) {
                    if ((tempvalue != DBNull.Value) && (tempvalue != null)) {
                        // A column typed as object that maps to Text is always sent as its
                        // ToString text. This happens before the type comparison, so it applies
                        // even when the event left the type unchanged.
                        if (fieldType == LlFieldType.Text && dc.DataType == typeof(object)) {
                            // workaround for untyped .NET null values
                            Add(fieldname, tempvalue.ToString(), LlFieldType.Text);
                        }
                        else if ((originalFieldType == fieldType) && !usesSpecificFieldType) {
                            Add(fieldname, tempvalue);
                        } else {
                            switch (fieldType) {
                                case LlFieldType.Date:
                                    // A real DateTime still goes through Add(string, object) so it
                                    // reaches the Julian date conversion. Any other value under a
                                    // Date type is passed as its text.
                                    if (tempvalue is DateTime) {
                                        Add(fieldname, tempvalue);
                                    } else {
                                        Add(fieldname, tempvalue.ToString(), fieldType);
                                    }
                                    break;
                                default:
                                    // Drawing types are passed on as objects
                                    if ((uint)(fieldType - LlFieldType.Drawing - 1) <= 5u) {
                                        Add(fieldname, tempvalue);
                                    } else {
                                        Add(fieldname, tempvalue.ToString(), fieldType);
                                    }
                                    break;
                            }
                        }
                    } else {
                        // Matches Drawing_hMeta and Drawing + 4 through Drawing + 6. For these, a
                        // null value is defined as a zero handle with the declared type rather
                        // than as the "(NULL)" text.
                        if (fieldType == LlFieldType.Drawing_hMeta || (uint)(fieldType - LlFieldType.Drawing - 4) <= 2u) {
                            // Dummy value needed since no drawing type will be recognized from a NULL
                            this.AddElement(fieldname, IntPtr.Zero, fieldType);
                        } else {
                            Add(fieldname, "(NULL)", fieldType);
                        }
                    }
                }
            }
        }
        #endregion

        #region User defined drawings on preview

        /// <summary>
        /// Defines global user object for preview
        /// </summary>
        /// <param name="name">Any field name. Value will be ignored, but it must not be null.</param>
        /// <param name="value">The name of individual object, a matching user draw would be fired on preview</param>
        public virtual void AddUserObject(string name, string value) {
            AddElement(name, value, LlFieldType.Drawing_UserObject);
        }

        /// <summary>
        /// Defines global user object for preview with its own draw handler
        /// </summary>
        /// <param name="name">Any field name. Value will be ignored, but it must not be null.</param>
        /// <param name="value">The name of individual object, a matching user draw would be fired on preview</param>
        /// <param name="drawHandler">The handler to react on the user draw object on preview</param>
        public virtual void AddUserObject(string name, string value, DrawUserObjectHandler drawHandler) {
            // A null value is defined as "(NULL)", as AddElement does for all text.
            AddElement(name, value, LlFieldType.Drawing_UserObject);
            if (drawHandler != null) {
                // The handler is stored under the invariant lower-case name, so a lookup has to
                // lower-case the name the same way. A later handler for the same name replaces the
                // earlier one.
                m_LL._userObjects[name.ToLower(CultureInfo.InvariantCulture)] = drawHandler;
            }
        }
        #endregion

        #region Private/Protected Members
        /// <summary>
        /// Deletes a GDI object from a collection
        /// </summary>
        /// <param name="hObject">Handle to the GDI object to be deleted</param>
        protected virtual void DeleteGDIObject(IntPtr hObject) {
            // The delete call is chosen from the handle's GDI object type. Types other than bitmap
            // and enhanced metafile, including a zero handle, are left alone.
            int objectType = NativeMethods.GetObjectType(hObject);

            if (objectType == OBJ_BITMAP) {
                // A failed delete is only logged. It never throws into the caller.
                if (!NativeMethods.DeleteObject(hObject)) {
                    this.m_LL.Logger.Error(LogCategory.Net, "ElementBaseCollection.DeleteGDIObject: DeleteObject failed");
                }
            } else if (objectType == OBJ_ENHMETAFILE) {
                if (!NativeMethods.DeleteEnhMetaFile(hObject)) {
                    this.m_LL.Logger.Error(LogCategory.Net, "ElementBaseCollection.DeleteGDIObject: DeleteEnhMetaFile failed");
                }
            }
        }

        /// <summary>
        /// Adds a GDI object to a collection
        /// </summary>
        /// <param name="name">Name of the GDI object to be added</param>
        /// <param name="hObject">Handle to the GDI object to be added</param>
        protected virtual void AddGDIObject(string name, IntPtr hObject) {
            // Registers the handle under the field name so the store can release it later.
            _gdiObjects.Add(name, hObject);
        }
        #endregion
    }
}
