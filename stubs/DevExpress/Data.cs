// Stand-in for DevExpress WinForms 22.2: DevExpress.Data (sort orders, unbound column types,
// summaries, and UnboundSource, a list whose cell values come from its ValueNeeded/ValuePushed events).
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Linq;

namespace DevExpress.Data
{
    /// <summary>
    /// UnboundSource gives data binding a list of Row objects that hold only their owner and index.
    /// A type description provider gives each row one property descriptor per entry of Properties,
    /// so reading a cell raises ValueNeeded and writing one raises ValuePushed with that row's
    /// index. SetRowCount rebuilds the rows and signals a Reset, and ListHelper reads the item
    /// properties of any bound source.
    /// </summary>
    public enum ColumnSortOrder { None, Ascending, Descending }
    public enum UnboundColumnType { Bound, Integer, Decimal, DateTime, String, Boolean, Object }
    public enum SummaryItemType { Sum, Min, Max, Count, Average, Custom, None }
    public enum CacheRowValuesMode { CacheAll, Disabled }
    public enum SummaryMode { AllRows, Selection, Mixed }

    public class UnboundSourceProperty
    {
        public UnboundSourceProperty() { }
        public UnboundSourceProperty(string name) { Name = name; }
        public UnboundSourceProperty(string name, Type propertyType) { Name = name; PropertyType = propertyType; }
        public string Name { get; set; }
        public string DisplayName { get; set; }
        public Type PropertyType { get; set; } = typeof(object);
        public object UserTag { get; set; }
    }
    public class UnboundSourcePropertyCollection : Collection<UnboundSourceProperty>
    {
        public void AddRange(UnboundSourceProperty[] items) { foreach (var i in items) Add(i); }
    }
    public class UnboundSourceValueNeededEventArgs : EventArgs
    {
        public UnboundSourceValueNeededEventArgs(int rowIndex, UnboundSourceProperty property) { RowIndex = rowIndex; Property = property; }
        public int RowIndex { get; }
        public UnboundSourceProperty Property { get; }
        public string PropertyName => Property.Name;
        public object Value { get; set; }
    }
    public class UnboundSourceValuePushedEventArgs : EventArgs
    {
        public UnboundSourceValuePushedEventArgs(int rowIndex, UnboundSourceProperty property, object value) { RowIndex = rowIndex; Property = property; Value = value; }
        public int RowIndex { get; }
        public UnboundSourceProperty Property { get; }
        public string PropertyName => Property.Name;
        public object Value { get; }
    }
    public delegate void UnboundSourceValueNeededEventHandler(object sender, UnboundSourceValueNeededEventArgs e);
    public delegate void UnboundSourceValuePushedEventHandler(object sender, UnboundSourceValuePushedEventArgs e);

    public class UnboundSource : Component, IListSource, ITypedList, ISupportInitialize
    {
        public void BeginInit() { }
        public void EndInit() { }
        readonly ArrayList rows = new ArrayList();
        public UnboundSource() { }
        public UnboundSource(IContainer container) { container?.Add(this); }
        public UnboundSourcePropertyCollection Properties { get; } = new UnboundSourcePropertyCollection();
        public event UnboundSourceValueNeededEventHandler ValueNeeded;
        public event UnboundSourceValuePushedEventHandler ValuePushed;
        public event ListChangedEventHandler ListChanged;
        public int Count => rows.Count;
        public void SetRowCount(int count)
        {
            rows.Clear();
            for (int i = 0; i < count; i++) rows.Add(new Row(this, i));
            ListChanged?.Invoke(this, new ListChangedEventArgs(ListChangedType.Reset, -1));
        }
        public void Add() => SetRowCount(rows.Count + 1);
        public void Clear() => SetRowCount(0);
        public void Change(int index) => ListChanged?.Invoke(this, new ListChangedEventArgs(ListChangedType.ItemChanged, index));
        public void Reset() => ListChanged?.Invoke(this, new ListChangedEventArgs(ListChangedType.Reset, -1));
        internal object GetValue(int row, UnboundSourceProperty p) { var e = new UnboundSourceValueNeededEventArgs(row, p); ValueNeeded?.Invoke(this, e); return e.Value; }
        internal void SetValue(int row, UnboundSourceProperty p, object value) => ValuePushed?.Invoke(this, new UnboundSourceValuePushedEventArgs(row, p, value));
        public bool ContainsListCollection => false;
        public IList GetList() => rows;
        public PropertyDescriptorCollection GetItemProperties(PropertyDescriptor[] listAccessors)
        {
            var list = new List<PropertyDescriptor>();
            foreach (var p in Properties) list.Add(new RowProperty(p));
            return new PropertyDescriptorCollection(list.ToArray());
        }
        public string GetListName(PropertyDescriptor[] listAccessors) => Site?.Name ?? "UnboundSource";

