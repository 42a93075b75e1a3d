/*
 * Turns a configuration string into a cached factory delegate that, given a parent and a child
 * order code, constructs an enumerator of order codes. Implementing types are found by reflection
 * in "CYSADEX."-prefixed assemblies and are picked by the name after "Iterator:" in the setting.
 * An Options tail in the setting is parsed into part and option keys with an optional NCALC
 * expression, which become a List<OrderCodeOptionReference> passed together with the child code;
 * without it the child and parent codes are passed. The constructor call is built as an expression
 * tree, compiled once per distinct setting and kept in a static cache shared by all instances.
 */
using CYSADEX.Core.Model.IOC;
using CYSADEX.Core.Model.OC;
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Linq;
using System.Linq.Expressions;
using System.Reflection;
using System.Text.RegularExpressions;

namespace CYSADEX.Business.Product
{
    public class AccessoryEnumeratorFactory : IAccessoryEnumeratorFactory
    {
        /// <summary>
        /// Built once, on first use of this type, from the assemblies loaded at that moment whose
        /// names start with "CYSADEX.". Keys are simple type names, so two matching types with the
        /// same Name make ToDictionary throw. Any matching type without a suitable constructor
        /// throws ConfigurationErrorsException. Either error surfaces as a
        /// TypeInitializationException.
        /// </summary>
        private static readonly Dictionary<string, ConstructorInfo> _implementations = AppDomain.CurrentDomain
                                                                                        .GetAssemblies()
                                                                                        .Where(a => a.GetName()
                                                                                            .Name
                                                                                            .StartsWith("CYSADEX."))
                                                                                        .SelectMany(a => a.GetTypes())
                                                                                        .ToList()
                                                                                        .Where(t => typeof(IEnumerator<IOrderCode>)
                                                                                            .IsAssignableFrom(t))
                                                                                        .ToList()
                                                                                        .ToDictionary(k => k.Name, GetIteratorConstructor);

        /// <summary>
        /// Checks the first two parameter types: the first must accept an IOrderCode and the second
        /// an IOrderCode or a List&lt;OrderCodeOptionReference&gt;. Parameterless constructors fail
        /// because a missing parameter type is null and IsAssignableFrom(null) is false. If several
        /// qualify, the first returned by GetConstructors is used.
        /// </summary>
        private static ConstructorInfo GetIteratorConstructor(Type type)
        {
            var types = new { IOrderCode = typeof(IOrderCode), OrderCodeOptionReferences = typeof(List<OrderCodeOptionReference>) };
            return type.GetConstructors(BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.Public)
                .Select(ci => new
                {
                    ConstructorInfo = ci,
                    FirstParameterType = ci.GetParameters().FirstOrDefault()?.ParameterType,
                    SecondParameterType = ci.GetParameters().Skip(1).FirstOrDefault()?.ParameterType
                })
                .Where(ci => types.IOrderCode.IsAssignableFrom(ci.FirstParameterType)
                    && (types.IOrderCode.IsAssignableFrom(ci.SecondParameterType)
                        || types.OrderCodeOptionReferences.IsAssignableFrom(ci.SecondParameterType)))
                .Select(ci => ci.ConstructorInfo)
                .FirstOrDefault()
                ?? throw new System.Configuration.ConfigurationErrorsException("Type " + type.Name + " doesn't have appropriate constructor. Only constructors with new(IOrdercode,IOrdercode) and new(IOrdercode, List<OrdercodeOptionReference>) signatures are allowed");
        }

        /// <summary>
        /// Keyed by the exact setting string, so settings differing only in spacing or case compile
        /// separately; under concurrency GetOrAdd may run the factory twice for one key, but only
        /// one result is stored.
        /// </summary>
        private static readonly ConcurrentDictionary<string, Func<IOrderCode, IOrderCode, IEnumerator<IOrderCode>>> _cache = new ConcurrentDictionary<string, Func<IOrderCode, IOrderCode, IEnumerator<IOrderCode>>>();

