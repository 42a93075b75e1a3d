/*
 * Holds one database row as a list of boxed cells and turns those cells into typed values for
 * subclasses that expose each column as a property. The reader constructor copies the current row
 * in select order, so subclasses read Values by column ordinal. Each typed getter first checks for
 * DBNull or null, then passes the cell to GetValue for conversion. GetAllErrors and
 * ToObjectArrayInternal walk the concrete type's properties by reflection, to collect validation
 * messages or to flatten the row back into an array.
 */
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Linq;
using System.Xml.Serialization;

namespace CYSADEX.Data.DataCollections
{
    public abstract class DataCollectionItem
    {
        /// <summary>
        /// Set only by the constructors: the reader constructor uses the reader's field count, and
        /// the parameterless one uses the number of declared properties.
        /// </summary>
        private int _ValuesCount;
        private List<object> _CurrentValues;

        #region Constructors

        protected DataCollectionItem()
        {
            // Counts only the public properties declared on the concrete type, not inherited ones,
            // so AccessoryLegacy gives 7; the list gets that capacity but no elements.
            _ValuesCount = GetType().GetProperties().Where(i => i.DeclaringType.FullName == GetType().FullName).Count();
            _CurrentValues = new List<object>(_ValuesCount);
        }

        protected DataCollectionItem(IDataReader reader)
        {
           // Copies the current row once. GetValues fills the array in select order, so cell i is
           // column i, and advancing the reader later leaves this object unchanged.
           _ValuesCount = reader.FieldCount;
            object[] values = new object[_ValuesCount];
            reader.GetValues(values);
            _CurrentValues = new List<object>(values);
        }

        #endregion Constructors


        #region Properties

        [XmlIgnore]
        internal List<object> Values => _CurrentValues;

        #endregion Properties

        #region Methods

        /// <summary>
        /// Converts the boxed cell to T through a fixed order of checks. An Int64 cell holding 7
        /// read as int takes the first branch and returns 7, and Convert.ToInt32 throws
        /// OverflowException above Int32.MaxValue. An Int64 1 read as bool matches neither special
        /// case, reaches ChangeType and gives true.
        /// </summary>
        private T GetValue<T>(int columnIndex) where T : struct
        {
            if (Values[columnIndex] is Int64 && typeof(T).FullName == typeof(Int32).FullName)
            {              
                return (T)Convert.ChangeType(Convert.ToInt32(Values[columnIndex]), typeof(T));
            }
            else if (Values[columnIndex] is float && typeof(T).FullName == typeof(Double).FullName)
            {
                // Widens a float cell to double, so 1.5f becomes 1.5.
                return (T)Convert.ChangeType(Convert.ToDouble(Values[columnIndex]), typeof(T));
            }
            else if (!(Values[columnIndex] is T))
            {
                // SQLite returns only its storage types (Int64, Double, String), e.g. a bit
                // column as Int64 and a decimal or Guid column as Double or String.
                return typeof(T) == typeof(Guid)
                    ? (T)(object)Guid.Parse(Convert.ToString(Values[columnIndex]))
                    : (T)Convert.ChangeType(Values[columnIndex], typeof(T), System.Globalization.CultureInfo.InvariantCulture);
            }

            // Here the boxed type is exactly T.
            return (T)Values[columnIndex];
        }
        /// <summary>
        /// Maps both DBNull and a null reference to null. Every other cell goes to GetValue, whose
        /// conversion exceptions reach the caller.
        /// </summary>
        protected T? GetNullableValue<T>(int columnIndex) where T : struct
        {
            try
            {
                if (Values[columnIndex] != DBNull.Value && Values[columnIndex] != null)
                    return GetValue<T>(columnIndex);
                else
                    return null;
            }
            catch (Exception ex)
            {
               throw ex;
            }
        }

        /// <summary>
        /// Returns non nullable value according to column index of row that is being read
        /// </summary>
        protected T GetNonNullableValue<T>(int columnIndex) where T : struct
        {
            try
            {
                // Rejects NULL before any conversion, so columns that may hold NULL have to be
                // read with GetNullableValue.
                if (Values[columnIndex] != DBNull.Value && Values[columnIndex] != null)
                    return GetValue<T>(columnIndex);
                else
                    throw new NoNullAllowedException("A database column containing NULL values needs to be retrieved using GetNullableValue function instead of GetNonNullableValue.");
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// Converts any non-NULL cell with Convert.ToString, so an Int64 5 becomes "5"; a NULL cell
        /// throws NoNullAllowedException.
        /// </summary>
        protected string GetStringValue(int columnIndex)
        {
            
            if (Values[columnIndex] != DBNull.Value && Values[columnIndex] != null)
                return Convert.ToString(Values[columnIndex]);
            else
                throw new NoNullAllowedException();
        }

        /// <summary>
        /// Uses the same conversion as GetStringValue, but DBNull or null returns null instead of
        /// throwing.
        /// </summary>
        protected string GetNullOrStringValue(int columnIndex)
        {
            if (Values[columnIndex] != DBNull.Value && Values[columnIndex] != null)
                return Convert.ToString(Values[columnIndex]);
            else
                return null;
        }

        /// <summary>
        /// Collects IDataErrorInfo messages keyed by property name; if the instance does not
        /// implement that interface, the dictionary stays empty.
        /// </summary>
        protected Dictionary<string, string> GetAllErrors()
        {
            Dictionary<string, string> list = new Dictionary<string, string>();

            System.ComponentModel.IDataErrorInfo error = this as System.ComponentModel.IDataErrorInfo;
            if (error != null)
            {
                // The interface map lists the methods that implement IDataErrorInfo, so the Error
                // and indexer getters are filtered out and only data properties declared on the
                // concrete type are checked.
                var tmpMap = GetType().GetInterfaceMap(typeof(IDataErrorInfo));
                foreach (var propInfo in GetType().GetProperties(System.Reflection.BindingFlags.DeclaredOnly
                                                               | System.Reflection.BindingFlags.Public
                                                               | System.Reflection.BindingFlags.Instance)
                                .Where(i => !tmpMap.TargetMethods.Contains(i.GetGetMethod())))
                {
                    // An empty or null message counts as valid and is skipped; each name occurs
                    // once because all properties come from one type.
                    if (!string.IsNullOrEmpty(error[propInfo.Name]))
                        list.Add(propInfo.Name, error[propInfo.Name]);
                }
            }

            return list;
        }

        /// <summary>
        /// Reads the properties in the given order and returns one element per property, so the
        /// array lines up with propList.
        /// </summary>
        internal object[] ToObjectArrayInternal(IEnumerable<System.Reflection.PropertyInfo> propList)
        {

            ArrayList objectArray = new ArrayList();
            foreach (System.Reflection.PropertyInfo prop in propList)
            {

                try
                {
                    objectArray.Add(prop.GetValue(this, null));
                }
                catch
                {
                    // A getter that throws, such as GroupName on a NULL cell through
                    // GetStringValue, is stored as DBNull.Value, so the remaining properties are
                    // still read.
                    objectArray.Add(DBNull.Value);
                }
            }

            return objectArray.ToArray();
        }

        #endregion Methods
    }
}
