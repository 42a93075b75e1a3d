/*
 * Defines GraphQL.NET schema types that expose the order-code service's product results. Object
 * graph types mirror the result, product, order code, part, option, signature, range, accessory,
 * technical property and strategy classes, and enumeration graph types expose the access-state and
 * validation enums. The product type reaches the others through the type argument of its fields,
 * so a query walks from result to product to order code, parts, options and signatures. Two
 * resolver classes instead wrap one already computed result, and a request class carries an
 * incoming query with its variables.
 */
using System;
using System.Collections.Generic;
using CYSADEX.Services.DataContracts.JsonConverters;
using Newtonsoft.Json;

namespace CYSADEX.Services.DataContracts.GraphQL
{
    using global::GraphQL.Types;
    using OrdercodeService;

    /// <summary>
    /// Typed graph type over a single-product result; each expression-based field reads the named
    /// property of the source object, and where type: is given it picks the graph type used for the
    /// nested object, here the version and product types below.
    /// </summary>
    public class GraphQLProductResponce : ObjectGraphType<OrdercodeService.ProductResult>
    {
        public GraphQLProductResponce()
        {
            Name = "ProductResponce";

            // In this expression overload the generic argument is the CLR property type, and the
            // schema type comes from type:; without it GraphQL.NET would have to infer a graph
            // type from the CLR type.
            Field<CYSADEXVersion>
            (
                x => x.CysadexVersion,
                type: typeof(GraphQlCYSADEXVersion)
            )
                .Description("CYSADEXVersion");

            Field<Product>
            (
                x => x.Result,
                type: typeof(GraphQlProduct)
            )
                .Description("Result");

            // Scalars such as int and string get no type:, so GraphQL.NET infers the scalar graph
            // type from the property type.
            Field<int>
            (
                x => x.ErrorCode
            )
                .Description("ErrorCode");

            Field<string>
            (
                x => x.ErrorMessage
            )
                .Description("ErrorMessage");
        }
    }

    /// <summary>
    /// Exposes the four numeric parts of the version as integer fields.
    /// </summary>
    public class GraphQlCYSADEXVersion : ObjectGraphType<CYSADEXVersion>
    {
        public GraphQlCYSADEXVersion()
        {
            Name = "CYSADEXVersion";

            Field<int>(x => x.Major)
                .Description("Major");

            Field<int>(x => x.Minor)
                .Description("Minor");

            Field<int>(x => x.Revision)
                .Description("Revision");

            Field<int>(x => x.Build)
                .Description("Build");
        }
    }

    /// <summary>
    /// Central product type; each list property is mapped with ListGraphType around the matching
    /// element graph type, and the Inputs, Outputs, OutputsAcoustic and Internals lists all share
    /// one element type.
    /// </summary>
    public class GraphQlProduct : ObjectGraphType<Product>
    {
        public GraphQlProduct()
        {
            Name = "Product";

            // Guid values are mapped explicitly to the ID scalar instead of being inferred, as
            // CurrentStrategyId is further down.
            Field<Guid>(x => x.Id, type: typeof(IdGraphType))
                .Description("Id");

            Field<Ordercode>(x => x.Ordercode, type: typeof(GraphQlOrdercode))
                .Description("Ordercode");

            // The CLR type here is IList while the other lists are List; in both cases the
            // explicit ListGraphType decides the shape in the schema.
            Field<IList<AccessoryState>>
            (
                x => x.AccessoryOrdercodes,
                type: typeof(ListGraphType<GraphQlAccessoryState>)
            )
                .Description("AccessoryOrdercodes");

            Field<List<TechnicalPropertySet>>(x => x.Inputs, type: typeof(ListGraphType<GraphQlTechnicalPropertySet>))
                .Description("Inputs");

            Field<List<TechnicalPropertySet>>(x => x.Outputs, type: typeof(ListGraphType<GraphQlTechnicalPropertySet>))
                .Description("Outputs");

            Field<List<TechnicalPropertySet>>(x => x.OutputsAcoustic, type: typeof(ListGraphType<GraphQlTechnicalPropertySet>))
                .Description("OutputsAcoustic");

            Field<List<Strategy>>(x => x.AvailableStrategies, type: typeof(ListGraphType<GraphQlStrategy>))
                .Description("AvailableStrategies");

            Field<Guid>(x => x.CurrentStrategyId, type: typeof(IdGraphType))
                .Description("CurrentStrategyId");

            Field<List<TechnicalPropertySet>>(x => x.Internals, type: typeof(ListGraphType<GraphQlTechnicalPropertySet>))
                .Description("Internals");
        }
    }

