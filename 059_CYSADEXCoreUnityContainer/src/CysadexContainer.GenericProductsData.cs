/*
 * Registers the interface-to-implementation mappings for the generic product data layer in a Unity
 * container, as one part of the static partial CysadexContainer. The private method takes the
 * container by ref and calls RegisterType once per repository or service, so each later Resolve of
 * an interface builds the mapped class. No lifetime manager is passed, so Unity's default
 * transient lifetime applies and every resolution creates a new instance. Registrations are only
 * recorded here and dependencies are resolved lazily, so the order of lines matters only if the
 * same interface is registered twice, in which case the last registration replaces the earlier
 * one.
 */
using Unity;
using CYSADEX.Data.EFCore.Repositories;
using CYSADEX.Data.DataAccess.Interfaces;

namespace CYSADEX.Core.Unity.Container
{
    public static partial class CysadexContainer
    {
        /// <summary>
        /// Generic data container for replicated products
        /// </summary>
        private static void InitializeGenericProductsData(ref UnityContainer container)
        {
            #region Repositories for generic EF Products data

            // The typeof overload takes two plain Type values, so the compiler does not check that
            // the second type implements the first. The generic overload used further down gets
            // that check from its type constraint. A wrong pairing here builds cleanly.
            container.RegisterType(typeof(IAccessoryRepository), typeof(AccessoryRepository));
            // The implementation's casing differs from the interface name. C# names are
            // case-sensitive, so both names must be kept exactly as they are for this line to
            // compile.
            container.RegisterType(typeof(IAcousticVFCParamRepository), typeof(AcousticVfcParamRepository));
            container.RegisterType(typeof(IAirDiffusers_Aerodynamic_DataRepository), typeof(AirDiffusers_Aerodynamic_DataRepository));
            container.RegisterType(typeof(IAirDiffusers_Acoustic_DataRepository), typeof(AirDiffusers_Acoustic_DataRepository));
            container.RegisterType(typeof(IAirWaterSystems_Acoustic_DataRepository), typeof(AirWaterSystems_Acoustic_DataRepository));
            container.RegisterType(typeof(IAirWaterSystems_Aerodynamic_DataRepository), typeof(AirWaterSystems_Aerodynamic_DataRepository));
            container.RegisterType(typeof(IAirWaterSystems_Capacity_DataRepository), typeof(AirWaterSystems_Capacity_DataRepository));
            container.RegisterType(typeof(IAirWaterSystems_Passive_Beams_Capacity_DataRepository), typeof(AirWaterSystems_Passive_Beams_Capacity_DataRepository));
            container.RegisterType(typeof(IAttenuators_Acoustic_DataRepository), typeof(Attenuators_Acoustic_DataRepository));
            container.RegisterType(typeof(IAWSExt_DID614_AcousticDataRepository), typeof(AWSExt_DID614_AcousticDataRepository));
            container.RegisterType(typeof(IAWSExt_DID614_AerodynamicDataRepository), typeof(AWSExt_DID614_AerodynamicDataRepository));
            container.RegisterType(typeof(IAWSExt_PKV2Repository), typeof(AWSExt_PKV2Repository));
            container.RegisterType(typeof(IDecentralisedVentilationUnits_Performance_DataRepository), typeof(DecentralisedVentilationUnits_Performance_DataRepository));
            container.RegisterType(typeof(IDimensionsRepository), typeof(DimensionsRepository));
            container.RegisterType(typeof(IFilter_FilterklasseRepository), typeof(Filter_FilterklasseRepository));
            container.RegisterType(typeof(IFilter_HEPARepository), typeof(Filter_HEPARepository));
            container.RegisterType(typeof(IFilter_HEPA_TFPRepository), typeof(Filter_HEPA_TFPRepository));
            container.RegisterType(typeof(IFilter_KSFSRepository), typeof(Filter_KSFSRepository));
            container.RegisterType(typeof(IFilter_KSFSSPRepository), typeof(Filter_KSFSSPRepository));
            container.RegisterType(typeof(IFilter_Media_AktivkohleRepository), typeof(Filter_Media_AktivkohleRepository));
            container.RegisterType(typeof(IFilter_MediaByCasingRepository), typeof(Filter_MediaByCasingRepository));
            // This line and the six after it use fully qualified implementation names from
            // CYSADEX.Data.DataAccess.Implementations, a namespace not listed in the using
            // directives. Without the prefix these names would not resolve from the imported
            // namespaces.
            container.RegisterType(typeof(IFilter_MFRepository), typeof(CYSADEX.Data.DataAccess.Implementations.Filter_MFRepository));
            container.RegisterType(typeof(IFilter_MPRepository), typeof(CYSADEX.Data.DataAccess.Implementations.Filter_MPRepository));
            container.RegisterType(typeof(IFilter_SCFRepository), typeof(CYSADEX.Data.DataAccess.Implementations.Filter_SCFRepository));
            container.RegisterType(typeof(IFilter_SIFRepository), typeof(CYSADEX.Data.DataAccess.Implementations.Filter_SIFRepository));
            container.RegisterType(typeof(IFilter_TFMRepository), typeof(CYSADEX.Data.DataAccess.Implementations.Filter_TFMRepository));
            container.RegisterType(typeof(IFilter_TFWRepository), typeof(CYSADEX.Data.DataAccess.Implementations.Filter_TFWRepository));
            container.RegisterType(typeof(IFilter_UCARepository), typeof(CYSADEX.Data.DataAccess.Implementations.Filter_UCARepository));
            // Registrations are keyed by interface type alone, with no name argument. Adding a
            // second line for any interface already in this method would silently replace the
            // earlier mapping.
            container.RegisterType(typeof(IFilter_Units_DataRepository), typeof(Filter_Units_DataRepository));
            container.RegisterType(typeof(IFireDamper_GewichtRepository), typeof(FireDamper_GewichtRepository));
            container.RegisterType(typeof(IFireDampers_Acoustic_DataRepository), typeof(FireDampers_Acoustic_DataRepository));
            container.RegisterType(typeof(IFireDamper_KoeffRepository), typeof(FireDamper_KoeffRepository));
            container.RegisterType(typeof(IFireSmokeProtection_Dampers_Aerodynamic_DataRepository), typeof(FireSmokeProtection_Dampers_Aerodynamic_DataRepository));
            container.RegisterType(typeof(IGrilles_Acoustic_DataRepository), typeof(Grilles_Acoustic_DataRepository));
            container.RegisterType(typeof(IGrilles_Aerodynamic_DataRepository), typeof(Grilles_Aerodynamic_DataRepository));
            container.RegisterType(typeof(IJZ_AnbauteileRepository), typeof(JZ_AnbauteileRepository));
            container.RegisterType(typeof(IJZ_BerechnungRepository), typeof(JZ_BerechnungRepository));
            container.RegisterType(typeof(IJZ_DrehmomentRepository), typeof(JZ_DrehmomentRepository));
            container.RegisterType(typeof(IJZ_MaxDifferenzdruckRepository), typeof(JZ_MaxDifferenzdruckRepository));
            container.RegisterType(typeof(IJZ_SystematikRepository), typeof(JZ_SystematikRepository));
            container.RegisterType(typeof(IJZ_TechnischeDatenRepository), typeof(JZ_TechnischeDatenRepository));
            // MarketArea and MarketAreaMapping are separate interfaces, so each has its own
            // registration. Resolving one never yields the other's implementation.
            container.RegisterType(typeof(IMarketAreaRepository), typeof(MarketAreaRepository));
            container.RegisterType(typeof(IMarketAreaMappingRepository), typeof(MarketAreaMappingRepository));
            container.RegisterType(typeof(IMediumRepository), typeof(MediumRepository));
            container.RegisterType(typeof(IMultileafDampers_Acoustic_DataRepository), typeof(MultileafDampers_Acoustic_DataRepository));
            // NodeDescription and NodeDescriptionByMarketArea are registered independently. A
            // class whose constructor asks for either one receives its own new instance on each
            // resolution.
            container.RegisterType(typeof(INodeDescriptionRepository), typeof(NodeDescriptionRepository));
            container.RegisterType(typeof(INodeDescriptionByMarketAreaRepository), typeof(NodeDescriptionByMarketAreaRepository));
            container.RegisterType(typeof(IParticulate_Diffusers_DataRepository), typeof(Particulate_Diffusers_DataRepository));
            container.RegisterType(typeof(IOrderCodePartRepository), typeof(OrderCodePartRepository));
            container.RegisterType(typeof(IOrderCodeOptionRepository), typeof(OrderCodeOptionRepository));
            container.RegisterType(typeof(IOrderCodeRepository), typeof(OrderCodeRepository));
            // IFilters_Media_DataRepository here and IFilter_MediaRepository a few lines below are
            // distinct interface types, not a duplicate. Both registrations stay in effect.
            container.RegisterType(typeof(IFilters_Media_DataRepository), typeof(Filters_Media_DataRepository));
            container.RegisterType(typeof(IFilterTypeRepository), typeof(FilterTypeRepository));
            container.RegisterType(typeof(IRangeRepository), typeof(RangeRepository));
            container.RegisterType(typeof(IFilter_MediaRepository), typeof(Filter_MediaRepository));
            container.RegisterType(typeof(IFilter_KSFRepository), typeof(Filter_KSFRepository));
            container.RegisterType(typeof(IRulesRepository), typeof(RulesRepository));
            container.RegisterType(typeof(ISeparatorRepository), typeof(SeparatorRepository));
            container.RegisterType(typeof(ISerieRepository), typeof(SerieRepository));
            // The product factory of the generic products and what it asks for.
            container.RegisterType<IAccessoryGroupDefinitionSerieRepository, CYSADEX.Data.EFCore.AccessoryGroupDefinitionSerieRepository>();
            // The implementation is fully qualified even though its namespace is imported. A class
            // with the same simple name, SeriesAccessoriesRepository, is registered from
            // CYSADEX.Business.Product.Accessories.Repositories two lines below, so the prefix
            // keeps the two apart.
            container.RegisterType<ISeriesAccessoriesRepository, CYSADEX.Data.EFCore.Repositories.SeriesAccessoriesRepository>();
            container.RegisterType<CYSADEX.Business.Product.Accessories.Repositories.IAccessoryGroupDefinitionsRepository, CYSADEX.Business.Product.Accessories.Repositories.AccessoryGroupDefinitionsRepository>();
            // ISeriesAccessoriesMixedRepository maps to the business-layer
            // SeriesAccessoriesRepository, not the EF Core class of the same simple name above.
            // Swapping the namespace prefixes would change which class every consumer of this
            // interface receives.
            container.RegisterType<CYSADEX.Business.Product.Accessories.Repositories.ISeriesAccessoriesMixedRepository, CYSADEX.Business.Product.Accessories.Repositories.SeriesAccessoriesRepository>();
            // The generic RegisterType overload is used from here to the product factory. A
            // pairing where the implementation does not implement the interface fails at compile
            // time instead of at resolution.
            container.RegisterType<CYSADEX.Business.Product.IAccessoryEnumeratorFactory, CYSADEX.Business.Product.AccessoryEnumeratorFactory>();
            // CountryProvider comes from the imported namespaces, so no prefix is needed. Like
            // every mapping here, it is created anew each time it is resolved.
            container.RegisterType<ICountryProvider, CountryProvider>();
            // Unity builds ProductFactory through constructor injection when IProductFactory is
            // resolved. Each constructor parameter must be registered here, or elsewhere in the
            // container, or be a concrete type Unity can build, by the time of that first resolve.
            container.RegisterType<CYSADEX.Business.Product.IProductFactory, CYSADEX.Business.Product.ProductFactory>();
            // The typeof form resumes here for the remaining repositories. Its behaviour matches
            // the generic form except for the missing compile-time check that the implementation
            // fits the interface.
            container.RegisterType(typeof(ISignatureRepository), typeof(SignatureRepository));
            container.RegisterType(typeof(ISmokeDamper_TechnicalDataRepository), typeof(SmokeDamper_TechnicalDataRepository));
            container.RegisterType(typeof(ISmokeExtractDampers_Acoustic_DataRepository), typeof(SmokeExtractDampers_Acoustic_DataRepository));
            container.RegisterType(typeof(ISpecificationTextsRepository), typeof(SpecificationTextsRepository));
            container.RegisterType(typeof(ITechnicalDataMappingRepository), typeof(TechnicalDataMappingRepository));
            container.RegisterType(typeof(ITJN_KoeffizientenRepository), typeof(TJN_KoeffizientenRepository));
            container.RegisterType(typeof(ITJN_KorrekturwerteRepository), typeof(TJN_KorrekturwerteRepository));
            container.RegisterType(typeof(ITJN_MassangabenRepository), typeof(TJN_MassangabenRepository));
            // As on the Britevel line further down, the interface and implementation names do not
            // share a stem. Resolving ITNC_AccessoriesRepository yields an
            // ELNOLOR_AccessoriesRepository because of this explicit pairing.
            container.RegisterType(typeof(ITNC_AccessoriesRepository), typeof(ELNOLOR_AccessoriesRepository));
            container.RegisterType(typeof(ITranslationsRepository), typeof(TranslationsRepository));
            container.RegisterType(typeof(IVDICategoryRepository), typeof(VDICategoryRepository));
            container.RegisterType(typeof(IVDIPartRepository), typeof(VDIPartRepository));
            container.RegisterType(typeof(IVFC_Volumeflows_VFLRepository), typeof(VFC_Volumeflows_VFLRepository));
            container.RegisterType(typeof(IVolumeflowcontrollers_Acoustic_DataRepository), typeof(Volumeflowcontrollers_Acoustic_DataRepository));
            container.RegisterType(typeof(IVolumeflowcontrollers_Basic_Unit_C_ValuesRepository), typeof(Volumeflowcontrollers_Basic_Unit_C_ValuesRepository));
            container.RegisterType(typeof(IVolumeflowcontrollers_ControllerRepository), typeof(Volumeflowcontrollers_ControllerRepository));
            // WG_Berechnung and WG_TechnischeDaten sit beside the JZ and TJN groups above. Each is
            // still an independent registration with no link to the others in the container.
            container.RegisterType(typeof(IWG_BerechnungRepository), typeof(WG_BerechnungRepository));
            container.RegisterType(typeof(IWG_TechnischeDatenRepository), typeof(WG_TechnischeDatenRepository));
            container.RegisterType(typeof(IXCube_DataCompilationRepository), typeof(XCube_DataCompilationRepository));
            container.RegisterType(typeof(IXCube_HeaterCooler_DimensionsRepository), typeof(XCube_HeaterCooler_DimensionsRepository));
            container.RegisterType(typeof(IXCube_VWerteRepository), typeof(XCube_VWerteRepository));
            container.RegisterType(typeof(IXGrille_KoeffizientenRepository), typeof(XGrille_KoeffizientenRepository));
            container.RegisterType(typeof(IXGrille_VolumenstromRepository), typeof(XGrille_VolumenstromRepository));
            container.RegisterType(typeof(IXGrille_WurfweiteRepository), typeof(XGrille_WurfweiteRepository));
            // This DID614 capacity mapping sits apart from the DID614 acoustic and aerodynamic
            // lines near the top. Registration order does not affect resolution, so its position
            // has no effect.
            container.RegisterType(typeof(IAWSExt_DID614_CapacityDataRepository), typeof(AWSExt_DID614_CapacityDataRepository));
            container.RegisterType(typeof(IProducts_Weight_DataRepository), typeof(Products_Weight_DataRepository));
            container.RegisterType(typeof(IFanCoilUnits_Fan_DataRepository), typeof(FanCoilUnits_Fan_DataRepository));
            // Each remaining line adds one more transient mapping. A new repository needs its own
            // line here, or elsewhere in the container, before any class that takes it in its
            // constructor can be resolved.
            container.RegisterType(typeof(IWeatherLouvres_DataRepository), typeof(WeatherLouvres_DataRepository));
            // The interface and implementation names differ here. Unity maps by the types given,
            // not by naming pattern, so renaming either type means updating this line. Resolving
            // IBritevelLibraryDataRepository yields a BritevelLibraryRepository.
            container.RegisterType(typeof(IBritevelLibraryDataRepository), typeof(BritevelLibraryRepository));
            // This is the final registration before the region ends. Once the method returns, the
            // caller's container holds all these mappings, and any later registration of the same
            // interface in another part of the container would override it.
            container.RegisterType(typeof(IProductWizardSearchResultingListStructureRepository), typeof(ProductWizardSearchResultingListStructureRepository));

            #endregion
        }
    }
}
