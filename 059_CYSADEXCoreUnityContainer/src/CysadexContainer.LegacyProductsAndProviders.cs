#if PRODUCTGROUP_JALOUSIE_DATA
using CYSADEX.Productgroup.Jalousie.Data;
#endif
#if PRODUCTGROUP_FIREDAMPERSEU_DATA
using CYSADEX.Productgroup.FireDampersEU.Data;
#endif
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.EFCore.Repositories;
using CYSADEX.Core.Model.Constrain;
using CYSADEX.Core.Model.Constrain.ActionClasses;
#if PRODUCTGROUP
using CYSADEX.Productgroup.Services;
#endif
using CYSADEX.Core.Services;
using CYSADEX.Core.Services.UI;

using Unity;
using Unity.Lifetime;

using CYSADEX.Data.EFCore.Interfaces;

namespace CYSADEX.Core.Unity.Container
{
    public static partial class CysadexContainer
    {
        /// <summary>
        /// Maps each product-data repository interface to its implementation. With no lifetime
        /// manager each resolve creates a new repository instance, so no state is shared between
        /// resolves. A later registration of the same interface overrides an earlier one.
        /// </summary>
        private static void InitializeLegacyProducts(ref UnityContainer container)
        {
            container.RegisterType<IADD_ProcondifRepository, ADD_ProcondifRepository>();
            container.RegisterType<IADDExt_AeroDynamicDataRepository, ADDExt_AeroDynamicDataRepository>();
            container.RegisterType<IAeroDynamicDataRepository, AeroDynamicDataRepository>();
            container.RegisterType<IAK_NozzlesRepository, AK_NozzlesRepository>();
            container.RegisterType<IAWS_AeroDynamicDataRepository, AWS_AeroDynamicDataRepository>();
            container.RegisterType<IAWSExt_DID614_KoeffizientenVFL2Repository, AWSExt_DID614_KoeffizientenVFL2Repository>();
            container.RegisterType<IBEMASSUNGRepository, BEMASSUNGRepository>();
            container.RegisterType<IDIDRepository, DIDRepository>();
            container.RegisterType<IdpRepository, DpRepository>();
            container.RegisterType<IdplwaRepository, DplwaRepository>();
            container.RegisterType<IDR_AeroDynamicsDataRepository, DR_AeroDynamicsDataRepository>();
            container.RegisterType<IDR_JetAngleFactorRepository, DR_JetAngleFactorRepository>();
            container.RegisterType<IDR_JetAnglesRepository, DR_JetAnglesRepository>();
            container.RegisterType<IDR_VRoomMaxRepository, DR_VRoomMaxRepository>();
            container.RegisterType<IH1Repository, H1Repository>();
            container.RegisterType<IETRepository, ETRepository>();
            container.RegisterType<IFireDampers_DataRepository, FireDampers_DataRepository>();
            container.RegisterType<IHeatExchangerRepository, HeatExchangerRepository>();
            container.RegisterType<IKNozzlesRepository, KNozzlesRepository>();
            container.RegisterType<IKORRRepository, KORRRepository>();
            container.RegisterType<ILaendercodesRepository, LaendercodesRepository>();
            container.RegisterType<INozzlesRepository, NozzlesRepository>();
            container.RegisterType<IPhotosRepository, PhotosRepository>();
            container.RegisterType<IOrdercodeOptionsRepository, OrdercodeOptionsRepository>();
            container.RegisterType<ILNNozzlesRepository, LNNozzlesRepository>();
            container.RegisterType<IQLD_AeroDynamicsDataRepository, QLD_AeroDynamicsDataRepository>();
            container.RegisterType<IQLD_Regression_octavebandRepository, QLD_Regression_octavebandRepository>();
            container.RegisterType<IQL_NozzlesRepository, QL_NozzlesRepository>();
            container.RegisterType<IRALNameRepository, RALNameRepository>();
            container.RegisterType<IDefaultOrdercodeRepository, DefaultOrdercodeRepository>();
            container.RegisterType<IRALRepository, RALRepository>();
            container.RegisterType<ISIL_AeroDynamicDataRepository, SIL_AeroDynamicDataRepository>();
            container.RegisterType<ISIL_MeasuredValuesRepository, SIL_MeasuredValuesRepository>();
            container.RegisterType<ISIL_SpecificationsRepository, SIL_SpecificationsRepository>();
            container.RegisterType<IVFC_Acoustic_CoefficientsRepository, VFC_Acoustic_CoefficientsRepository>();
            container.RegisterType<IVFC_ComponentsForSeriesRepository, VFC_ComponentsForSeriesRepository>();
            container.RegisterType<IVFC_ComponentsRepository, VFC_ComponentsRepository>();
            container.RegisterType<IVFC_DefaultComponentFilterRepository, VFC_DefaultComponentFilterRepository>();
            container.RegisterType<IVFC_OptionsRepository, VFC_OptionsRepository>();
            container.RegisterType<IVFC_SeriesRepository, VFC_SeriesRepository>();
            container.RegisterType<IVFC_SilencersRepository, VFC_SilencersRepository>();
            container.RegisterType<IVFC_SpectralRepository, VFC_SpectralRepository>();
            container.RegisterType<IVFC_SystemAttenuationRepository, VFC_SystemAttenuationRepository>();
            container.RegisterType<IVH1Repository, VH1Repository>();
            container.RegisterType<IXCube_HeaterCooler_ValveRepository, XCube_HeaterCooler_ValveRepository>();
            container.RegisterType<IProductWizardSearchOCstructureRepository, ProductWizardSearchOCstructureRepository>();
            container.RegisterType<IProductWizardSearchOptionsRepository, ProductWizardSearchOptionsRepository>();
            container.RegisterType<IProductWizardSearchTypesRepository, ProductWizardSearchTypesRepository>();
            container.RegisterType<IProductWizardSelectionCriteriaRepository, ProductWizardSelectionCriteriaRepository>();
            container.RegisterType<ILabControlWizardResults_Repository, LabControlWizardResults_Repository>();
            container.RegisterType<IProductWizardSearch_1_TypesRepository, ProductWizardSearch_1_TypesRepository>();
            container.RegisterType<IProductWizardSearch_2_UnitVariantsRepository, ProductWizardSearch_2_UnitVariantsRepository>();
            container.RegisterType<IProductWizardSearch_3_ControlComponentsRepository, ProductWizardSearch_3_ControlComponentsRepository>();
            container.RegisterType<IProductWizardSearch_SilencerVariantsRepository, ProductWizardSearch_SilencerVariantsRepository>();
            container.RegisterType<IProductWizardSearch_1_SilencerTypesRepository, ProductWizardSearch_1_SilencerTypesRepository>();
            container.RegisterType<IProductWizardSearch_2_SilencerVariantsRepository, ProductWizardSearch_2_SilencerVariantsRepository>();
            container.RegisterType<IProductWizardSearchResultingListStructureRepository, ProductWizardSearchResultingListStructureRepository>();
        }

