/*
 * Declares an empty internal class with no members in the GraphQL namespace.
 */
using CYSADEX.Services.DataContracts.JsonConverters;
using Newtonsoft.Json;

namespace CYSADEX.Services.DataContracts.GraphQL
{
    using global::GraphQL.Types;
    using OrdercodeService;

    internal class GraphQLDataContracts
    {
    }
}
