/*
 * Deep-copies object graphs through extension methods. Clone on a reference goes to Copy, which
 * makes a shallow copy with MemberwiseClone. Copy then runs a cached per-type list of compiled
 * actions, and each action overwrites one public read-write property with a cloned value, or one
 * instance field when CloneProperties is off. The actions are built from expression trees chosen
 * by member type: value types and strings pass through, arrays, lists and dictionaries are rebuilt
 * element by element, and other references recurse into Clone. One source-to-clone map is passed
 * through every call of a single top-level clone, so shared and cyclic references resolve to one
 * copy.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Linq.Expressions;
using System.Reflection;
using System.Collections.Specialized;

namespace CYSADEX.Core.CrossPlatform.Extensions
{
    /// <summary>
    ///     Allows object to be deep cloned
    /// </summary>
    public static class CloneableExtension
    {
        /// <summary>
        /// Declared ahead of the method lookups at the end of the class, because static field
        /// initializers run in text order and those lookups read this field.
        /// </summary>
        private static readonly Type _type = typeof(CloneableExtension);

        /// <summary>
        ///     Generic method to remove reference
        /// </summary>
        public static T Clone<T>(this T self)
            where T : struct
        {
            // The argument arrives as a copy, so returning it gives a separate value; members of
            // reference type inside it still point to the same objects.
            return self;
        }

        /// <summary>
        ///     Generic method to remove reference
        /// </summary>
        public static T Clone<T>(this T self, IDictionary<object, object> internedObjects = null)
            where T : class
        {
            // Starts a fresh source-to-clone map when none is passed, so an object met twice in
            // this graph is copied once; the object overload does the work and the result is cast
            // back to T.
            return (T)(self as object).Clone(internedObjects ?? new Dictionary<object, object>());
        }

        /// <summary>
        ///     Creates a clone of self - i.e. another separate instance but with the same values but no reference
        /// </summary>
        public static object Clone(this object self, IDictionary<object, object> internedObjects = null)
        {
            if (self == null)
            {
                return null;
            }

            Type sourceType = self.GetType();
            // Boxed value types and strings come back as the same instance; a boxed 5 is returned
            // as that box.
            if (sourceType.IsPrimitive || sourceType.IsValueType || (sourceType == typeof(string)))
            {
                return self;
            }

            // An instance of exactly System.Object has no state, so a new one is enough.
            if (sourceType == typeof(object))
            {
                return new object();
            }

            if (internedObjects == null)
            {
                internedObjects = new Dictionary<object, object>();
            }

            object existingClone;
            // Lookup goes through the dictionary's key comparison; with a default Dictionary,
            // objects that override Equals and compare equal resolve to the same clone.
            if (internedObjects.TryGetValue(self, out existingClone))
            {
                // Stops extra copies of potentially large objects, and also covers loop-backs.
                return existingClone;
            }
            
            return @Copy(self, sourceType, internedObjects);
        }

        /// <summary>
        /// Fetches or builds the actions for the runtime type, makes a shallow copy, registers it
        /// and lets each action replace one member. For a cycle where A.Next is B and B.Next is A:
        /// cloning A registers A', cloning B registers B', and B's action finds A in the map, so
        /// B'.Next is A' and A'.Next is B'.
        /// </summary>
        private static object @Copy(object self, Type sourceType, IDictionary<object, object> internedObjects)
        {
            List<Action<object, object, IDictionary<object, object>>> setters;
            // The lock covers only the cache, and the actions run outside it. Property or field
            // mode is fixed per type when its list is first built, so changing CloneProperties
            // later does not affect types already cached.
            lock(_setters)
            {
                if (!_setters.TryGetValue(sourceType, out setters))
                {
                    // Null entries come from properties whose getter or setter is not public, and
                    // the Where step drops them.
                    setters = (
                        CloneProperties
                            ? GetRelevantProperties(sourceType)
                                .Select(p => GetSetterAction(sourceType, p))
                            : GetRelevantFields(sourceType)
                                .Select(p => GetAssignmentAction(sourceType, p))
                        ).Where(p => p != null).ToList();

                    _setters[sourceType] = setters;
                }
            }

            // MemberwiseClone is protected on System.Object, so it is reached by reflection. It
            // copies every field as it is, so members that no action touches, such as private
            // fields in property mode, keep the source's references.
            object clone = self.GetType()
                .GetMethod("MemberwiseClone", BindingFlags.NonPublic | BindingFlags.Instance)
                .Invoke(self, null);

            // Registered before any action runs, so a member that points back to self, directly or
            // through other objects, resolves to this clone instead of recursing.
            internedObjects[self] = clone;

            // Only invoke the clone logic after everything is assigned.
            setters.ForEach(setterAction => setterAction(clone, self, internedObjects));

            return clone;
        }

        /// <summary>
        /// Public instance properties that can be read and written and take no index arguments; an
        /// indexer such as this[int] is left out.
        /// </summary>
        private static IEnumerable<PropertyInfo> GetRelevantProperties(IReflect sourceType)
        {
            return sourceType
                .GetProperties(
                    BindingFlags.FlattenHierarchy |
                    BindingFlags.Instance |
                    BindingFlags.Public
                )
                .Where(p => p.CanRead && p.CanWrite && p.GetIndexParameters().Length == 0);
        }

        /// <summary>
        /// Public and non-public instance fields, including compiler-generated backing fields of
        /// auto-properties.
        /// </summary>
        private static IEnumerable<FieldInfo> GetRelevantFields(IReflect sourceType)
        {
            return sourceType
                .GetFields(
                    BindingFlags.FlattenHierarchy |
                    BindingFlags.Instance |
                    BindingFlags.Public | BindingFlags.NonPublic
                );
        }

        /// <summary>
        /// Returns a lazy sequence whose elements are cloned with the shared map only when it is
        /// enumerated. A null source gives an empty sequence, so a null array or list member
        /// becomes an empty one in the clone.
        /// </summary>
        private static IEnumerable<T> CloneCollection<T>(this IEnumerable<T> source, IDictionary<object, object> internedObjects)
        {
            return source?.Select(arg => (T)arg.Clone(internedObjects)) ?? Enumerable.Empty<T>();
        }

        private static Dictionary<T1, T2> CloneDictionary<T1, T2>(this IDictionary<T1, T2> source, IDictionary<object, object> internedObjects)
        {
            // A null source gives null. Keys and values are cloned one by one, with the map of the
            // object that holds the dictionary.
            return source?.ToDictionary(
                kv => (T1)kv.Key.Clone(internedObjects),
                kv => (T2)kv.Value.Clone(internedObjects)
            );
        }

        /// <summary>
        /// Compiles (target, source, map) =&gt; ((Owner)target).Prop = clone of
        /// ((Owner)source).Prop, where Owner is the runtime type the list is built for. It returns
        /// null when either accessor is not public, because GetGetMethod and GetSetMethod without
        /// arguments find only public ones.
        /// </summary>
        private static Action<object, object, IDictionary<object, object>> GetSetterAction(Type owningObjectType, PropertyInfo property)
        {
            MethodInfo setter = property.GetSetMethod();
            MethodInfo getter = property.GetGetMethod();

            if (getter == null || setter == null)
            {
                return null;
            }

            ParameterExpression target = Expression.Parameter(_objectType, "target");
            ParameterExpression source = Expression.Parameter(_objectType, "source");
            ParameterExpression internedObjectsParameter = Expression.Parameter(typeof(IDictionary<object, object>), "internedObjects");

            Expression propertyValueGetter = Expression.Call(
                Expression.Convert(source, owningObjectType),
                getter
            );

            Expression propertyValueGetterClone =
                CloneOrAssignSourceExpression(property.PropertyType, propertyValueGetter, internedObjectsParameter);

            Expression setterCall = Expression.Call(
                Expression.Convert(target, owningObjectType),
                setter,
                propertyValueGetterClone
            );

            return Expression
                .Lambda<Action<object, object, IDictionary<object, object>>>(
                    setterCall, target, source, internedObjectsParameter
                ).Compile();
        }

        /// <summary>
        /// Compiles a field assignment in the same form as the property action. Readonly fields
        /// cannot be written by a compiled Expression.Assign, so they are set through reflection
        /// with the source's value uncloned, which keeps the reference MemberwiseClone already put
        /// there.
        /// </summary>
        private static Action<object, object, IDictionary<object, object>> GetAssignmentAction(Type owningObjectType, FieldInfo field)
        {
            if (field.IsInitOnly)
            {
                return (target, source, internedObjects) =>
                {
                    field.SetValue(target, field.GetValue(source));
                    // Keeps the map entry from source to this target; inside Copy that entry
                    // already holds the same clone.
                    internedObjects[source] = target;
                };
            }

            ParameterExpression source = Expression.Parameter(_objectType, "source");
            ParameterExpression target = Expression.Parameter(_objectType, "target");
            ParameterExpression internedObjectsParameter = Expression.Parameter(typeof(IDictionary<object, object>), "internedObjects");

            MemberExpression propertyValueGetter = Expression.Field(
                Expression.Convert(source, owningObjectType),
                field.Name
            );

            Expression propertyValueGetterClone = CloneOrAssignSourceExpression(field.FieldType, propertyValueGetter, internedObjectsParameter);

            MemberExpression fieldAccess = Expression.Field(
                Expression.Convert(target, owningObjectType),
                field.Name
            );

            Expression assignExpression = Expression.Assign(fieldAccess, propertyValueGetterClone);

            return Expression
                .Lambda<Action<object, object, IDictionary<object, object>>>(
                    assignExpression, target, source, internedObjectsParameter
                ).Compile();
        }

        /// <summary>
        /// Branches are tried in order: value types and strings pass through; arrays are rebuilt;
        /// non-IEnumerable&lt;&gt; types recurse into Clone(object); dictionaries are rebuilt; a
        /// type that is itself IList&lt;&gt;, List&lt;&gt; or IEnumerable&lt;&gt; goes to
        /// CallEnumerableCloneExpression; anything else recurses into Clone(object).
        /// List&lt;Foo&gt; takes the list branch, while HashSet&lt;Foo&gt; falls to the default and
        /// is cloned member by member.
        /// </summary>
        private static Expression CloneOrAssignSourceExpression(Type sourceType, Expression sourceExpression, Expression internedObjectsParameter)
        {
            switch (sourceType)
            {
                // The test uses the declared type, so a member declared as object that holds a
                // boxed value reaches Clone(object), which then returns that value unchanged.
                case Type t when sourceType.IsPrimitive || sourceType.IsValueType || sourceType.FullName == "System.String":
                    return sourceExpression;

                case Type t when sourceType.IsArray:
                    return CallArrayCloneExpression(sourceType, sourceExpression, internedObjectsParameter);

                case Type t when !ImplementsInterface(sourceType, typeof(IEnumerable<>)):
                    return CallMethodWithConversion(
                            _cloneMethodForRef,
                            sourceType,
                            sourceExpression,
                            internedObjectsParameter
                        );

                case Type t when ImplementsInterface(sourceType, typeof(IDictionary<,>)):
                    return CallDictionaryCloneExpression(sourceType, sourceExpression, internedObjectsParameter);

                case Type t when IsOfInterfaceType(sourceType, typeof(IList<>)) || IsOfInterfaceType(sourceType, typeof(List<>)):
                    return CallEnumerableCloneExpression(sourceType, sourceExpression, internedObjectsParameter);

                case Type t when IsOfInterfaceType(sourceType, typeof(IEnumerable<>)):
                    return CallEnumerableCloneExpression(sourceType, sourceExpression, internedObjectsParameter);

                default:
                    return CallMethodWithConversion(_cloneMethodForRef, sourceType, sourceExpression, internedObjectsParameter);
            }
        }

        /// <summary>
        /// Emits a static call and casts its object result to the member type, because the setter
        /// or field needs that exact type.
        /// </summary>
        private static UnaryExpression CallMethodWithConversion(MethodInfo methodToCall, Type targetType, params Expression[] parameters)
        {
            return Expression.Convert(
                Expression.Call(
                    methodToCall,
                    parameters
                ),
                targetType
            );
        }

        /// <summary>
        /// Emits Enumerable.ToArray&lt;E&gt;(CloneCollection&lt;E&gt;(value, map)). For an int[]
        /// {1, 2}, each element is boxed, returned unchanged by Clone and cast back, giving a new
        /// array {1, 2}. A null array becomes an empty array.
        /// </summary>
        private static Expression CallArrayCloneExpression(Type propertyType, Expression propertyValueGetter, Expression internedObjectsParameter)
        {
            if (!propertyType.IsArray)
            {
                throw new InvalidOperationException("Property must be of array type");
            }

            Type elementype = propertyType.GetElementType();

            Expression cloneResultValue = Expression.Call(
                _cloneCollectionMethodInfo.MakeGenericMethod(elementype),
                propertyValueGetter,
                internedObjectsParameter
            );

            MethodInfo toArrayMethodInfoGeneric = _toArrayMethodInfo.MakeGenericMethod(elementype);

            return Expression.Call(null, toArrayMethodInfoGeneric, cloneResultValue);
        }

        /// <summary>
        /// Emits CloneCollection&lt;E&gt; over the value, then ToList for IList&lt;&gt; types; for
        /// notification collections or ReadOnlyCollection&lt;&gt; it passes that list to the type's
        /// constructor.
        /// </summary>
        private static Expression CallEnumerableCloneExpression(Type propertyType, Expression propertyValueGetter, Expression internedObjectsParameter)
        {
            IEnumerable<Type> interfaces;
            if (!ImplementsInterface(propertyType, typeof(IEnumerable<>), out interfaces))
            {
                throw new InvalidOperationException("Property must implement IEnumerable<> interface");
            }

            // The element type is the type's own first generic argument, or else that of the first
            // matching interface; for List<Foo> it is Foo.
            Type elementType =
                propertyType.GetGenericArguments().FirstOrDefault() ??
                interfaces.FirstOrDefault()?.GetGenericArguments().FirstOrDefault();

            Expression cloneResultValue = Expression.Call(
                _cloneCollectionMethodInfo.MakeGenericMethod(elementType),
                propertyValueGetter,
                internedObjectsParameter
            );

            // if is not IList<>, we dont need to call ToList()
            if (!ImplementsInterface(propertyType, typeof(IList<>)))
            {
                // The member receives the lazy clone sequence itself; its elements are cloned when
                // it is enumerated, using the map as it stands at that time.
                return cloneResultValue;
            }

            MethodInfo toListMethodInfoGeneric = _toListMethodInfo.MakeGenericMethod(elementType);
            MethodCallExpression toListMethodCall = Expression.Call(null, toListMethodInfoGeneric, cloneResultValue);

            // in case of INotifyPropertyChanged and INotifyCollectionChanged, we need to instantiate the class passing the list to via conctructor
            bool isNotificationCollection =
                ImplementsInterface(propertyType, typeof(INotifyPropertyChanged)) &&
                ImplementsInterface(propertyType, typeof(INotifyCollectionChanged));

            bool isReadOnlyCollection =
                propertyType.GetGenericTypeDefinition() == typeof(System.Collections.ObjectModel.ReadOnlyCollection<>);

            // Other list types receive the List<E> itself, which fits IList<E> and List<E>
            // members.
            if (!isNotificationCollection && !isReadOnlyCollection)
            {
                return toListMethodCall;
            }

            return Expression.New(propertyType.GetConstructor(new[] { typeof(List<>).MakeGenericType(propertyType.GenericTypeArguments) }), toListMethodCall);
        }

        /// <summary>
        /// Clones keys and values into a new Dictionary&lt;K, V&gt;, then fits it to the member
        /// type. ReadOnlyDictionary&lt;K, V&gt; wraps it; a type that cannot hold a
        /// Dictionary&lt;K, V&gt; gets it through the first one-argument constructor that accepts
        /// one; IDictionary&lt;K, V&gt; and Dictionary&lt;K, V&gt; members take it directly, so a
        /// null dictionary stays null for them. SortedDictionary&lt;string, int&gt; is built
        /// through its IDictionary&lt;string, int&gt; constructor.
        /// </summary>
        private static Expression CallDictionaryCloneExpression(Type propertyType, Expression propertyValueGetter, Expression internedObjectsParameter)
        {
            if (!ImplementsInterface(propertyType, typeof(IDictionary<,>)))
            {
                throw new InvalidOperationException("Property must implement IDictionary<,> interface");
            }

            // K and V come from the member type's own generic arguments; for Dictionary<string,
            // Foo> they are string and Foo.
            Type[] genericArguments = propertyType.GetGenericArguments();

            Expression cloneResultValue = Expression.Call(
                _cloneDictionaryMethodInfo.MakeGenericMethod(genericArguments),
                propertyValueGetter,
                internedObjectsParameter
            );

            if (propertyType.GetGenericTypeDefinition() == typeof(System.Collections.ObjectModel.ReadOnlyDictionary<,>))
            {
                return Expression.New
                    (
                        typeof(System.Collections.ObjectModel.ReadOnlyDictionary<,>).MakeGenericType(genericArguments).GetConstructor(new[] { typeof(Dictionary<,>).MakeGenericType(genericArguments) }),
                        cloneResultValue
                    );
            }

            Type dictionaryType = typeof(Dictionary<,>).MakeGenericType(genericArguments);
            if (!propertyType.IsAssignableFrom(dictionaryType))
            {
                ConstructorInfo constructor = propertyType.GetConstructors()
                    .FirstOrDefault(c => c.GetParameters().Length == 1 && c.GetParameters()[0].ParameterType.IsAssignableFrom(dictionaryType));
                return Expression.New(constructor, cloneResultValue);
            }

            return cloneResultValue;
        }

        /// <summary>
        /// Looks only at the interfaces the property's type implements, not at the type itself, and
        /// matches by generic definition.
        /// </summary>
        private static bool ImplementsInterface(PropertyInfo property, Type @interface)
        {
            return property.PropertyType.GetInterfaces().Any(i => i.IsGenericType && i.GetGenericTypeDefinition() == @interface);
        }

        /// <summary>
        /// Matches only the type itself, either the given type or a constructed form of that
        /// generic definition: IsOfInterfaceType(List&lt;int&gt;, typeof(List&lt;&gt;)) is true,
        /// but IsOfInterfaceType(List&lt;int&gt;, typeof(IList&lt;&gt;)) is false.
        /// </summary>
        private static bool IsOfInterfaceType(Type propertyType, Type @interface)
        {
            return (propertyType == @interface || (propertyType.IsGenericType && propertyType.GetGenericTypeDefinition() == @interface));
        }

        /// <summary>
        /// Extends that test to every implemented interface, so
        /// ImplementsInterface(List&lt;int&gt;, typeof(IEnumerable&lt;&gt;)) is true.
        /// </summary>
        private static bool ImplementsInterface(Type propertyType, Type @interface)
        {
            return IsOfInterfaceType(propertyType, @interface) || propertyType.GetInterfaces().Any(i => IsOfInterfaceType(i, @interface));
        }

        private static bool ImplementsInterface(Type propertyType, Type @interface, out IEnumerable<Type> found)
        {
            // Matches are found among the type itself and its implemented interfaces. The
            // result is a lazy query and is re-evaluated on each enumeration.
            found = new[] { propertyType }.Concat(propertyType.GetInterfaces()).Where(i => i == @interface || (i.IsGenericType && i.GetGenericTypeDefinition() == @interface));
            return found.Any();
        }

        /// <summary>
        /// Finds the public static Clone overload with the given number of generic parameters whose
        /// parameters pass Check; SingleOrDefault throws if more than one matches. When none
        /// matches, Debugger.Break is called and null is returned.
        /// </summary>
        private static MethodInfo GetDefaultMethodDefinition(Type type, int countGenericParameters, Type[] parameterTypes = null)
        {
            var method = type
                .GetMethods(BindingFlags.Static | BindingFlags.Public)
                .SingleOrDefault(x =>
                    x.Name == "Clone" &&
                    x.GetGenericArguments().Length == countGenericParameters &&
                    Check(x.GetParameters(), parameterTypes)
                );

            if (method == null) System.Diagnostics.Debugger.Break();

            return method;
        }
        /// <summary>
        /// Two parameter lists match when they have the same length and each declared parameter is
        /// a generic parameter or exactly the requested type. For (object, IDictionary&lt;object,
        /// object&gt;) with no generic parameters, only Clone(object, IDictionary) qualifies,
        /// because Clone&lt;T&gt;(T, IDictionary) has one generic parameter.
        /// </summary>
        internal static bool Check(System.Reflection.ParameterInfo[] definition, Type[] request)
            => definition.Length == request.Length
                && definition.Select((d, i) => d.ParameterType.IsGenericParameter || d.ParameterType == request[i]).All(a => a);

        /// <summary>
        /// Compiled member actions for each runtime type, in the order Copy runs them; entries are
        /// built once and never removed, and access is guarded by locking this dictionary.
        /// </summary>
        private static readonly Dictionary<Type, List<Action<object, object, IDictionary<object, object>>>> _setters = new Dictionary<Type, List<Action<object, object, IDictionary<object, object>>>>();
        /// <summary>
        /// True selects public read-write properties as the members to clone, and false selects all
        /// instance fields; the flag is read when a type's actions are first built.
        /// </summary>
        public static bool CloneProperties = true;

        /// <summary>
        /// Resolves to the one-parameter generic Clone&lt;T&gt;(T), the struct overload; the other
        /// generic overload takes two parameters.
        /// </summary>
        private static readonly MethodInfo _cloneMethodGenericType = GetDefaultMethodDefinition(_type, 1, new Type[] {
            typeof(object)
        });
        
        /// <summary>
        /// The object overload that every compiled member action calls when it recurses into Clone,
        /// passing the shared map.
        /// </summary>
        private static readonly MethodInfo _cloneMethodForRef = GetDefaultMethodDefinition(_type, 0, new Type[] {
            typeof(object),
            typeof(IDictionary<object, object>)
        });

        private static readonly MethodInfo _toArrayMethodInfo = typeof(Enumerable).GetMethod("ToArray");
        private static readonly MethodInfo _toListMethodInfo = typeof(Enumerable).GetMethod("ToList");
        /// <summary>
        /// The private generic helpers above, found by name and closed over element, key and value
        /// types when the expressions are built.
        /// </summary>
        private static readonly MethodInfo _cloneCollectionMethodInfo = _type.GetMethod("CloneCollection", BindingFlags.Static | BindingFlags.NonPublic);
        private static readonly MethodInfo _cloneDictionaryMethodInfo = _type.GetMethod("CloneDictionary", BindingFlags.Static | BindingFlags.NonPublic);

        private static readonly Type _fieldInfoType = typeof(FieldInfo);
        private static readonly Type _objectType = typeof(object);
        private static readonly MethodInfo _setFieldValueMethod = _fieldInfoType.GetMethod("SetValue", new Type[] { _objectType, _objectType });
    }
}