    /// <summary>
    /// Named graph type for the double-to-string maps in TechnicalProperty.Values; it sets only a
    /// name and description and declares no fields of its own.
    /// </summary>
    public class DictionaryType : ObjectGraphType<Dictionary<double, string>>
    {
        public DictionaryType()
        {
            Name = "DictionaryType";
            Description = "Dictionary of type double, string.";
        }
    }

    /// <summary>
    /// Order code starts a key, presentation and title pattern that repeats on parts, options and
    /// signatures, each level adding its own child list.
    /// </summary>
    public class GraphQlOrdercode : ObjectGraphType<Ordercode>
    {
        public GraphQlOrdercode()
        {
            Name = "Ordercode";

            Field<List<OrdercodePart>>(x => x.Parts, type: typeof(ListGraphType<GraphQlOrdercodePart>))
                .Description("Parts");

            Field<string>(x => x.Key)
                .Description("Key");

            Field<string>(x => x.Presentation)
                .Description("Presentation");

            Field<string>(x => x.Title)
                .Description("Title");
        }
    }

    public class GraphQlOrdercodePart : ObjectGraphType<OrdercodePart>
    {
        public GraphQlOrdercodePart()
        {
            Name = "OrdercodePart";

            Field<List<OrdercodeOption>>(x => x.Options, type: typeof(ListGraphType<GraphQlOrdercodeOption>))
                .Description("Options");

            Field<string>(x => x.Key)
                .Description("Key");

            Field<string>(x => x.Presentation)
                .Description("Presentation");

            Field<string>(x => x.Title)
                .Description("Title");

            // This overload names the field and takes the graph type, not the CLR type, as its
            // generic argument; the resolver reads the enum from the source object, and unlike the
            // expression fields it gets no description.
            Field<GraphQLAccessState>("State", resolve: x => x.Source.State);
        }
    }

    /// <summary>
    /// An option carries both its full signature list and the current signature, plus a range and
    /// an integer type code.
    /// </summary>
    public class GraphQlOrdercodeOption : ObjectGraphType<OrdercodeOption>
    {
        public GraphQlOrdercodeOption()
        {
            Name = "OrdercodeOption";

            Field<string>(x => x.Key)
                .Description("Key");

            Field<string>(x => x.Presentation)
                .Description("Presentation");

            Field<string>(x => x.Title)
                .Description("Title");

            Field<List<OrdercodeSignature>>(x => x.Signatures, type: typeof(ListGraphType<GraphQlOrdercodeSignature>))
                .Description("Signatures");

            // Resolves to a single signature through the same graph type that the Signatures list
            // uses for its elements.
            Field<OrdercodeSignature>(x => x.CurrentSignature, type: typeof(GraphQlOrdercodeSignature))
                .Description("CurrentSignature");

            Field<GraphQLAccessState>("State", resolve: x => x.Source.State);

            Field<OrdercodeOptionRange>(x => x.Range, type: typeof(GraphQlOrdercodeOptionRange))
                .Description("Range");

            Field<int>(x => x.Type)
                .Description("Type");
        }
    }

    /// <summary>
    /// Exposes the Min and Max bounds as integer fields.
    /// </summary>
    public class GraphQlOrdercodeOptionRange : ObjectGraphType<OrdercodeOptionRange>
    {
        public GraphQlOrdercodeOptionRange()
        {
            Name = "Range";

            Field<int>(x => x.Min)
                .Description("Min");

            Field<int>(x => x.Max)
                .Description("Max");
        }
    }