        [TypeDescriptionProvider(typeof(RowTypeProvider))]
        internal class Row
        {
            public Row(UnboundSource owner, int index) { Owner = owner; Index = index; }
            public UnboundSource Owner { get; }
            public int Index { get; }
        }
        sealed class RowTypeProvider : TypeDescriptionProvider
        {
            public RowTypeProvider() : base(TypeDescriptor.GetProvider(typeof(object))) { }
            public override ICustomTypeDescriptor GetTypeDescriptor(Type objectType, object instance) => new RowDescriptor(instance as Row);
        }
        sealed class RowDescriptor : CustomTypeDescriptor
        {
            readonly Row row;
            public RowDescriptor(Row row) { this.row = row; }
            public override PropertyDescriptorCollection GetProperties() => row == null ? PropertyDescriptorCollection.Empty : row.Owner.GetItemProperties(null);
            public override PropertyDescriptorCollection GetProperties(Attribute[] attributes) => GetProperties();
        }
        sealed class RowProperty : PropertyDescriptor
        {
            readonly UnboundSourceProperty p;
            public RowProperty(UnboundSourceProperty p) : base(p.Name, null) { this.p = p; }
            public override string DisplayName => p.DisplayName ?? p.Name;
            public override Type ComponentType => typeof(Row);
            public override bool IsReadOnly => false;
            public override Type PropertyType => p.PropertyType ?? typeof(object);
            public override bool CanResetValue(object component) => false;
            public override object GetValue(object component) => component is Row r ? r.Owner.GetValue(r.Index, p) : null;
            public override void ResetValue(object component) { }
            public override void SetValue(object component, object value) { if (component is Row r) r.Owner.SetValue(r.Index, p, value); }
            public override bool ShouldSerializeValue(object component) => false;
        }
    }
}

namespace DevExpress.Data
{
    static class ListHelper
    {
        public static PropertyDescriptorCollection ItemProperties(object dataSource, string dataMember)
        {
            if (dataSource == null) return PropertyDescriptorCollection.Empty;
            object list;
            try { list = System.Windows.Forms.ListBindingHelper.GetList(dataSource, dataMember ?? ""); }
            catch (ArgumentException) { return PropertyDescriptorCollection.Empty; }
            if (list is ITypedList typed) return typed.GetItemProperties(null);
            var t = list?.GetType();
            var item = t == null ? null : t.IsArray ? t.GetElementType() : t.GetInterfaces().Concat(new[] { t }).Where(i => i.IsGenericType && i.GetGenericTypeDefinition() == typeof(IEnumerable<>)).Select(i => i.GetGenericArguments()[0]).FirstOrDefault();
            if (dataSource is Type type) item = type;
            // A typed list gives its item type's properties, an untyped one its first item's, as .NET's list binding does.
            if ((item == null || item == typeof(object)) && list is IList l && l.Count > 0 && l[0] != null) return TypeDescriptor.GetProperties(l[0]);
            return item == null ? PropertyDescriptorCollection.Empty : TypeDescriptor.GetProperties(item);
        }
    }
}

namespace DevExpress.Data.Filtering
{
    public abstract class CriteriaOperator
    {
        /// <summary>
        /// Parse here only keeps the text: parameters are ignored, nothing is checked, and ToString
        /// gives the string back as passed. DevExpress builds an operator tree, fills ?
        /// placeholders from the parameters and throws on malformed criteria.
        /// </summary>
        public static CriteriaOperator Parse(string criteria, params object[] parameters) => new Text(criteria);
        public static string ToString(CriteriaOperator op) => op?.ToString();
        sealed class Text : CriteriaOperator { readonly string s; public Text(string s) { this.s = s; } public override string ToString() => s; }
    }
}
