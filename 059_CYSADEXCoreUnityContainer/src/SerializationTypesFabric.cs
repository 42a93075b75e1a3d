using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Runtime.Serialization;
using System.Text.RegularExpressions;
using CYSADEX.Core.Extensions;

namespace CYSADEX.Core.Unity.Container
{
    /// <summary>
    /// Известные типы для сериализации объекта
    /// </summary>
    public static class SerializationTypesFabric
    {
        /// <summary> Список типов </summary>
        private static readonly List<Type> _typesList = new List<Type>();

        /// <summary> Регулярное выражение сопоставления пространств имён, в которых ищем типы </summary>
        private static readonly Regex _cysadexCommonNamespaces =
            new Regex("^(CYSADEX|TOOLS)", RegexOptions.Compiled | RegexOptions.IgnoreCase);

        /// <summary> Ленивая инициализация списока типов </summary>
        static SerializationTypesFabric()
        {
            // Subscribing before listing the loaded assemblies means an assembly loaded in between
            // is not missed. It may be added twice, which the Union in GetKnownTypes removes.
            AppDomain.CurrentDomain.AssemblyLoad += OnCurrentDomainOnAssemblyLoad;
            AppDomain.CurrentDomain.GetAssemblies()
                .Select(GetAssemblyTypes)
                .Where(x => x != null)
                .ToList().ForEach(_typesList.AddRange);
        }

        /// <summary>
        /// Runs the static constructor, so the types of the assemblies loaded so far are listed and
        /// later loads are followed from here on.
        /// </summary>
        public static void Init()
        {
        }

        /// <summary> Возвращает массив известных типов </summary>
        /// <param name="instance">Экземпляр объекта</param>
        /// <returns></returns>
        public static Type[] GetKnownTypes(object instance)
        {
            // Union drops duplicates and appends the instance's own type only if it is not already
            // listed. A null instance throws here.
            lock (_typesList)
            {
                return _typesList.Union(new[] { instance.GetType() }).ToArray();
            }
        }

        /// <summary> Обработчик события AssemblyLoad </summary>
        /// <param name="sender"></param>
        /// <param name="args"><see cref="AssemblyLoadEventArgs"/></param>
        /// <remarks>На каждый вновь загружаемый домен, получаем массив типов и добавляем их в список</remarks>
        private static void OnCurrentDomainOnAssemblyLoad(object sender, AssemblyLoadEventArgs args)
        {
            var types = GetAssemblyTypes(args.LoadedAssembly);
            if (types != null)
            {
                // Runs on whatever thread loads the assembly.
                lock (_typesList)
                {
                    _typesList.AddRange(types);
                }
            }
        }

        /// <summary>
        /// Получить типы в сборке
        /// </summary>
        /// <param name="a">Сборка</param>
        /// <returns>Типы в сборке</returns>
        private static IEnumerable<Type> GetAssemblyTypes(Assembly a)
        {
            try
            {
                // GetTypes runs here, so its load failures are caught below. The Where filters run
                // later, when the caller enumerates the result.
                return a.GetTypes()
                    .Where(t => t.IsClass && !t.IsAbstract && !typeof(System.Exception).IsAssignableFrom(t) &&
                                !t.IsGenericTypeDefinition)
                    .Where(t => _cysadexCommonNamespaces.IsMatch(t.Namespace ?? string.Empty))
                    .Where(t => t.GetCustomAttributes(typeof(DataContractAttribute), false).Any());
            }
            catch (Exception)
            {
                // сборки отдельных VS addins могут не быть отсканированы, в них типы не нужны - отдаем null
                return null;
            }
        }
    }
}