    public class GraphQlOrdercodeSignature : ObjectGraphType<OrdercodeSignature>
    {
        public GraphQlOrdercodeSignature()
        {
            Name = "OrdercodeSignature";

            Field<string>(x => x.Key)
                .Description("Key");

            Field<string>(x => x.Presentation)
                .Description("Presentation");

            Field<string>(x => x.Title)
                .Description("Title");

            Field<string>(x => x.Description)
                .Description("Description");

            Field<string>(x => x.Value)
                .Description("Value");

            Field<string>(x => x.Range)
                .Description("Parts");

            // bool is mapped explicitly to BooleanGraphType here rather than inferred.
            Field<bool>(x => x.IsDefault, type: typeof(BooleanGraphType))
                .Description("IsDefault");

            // Signatures use their own enumeration type, separate from the AccessState enum used
            // on parts and options.
            Field<GraphQLAccessStateSignature>("State", resolve: x => x.Source.State);
        }
    }

    /// <summary>
    /// EnumerationGraphType builds the GraphQL enum values from the members of the CLR enum, so
    /// only the schema name is set here; the same holds for the two enum types below.
    /// </summary>
    public class GraphQLAccessState : EnumerationGraphType<AccessState>
    {
        public GraphQLAccessState()
        {
            Name = "AccessState";
        }
    }

    public class GraphQLAccessStateSignature : EnumerationGraphType<AccessStateSignature>
    {
        public GraphQLAccessStateSignature()
        {
            Name = "AccessStateSignature";
        }
    }

    /// <summary>
    /// Descriptions use nameof, so they follow any rename of the AccessoryState properties.
    /// </summary>
    public class GraphQlAccessoryState : ObjectGraphType<AccessoryState>
    {
        public GraphQlAccessoryState()
        {
            Name = "AccessoryState";

            Field<int>(x => x.SeriesId)
                .Description(nameof(AccessoryState.SeriesId));

            Field<string>(x => x.SeriesName)
                .Description(nameof(AccessoryState.SeriesName));

            Field<string>(x => x.CurrentPresentation)
                .Description(nameof(AccessoryState.CurrentPresentation));
        }
    }

    /// <summary>
    /// A named group of technical properties, used for the product's inputs, outputs, acoustic
    /// outputs and internals.
    /// </summary>
    public class GraphQlTechnicalPropertySet : ObjectGraphType<TechnicalPropertySet>
    {
        public GraphQlTechnicalPropertySet()
        {
            Name = "TechnicalPropertySet";

            Field<string>(x => x.Presentation)
                .Description(nameof(TechnicalPropertySet.Presentation));

            Field<List<TechnicalProperty>>(x => x.Properties, type: typeof(ListGraphType<GraphQlTechnicalProperty>))
                .Description("SeriesName");
        }
    }

    /// <summary>
    /// Describes one technical value with its symbol, units, display form, bounds, zero and
    /// inclusivity flags, value map and validation outcome.
    /// </summary>
    public class GraphQlTechnicalProperty : ObjectGraphType<TechnicalProperty>
    {
        public GraphQlTechnicalProperty()
        {
            Name = "TechnicalProperty";

            Field<Guid>(x => x.Id, type: typeof(IdGraphType))
                .Description(nameof(TechnicalProperty.Id));

            Field<string>(x => x.Symbol)
                .Description(nameof(TechnicalProperty.Symbol));

            Field<string>(x => x.Presentation)
                .Description(nameof(TechnicalProperty.Id));

            Field<string>(x => x.Description)
                .Description(nameof(TechnicalProperty.Description));

            Field<string>(x => x.DisplayUnit)
                .Description(nameof(TechnicalProperty.DisplayUnit));

            Field<string>(x => x.DisplayValue)
                .Description(nameof(TechnicalProperty.DisplayValue));

            Field<string>(x => x.Unit)
                .Description(nameof(TechnicalProperty.Unit));

            Field<int>(x => x.Precision)
                .Description(nameof(TechnicalProperty.Precision));

            // Value and its bounds are nullable doubles, so nullable: true lets the field return
            // null instead of requiring a number.
            Field<double?>(x => x.Value, nullable: true)
                .Description(nameof(TechnicalProperty.Value));

            Field<double?>(x => x.ValueMin, nullable: true)
                .Description(nameof(TechnicalProperty.ValueMin));

            Field<double?>(x => x.ValueMax, nullable: true)
                .Description(nameof(TechnicalProperty.ValueMax));

            Field<bool>(x => x.ValueZeroAllowed)
                .Description(nameof(TechnicalProperty.ValueZeroAllowed));

            Field<bool>(x => x.ValueMinInclusive)
                .Description(nameof(TechnicalProperty.ValueMinInclusive));

            Field<bool>(x => x.ValueMaxInclusive)
                .Description(nameof(TechnicalProperty.ValueMaxInclusive));

            // The value map uses the DictionaryType declared above and may be null.
            Field<Dictionary<double, string>>(x => x.Values, nullable: true, type: typeof(DictionaryType))
                .Description(nameof(TechnicalProperty.Values));

            // Added by name with its own enumeration graph type, in the same way as the State
            // fields.
            Field<GraphQLValidationResultType>("ValidationType", resolve: x => x.Source.ValidationType);

            Field<string>(x => x.ValidationMessage, nullable: true)
                .Description(nameof(TechnicalProperty.ValidationMessage));
        }
    }