        /// <summary>
        /// The captured name must equal a simple type name among the _implementations keys.
        /// </summary>
        private static readonly Regex _iteratorTypeExtractor = new Regex(@"Iterator:(?<iterator>\w*)\b", RegexOptions.CultureInvariant | RegexOptions.Singleline | RegexOptions.Compiled);
        /// <summary>
        /// Matches a ';' followed by an optional Options: list that runs to the end of the string;
        /// for ";Options:[01,02],[03,04,NCALC:{a&gt;1}]" the whole tail is the match.
        /// </summary>
        private static readonly Regex _ordercodeReferenceExtractor = new Regex(@";(Options:(?<optionReference>(\[\d{2},\d{2}(,NCALC:\{.*\})?\],?)*))?$", RegexOptions.CultureInvariant | RegexOptions.Singleline | RegexOptions.Compiled);
        /// <summary>
        /// Splits that tail into single references of two two-digit keys and an optional expression
        /// without nested braces; the expression group keeps its braces, e.g. "{a&gt;1}".
        /// </summary>
        private static readonly Regex _optionReferenceParser = new Regex(@"(?<optionReference>\[(?<partKey>\d{2}),(?<optionKey>\d{2})(,NCALC:(?<expression>{[^{}]*}))?\])", RegexOptions.CultureInvariant | RegexOptions.Singleline | RegexOptions.Compiled);

        private static readonly ConstructorInfo _ordercodeReferenceConstructorSSS = typeof(OrderCodeOptionReference).GetConstructor(new[] { typeof(string), typeof(string), typeof(string) });
        private static readonly ConstructorInfo _ordercodeReferenceConstructorSSF = typeof(OrderCodeOptionReference).GetConstructor(new[] { typeof(string), typeof(string), typeof(Func<ISignature, bool>) });
        private static readonly ConstructorInfo _ordercodeReferenceListConstructor = typeof(List<OrderCodeOptionReference>).GetConstructor(new Type[] { });

        /// <summary>
        /// Lambda parameters in order (parentOC, childOc); the same instances must appear in the
        /// body, because expression trees bind parameters by reference.
        /// </summary>
        private static readonly IEnumerable<ParameterExpression> _ordercodes = new List<ParameterExpression> { Expression.Parameter(typeof(IOrderCode), "parentOC"), Expression.Parameter(typeof(IOrderCode), "childOc") };

        public Func<IOrderCode, IOrderCode, IEnumerator<IOrderCode>> BuildGetEnumeratorFunction(string setting)
        {
            return _cache.GetOrAdd(setting, CreateGetEnumeratorFunction);
        }

        private Func<IOrderCode, IOrderCode, IEnumerator<IOrderCode>> CreateGetEnumeratorFunction(string setting)
        {
            // Without an "Iterator:" entry the name is empty, and an empty or unknown name throws
            // KeyNotFoundException; nothing is cached then, so a later call tries again.
            var constructorInfo = _implementations[_iteratorTypeExtractor.Match(setting).Groups["iterator"].Value];
            var argumentsList = BuildArgumentsList(setting);
            // The arguments must fit the constructor chosen for the type, or Expression.New throws
            // ArgumentException.
            var resultFunction = Expression.Lambda(Expression.New(constructorInfo, argumentsList), _ordercodes).Compile();

            // The compiled delegate returns the concrete iterator class, so this cast relies on
            // delegate return-type covariance.
            return (Func<IOrderCode, IOrderCode, IEnumerator<IOrderCode>>)(object)resultFunction;
        }
       
        private IEnumerable<Expression> BuildArgumentsList(string setting)
        {
            // Empty when the setting has no matching ';' tail, which leads to the two-code form
            // below.
            var tail = _ordercodeReferenceExtractor.Match(setting).Value;

            var expressions = _optionReferenceParser.Matches(tail);
            if (expressions.Count == 0)
            {
                // No references: the constructor receives (childOc, parentOC), swapped relative to
                // the lambda's (parentOC, childOc).
                return _ordercodes.Reverse();
            }
            var argumentsList = new LinkedList<Expression>();
            // With references the parent code is not passed on; the call becomes new T(childOc,
            // list).
            argumentsList.AddFirst(_ordercodes.Last());

            var ordercodeReferenceArgumentList = new LinkedList<Expression>();
            foreach (Match match in expressions)
            {
                var arguments = new LinkedList<Expression>();
                arguments.AddLast(Expression.Constant(match.Groups["partKey"].Value));
                arguments.AddLast(Expression.Constant(match.Groups["optionKey"].Value));
                var expression = match.Groups["expression"];
                // A typed null keeps the argument type string, so it still fits the three-string
                // constructor.
                var expressionExpression = expression.Success
                    ? Expression.Constant(expression.Value)
                    : Expression.Constant(null, typeof(string));

                arguments.AddLast(expressionExpression);

                ordercodeReferenceArgumentList.AddLast(Expression.New(_ordercodeReferenceConstructorSSS, arguments));
            }
            // ListInit calls Add once per reference in setting order; [01,02],[03,04] yields a
            // two-element list.
            argumentsList.AddLast(Expression.ListInit(Expression.New(_ordercodeReferenceListConstructor), ordercodeReferenceArgumentList));
            return argumentsList;
        }
    }
}