        /// <summary>
        /// Registers the repositories for product definitions, standard variants, replication
        /// settings, order-code option references and iterator definitions. These use the same
        /// per-resolve lifetime as the repositories above.
        /// </summary>
        private static void InitializeIRepository(ref UnityContainer container)
        {
            container.RegisterType<IProductDefinitionRepository, ProductDefinitionRepository>();
            container.RegisterType<IStandardVariantsRepository, StandardVariantsRepository>();
            container.RegisterType<IReplicationSettingRepository, ReplicationSettingRepository>();
			container.RegisterType<IOrderCodeOptionReferenceRepository, OrderCodeOptionReferenceRepository>();
            container.RegisterType<IProductIteratorDefinitionRepository, ProductIteratorDefinitionRepository>();
            container.RegisterType<IIteratorKindRepository, IteratorKindRepository>();
        }

        /// <summary>
        /// Every consumer of IDataService gets a new DataService instance on each resolve, because
        /// no lifetime manager is given.
        /// </summary>
        private static void InitializeProviders(ref UnityContainer container)
        {
#if PRODUCTGROUP
            container.RegisterType<IDataService, DataService>();
#endif
        }

        /// <summary>
        /// Registers the rule parser and every order-code rule action. Actions are named
        /// registrations of IOCAction, so each one is resolved by its string key, and renaming a
        /// key breaks every rule that refers to the old name.
        /// </summary>
        private static void InitializeOrdercodeRuleActions(ref UnityContainer container)
        {
            // A PerThreadLifetimeManager gives each thread its own RuleParser and reuses that
            // instance on the same thread. Any state the parser holds therefore carries over
            // between parses on one thread and is never shared with another thread.
            container.RegisterType(typeof(RuleParser), new PerThreadLifetimeManager());

            // These keys are the verbs the rule parser resolves. Registering the same key twice
            // silently replaces the earlier mapping, so each key here must stay unique.
            container.RegisterType(typeof(IOCAction), typeof(ApplyRuleAction), "ApplyRule");
            container.RegisterType(typeof(IOCAction), typeof(SetOptRangeAction), "SetOptRange");
            container.RegisterType(typeof(IOCAction), typeof(SetOptParamRangeAction), "SetOptParamRange");
            container.RegisterType(typeof(IOCAction), typeof(SetCalculatedOptRangeAction), "SetCalculatedOptRange");
            container.RegisterType(typeof(IOCAction), typeof(SetRangeAction), "SetRange");
            container.RegisterType(typeof(IOCAction), typeof(SetSignatureAction), "SetSignature");
            container.RegisterType(typeof(IOCAction), typeof(SetCalculatedSignatureAction), "SetCalculatedSignature");
            container.RegisterType(typeof(IOCAction), typeof(SetStateAction), "SetState");
            container.RegisterType(typeof(IOCAction), typeof(SetTitleAction), "SetTitle");
            // The key does not match the class name. Rules refer to "SetGeo", so the key has to
            // stay as written even if the class is renamed.
            container.RegisterType(typeof(IOCAction), typeof(SetVdiMainGeometryAction), "SetGeo");
            // "SetRef" and "Set920" map to two different VDI reference actions, so swapping the
            // keys would change which action a rule runs.
            container.RegisterType(typeof(IOCAction), typeof(AddVdiReferencesAction), "SetRef");
            container.RegisterType(typeof(IOCAction), typeof(AddVdiRefAction), "Set920");

            #region Actions
            // Product-group actions carry their group name as a prefix, for example "Jalousie." or
            // "FireDampersEU.". This keeps their keys distinct from the core callback keys below.
#if PRODUCTGROUP_JALOUSIE_DATA
            container.RegisterType<IOCAction, WGKHeightLimitAction>("Jalousie.WGKHeightLimitAction");
            container.RegisterType<IOCAction, AreaLimit4m2Action>("Jalousie.AreaLimit4m2Action");
            container.RegisterType<IOCAction, UpdateAttachmentsStateAction>("Jalousie.UpdateAttachmentsStateAction");
            container.RegisterType<IOCAction, AdjustIntermediateSize>("Jalousie.AdjustIntermediateSize");
#endif
            // The prefixed "FireDampersEU.UpdateAttachmentsAction" and the unprefixed
            // "FireDampersUpdateAttachmentsAction" on the next registration are separate keys
            // bound to different classes. Both have to stay registered for rules that name either
            // one.
#if PRODUCTGROUP_FIREDAMPERSEU_DATA
            container.RegisterType<IOCAction, UpdateAttachmentsAction>("FireDampersEU.UpdateAttachmentsAction");
#endif

            // The callback actions are written with fully qualified type names, which pins each
            // registration to the CallBack namespace.
            container.RegisterType<IOCAction, CYSADEX.Core.Model.Constrain.CallBack.FireDampersUpdateAttachmentsAction>("FireDampersUpdateAttachmentsAction");
            // The key strings keep "Futher" exactly as spelled because they are resolved by exact
            // name. For these three keys the "Action" suffix of the class name is also dropped.
            container.RegisterType<IOCAction, CYSADEX.Core.Model.Constrain.CallBack.VSDFutherDiffuserDetailFaceLengthAction>("VSDFutherDiffuserDetailFaceLength");
            container.RegisterType<IOCAction, CYSADEX.Core.Model.Constrain.CallBack.VSDFutherDiffuserDetailXLengthAction>("VSDFutherDiffuserDetailXLength");
            container.RegisterType<IOCAction, CYSADEX.Core.Model.Constrain.CallBack.VSDFutherDiffuserDetailCLengthAction>("VSDFutherDiffuserDetailCLength");
            container.RegisterType<IOCAction, CYSADEX.Core.Model.Constrain.CallBack.VolumeflowcontrollerVolumeflowsRangesAction>("VolumeflowcontrollerVolumeflowsRangesAction");
            container.RegisterType<IOCAction, CYSADEX.Core.Model.Constrain.CallBack.VolumeflowSystemsVolumeflowsRangesAction>("VolumeflowSystemsVolumeflowsRangesAction");
            container.RegisterType<IOCAction, CYSADEX.Core.Model.Constrain.CallBack.AttenuatorAirwayWidthAndNoOfSplittersAction>("AttenuatorAirwayWidthAndNoOfSplittersAction");
            container.RegisterType<IOCAction, CYSADEX.Core.Model.Constrain.CallBack.WeatherLouvreHmaxAction>("WeatherLouvreHmaxAction");
            container.RegisterType<IOCAction, CYSADEX.Core.Model.Constrain.CallBack.ATUVolumeflowRangesAction>("ATUVolumeflowRangesAction");

            container.RegisterType<IOCAction, CYSADEX.Core.Model.Constrain.CallBack.ProductSetUnitAction>("ProductSetUnitAction");            
            #endregion
        }
    }
}