    public class GraphQLValidationResultType : EnumerationGraphType<ValidationResultType>
    {
        public GraphQLValidationResultType()
        {
            Name = "ValidationType";
        }
    }

    /// <summary>
    /// Exposes a strategy's Guid id and its presentation text; the product lists these as available
    /// strategies.
    /// </summary>
    public class GraphQlStrategy : ObjectGraphType<Strategy>
    {
        public GraphQlStrategy()
        {
            Name = "Strategy";

            Field<Guid>(x => x.Id, type: typeof(IdGraphType))
                .Description(nameof(Strategy.Id));

            Field<string>(x => x.Presentation)
                .Description(nameof(Strategy.Presentation));
        }
    }

    /// <summary>
    /// Untyped object graph type built around one ProductResult passed to the constructor: each
    /// resolver ignores the query context and returns a member of that captured instance, so every
    /// result to serve needs a new instance. The generics here are graph types, since these
    /// overloads take a field name and a resolver.
    /// </summary>
    public class ProductGraphQLResolver : ObjectGraphType
    {
        public ProductGraphQLResolver(ProductResult result)
        {
            Name = "ProductResponce";
            Field<GraphQlCYSADEXVersion>("cysadexVersion", resolve: context => result.CysadexVersion);
            Field<GraphQlProduct>("result", resolve: context =>  result.Result);
            Field<IdGraphType>("errorCode", resolve: context => result.ErrorCode);
            Field<StringGraphType>("errorMessage", resolve: context => result.ErrorMessage);
        }
    }

    /// <summary>
    /// Typed counterpart of the single-product response for a result holding many products; Result
    /// is exposed as a list of the product graph type.
    /// </summary>
    public class GraphQLProductsResponce : ObjectGraphType<MultiProductResult>
    {
        public GraphQLProductsResponce()
        {
            Name = "ProductResponce";

            Field<CYSADEXVersion>
            (
                x => x.CysadexVersion,
                type: typeof(GraphQlCYSADEXVersion)
            )
                .Description("CYSADEXVersion");

            Field<IEnumerable<Product>>
            (
                x => x.Result,
                type: typeof(ListGraphType<GraphQlProduct>)
            )
                .Description("Result");

            Field<int>
            (
                x => x.ErrorCode
            )
                .Description("ErrorCode");

            Field<string>
            (
                x => x.ErrorMessage
            )
                .Description("ErrorMessage");
        }
    }

    /// <summary>
    /// Multi-product form of the resolver above, closing over one MultiProductResult in the same
    /// way.
    /// </summary>
    public class ProductsGraphQLResolver : ObjectGraphType
    {
        public ProductsGraphQLResolver(MultiProductResult resultList)
        {
            Name = "ProductResponce";
            Field<GraphQlCYSADEXVersion>("cysadexVersion", resolve: context => resultList.CysadexVersion);
            Field<ListGraphType<GraphQlProduct>>("result", resolve: context => resultList.Result);
            Field<IdGraphType>("errorCode", resolve: context => resultList.ErrorCode);
            Field<StringGraphType>("errorMessage", resolve: context => resultList.ErrorMessage);
        }
    }

    /// <summary>
    /// Body of an incoming GraphQL call: operation name, named query, query text, and variables
    /// that bind directly to a ProductRequest rather than to a free-form map.
    /// </summary>
    public class GraphQLRequest
    {
        public string OperationName { get; set; }
        public string NamedQuery { get; set; }
        public string Query { get; set; }
        public ProductRequest Variables { get; set; }
    }
}
