using Unity;
using Unity.Injection;
using Unity.Lifetime;
using CYSADEX.Core.Services;
using CYSADEX.Core.Services.UI.Converter;
using CYSADEX.Core.Services.UI.Impl;
using CYSADEX.Core.Services.UI.Impl.Converter;
#if PRODUCTGROUP_AIRDIFFUSER_DATA
using CYSADEX.Productgroup.AirDiffuser.Data;
#endif
#if PRODUCTGROUP_AIRWATERSYSTEMS_DATA
using CYSADEX.Productgroup.AirWaterSystems.Data;
#endif
#if PRODUCTGROUP_AIRWATERSYSTEMSEXT_DATA
using CYSADEX.Productgroup.AirWaterSystemsExt.Data;
#endif
#if PRODUCTGROUP_FILTEREXT_DATA
using CYSADEX.Productgroup.FilterExt.Data;
#endif
#if PRODUCTGROUP_FIREDAMPERSEU_DATA
using CYSADEX.Productgroup.FireDampersEU.Data;
#endif
#if PRODUCTGROUP_GENERICADAPTER
using CYSADEX.Productgroup.GenericAdapter.Converter;
#endif
#if PRODUCTGROUP_JALOUSIE_DATA
using CYSADEX.Productgroup.Jalousie.Data;
#endif
#if PRODUCTGROUP_LABCONTROL_ACCESSORIES
using CYSADEX.Productgroup.LabControl.Accessories;
#endif
#if PRODUCTGROUP_LABCONTROL_DATA
using CYSADEX.Productgroup.LabControl.Data;
#endif
#if PRODUCTGROUP_LABCONTROL_WIZARDS
using CYSADEX.Productgroup.LabControl.Wizards;
#endif
#if PRODUCTGROUP_SILENCERS_DATA
using CYSADEX.Productgroup.Silencers.Data;
#endif
#if PRODUCTGROUP_JALLEDOR_WIZARDS
using CYSADEX.Productgroup.JalleDor.Wizards;
#endif
#if PRODUCTGROUP_XCUBE_DATA
using CYSADEX.Productgroup.XCube.Data;
#endif

namespace CYSADEX.Core.Unity.Container
{
    public static partial class CysadexContainer
    {
        #region Methods
        /// <summary>
        /// Registers every project item converter under its own name, then builds the single
        /// conversion service from a fixed, ordered selection of them. All named registrations must
        /// come before the service region, because that region resolves them right away rather than
        /// on first use.
        /// </summary>
        private static void InitializeItemConverters(ref UnityContainer container)
        {
            #region ProjectItemConverters
            // DataTypes holds full type names as plain strings, not Type objects. Renaming or
            // moving a data class therefore does not fail the build. The string has to be updated
            // by hand to keep matching saved items. The Title, Message and Action values are
            // resource keys, not display text. This entry reuses the AirWaterSystemsRemover keys,
            // so editing those texts changes what both converters show.
#if PRODUCTGROUP_FILTEREXT_DATA
            container.RegisterType<IProjectItemConverter, TFMRemover>(
                      "TFMRemover",
                      new InjectionProperty("Id", "TFMRemover"),
                      new InjectionProperty("DataTypes", new string[] { "CYSADEX.Productgroup.LabControl.Accessories.Data.LabControlAccessoriesData" }),
                      new InjectionProperty("Title", "ProjectItemConverter.AirWaterSystemsRemover.Title"),
                      new InjectionProperty("Message", "ProjectItemConverter.AirWaterSystemsRemover.Message"),
                      new InjectionProperty("Action", "ProjectItemConverter.AirWaterSystemsRemover.Action"));
#endif

            // This entry and the next claim the same data type and use the same message keys. They
            // differ only in converter class and name. In the service list AirWaterSystemsRemover
            // comes first and AWSUKRemover much later.
#if PRODUCTGROUP_AIRWATERSYSTEMS_DATA
            container.RegisterType<IProjectItemConverter, AWSUKRemover>(
                      "AWSUKRemover",
                      new InjectionProperty("Id", "AWSUKRemover"),
                      new InjectionProperty("DataTypes", new string[] { "CYSADEX.Productgroup.AirWaterSystems.Data.AirWaterSystemsData" }),
                      new InjectionProperty("Title", "ProjectItemConverter.AirWaterSystemsRemover.Title"),
                      new InjectionProperty("Message", "ProjectItemConverter.AirWaterSystemsRemover.Message"),
                      new InjectionProperty("Action", "ProjectItemConverter.AirWaterSystemsRemover.Action"));
#endif

            // This is the first entry in the service list, ahead of every filter, fire damper and
            // generic converter.
#if PRODUCTGROUP_AIRWATERSYSTEMSEXT_DATA
            container.RegisterType<IProjectItemConverter, AirWaterSystemsRemover>(
                      "AirWaterSystemsRemover",
                      new InjectionProperty("Id", "AirWaterSystemsRemover"),
                      new InjectionProperty("DataTypes", new string[] { "CYSADEX.Productgroup.AirWaterSystems.Data.AirWaterSystemsData" }),
                      new InjectionProperty("Title", "ProjectItemConverter.AirWaterSystemsRemover.Title"),
                      new InjectionProperty("Message", "ProjectItemConverter.AirWaterSystemsRemover.Message"),
                      new InjectionProperty("Action", "ProjectItemConverter.AirWaterSystemsRemover.Action"));
#endif

            // RemoveItemConverter is a general class configured here only by its injected values.
            // The same class is registered again as "AirDiffuserRoomWizardPre22Remover". Each name
            // yields a separately configured instance. The data type namespace here is
            // CYSADEX.Productgroup.Filter, not FilterExt.
            container.RegisterType<IProjectItemConverter, RemoveItemConverter>(
                      "FilterRemover",
                      new InjectionProperty("Id", "FilterRemover"),
                      new InjectionProperty("DataTypes", new string[] { "CYSADEX.Productgroup.Filter.FilterData" }),
                      new InjectionProperty("Title", "ProjectItemConverter.FilterRemover.Title"),
                      new InjectionProperty("Message", "ProjectItemConverter.FilterRemover.Message"),
                      new InjectionProperty("Action", "ProjectItemConverter.FilterRemover.Action"));

            // The DataAssembly pin restricts this remover to TFCHEPAFilterData from the named
            // assembly version. FilterExtTFCAirnamicConverter and FilterToGenericConverter list
            // the same type without a pin. In the service list this remover is placed before both
            // of them.
#if PRODUCTGROUP_FILTEREXT_DATA
            container.RegisterType<IProjectItemConverter, FilterExtTFCRemover>(
                      "FilterExtTFCRemover",
                      new InjectionProperty("Id", "FilterExtTFCRemover"),
                      new InjectionProperty("DataTypes", new string[] { "CYSADEX.Productgroup.FilterExt.Data.TFCHEPAFilterData" }),
                      new InjectionProperty("DataAssembly", "CYSADEX.Productgroup.FilterExt.Data, Version=2.1.0.0, Culture=neutral, PublicKeyToken=null"),
                      new InjectionProperty("Title", "ProjectItemConverter.FilterRemover.Title"),
                      new InjectionProperty("Message", "ProjectItemConverter.FilterRemover.Message"),
                      new InjectionProperty("Action", "ProjectItemConverter.FilterRemover.Action"));

            // This entry has no DataAssembly, unlike the remover registered just before for the
            // same type. It uses its own FilterSubItemConverter message keys.
            container.RegisterType<IProjectItemConverter, FilterExtTFCAirnamicConverter>(
                      "FilterExtTFCAirnamicConverter",
                      new InjectionProperty("Id", "FilterExtTFCAirnamicConverter"),
                      new InjectionProperty("DataTypes", new string[] { "CYSADEX.Productgroup.FilterExt.Data.TFCHEPAFilterData" }),
                      new InjectionProperty("Title", "ProjectItemConverter.FilterSubItemConverter.Title"),
                      new InjectionProperty("Message", "ProjectItemConverter.FilterSubItemConverter.Message"),
                      new InjectionProperty("Action", "ProjectItemConverter.FilterSubItemConverter.Action"));

            // The two media data types listed here also appear in FilterToGenericConverter. In the
            // service list this remover comes well before that converter.
            container.RegisterType<IProjectItemConverter, FilterExtSimpleRemover>(
                      "FilterExtSimpleRemover",
                      new InjectionProperty("Id", "FilterExtSimpleRemover"),
                      new InjectionProperty("DataTypes", new string[] {
                                                                        "CYSADEX.Productgroup.FilterExt.Data.FilterMediaData",
                                                                        "CYSADEX.Productgroup.FilterExt.Data.PFCFilterMediaData"
                                                                      }),
                      new InjectionProperty("Title", "ProjectItemConverter.FilterRemover.Title"),
                      new InjectionProperty("Message", "ProjectItemConverter.FilterRemover.Message"),
                      new InjectionProperty("Action", "ProjectItemConverter.FilterRemover.Action"));
#endif


            // FkEuData is also listed by every FireDampersEU version step and by
            // FireDampersToGenericConverter. In the service list this remover is placed before all
            // of them.
#if PRODUCTGROUP_FIREDAMPERSEU_DATA
            container.RegisterType<IProjectItemConverter, FireDampersRemover>(
                      "FireDampersRemover",
                      new InjectionProperty("Id", "FireDampersRemover"),
                      new InjectionProperty("DataTypes", new string[] { "CYSADEX.Productgroup.FireDampersEU.Data.FkEuData" }),
                      new InjectionProperty("Title", "ProjectItemConverter.FireDampersRemover.Title"),
                      new InjectionProperty("Message", "ProjectItemConverter.FireDampersRemover.Message"),
                      new InjectionProperty("Action", "ProjectItemConverter.FireDampersRemover.Action"));

            // The data type namespace here is CYSADEX.Productgroup.FireDampers, not FireDampersEU.
            // This converter and the EU version steps share the FireDampersConverter message keys.
            container.RegisterType<IProjectItemConverter, FireDampersConverter>(
                      "FireDampersConverter",
                      new InjectionProperty("Id", "FireDampersConverter"),
                      new InjectionProperty("DataTypes", new string[] { "CYSADEX.Productgroup.FireDampers.Data.FireDampersData" }),
                      new InjectionProperty("Title", "ProjectItemConverter.FireDampersConverter.Title"),
                      new InjectionProperty("Message", "ProjectItemConverter.FireDampersConverter.Message"),
                      new InjectionProperty("Action", "ProjectItemConverter.FireDampersConverter.Action"));

            container.RegisterType<IProjectItemConverter, FireDampersEUConverter_210_To_211>(
                      "FireDampersEUConverter_210_To_211",
                      new InjectionProperty("Id", "FireDampersEUConverter_210_To_211"),
                      new InjectionProperty("DataTypes", new string[] { "CYSADEX.Productgroup.FireDampersEU.Data.FkEuData",
                                                                        "CYSADEX.Productgroup.FireDampersEU.Data.FksEuData", 
                                                                        "CYSADEX.Productgroup.FireDampersEU.Data.FkrsEuData",
                                                                        "CYSADEX.Productgroup.FireDampersEU.Data.FkrEuData" }),
                      new InjectionProperty("DataAssembly", "CYSADEX.Productgroup.FireDampersEU.Data, Version=2.1.0.0, Culture=neutral, PublicKeyToken=null"),
                      new InjectionProperty("Title", "ProjectItemConverter.FireDampersConverter.Title"),
                      new InjectionProperty("Message", "ProjectItemConverter.FireDampersConverter.Message"),
                      new InjectionProperty("Action", "ProjectItemConverter.FireDampersConverter.Action"));

            container.RegisterType<IProjectItemConverter, FireDampersEUConverter_211_To_213>(
                      "FireDampersEUConverter_211_To_213",
                      new InjectionProperty("Id", "FireDampersEUConverter_211_To_213"),
                      new InjectionProperty("DataTypes", new string[] { "CYSADEX.Productgroup.FireDampersEU.Data.FkEuData",
                                                                        "CYSADEX.Productgroup.FireDampersEU.Data.FkEuAirTransferData",
                                                                        "CYSADEX.Productgroup.FireDampersEU.Data.FksEuData", 
                                                                        "CYSADEX.Productgroup.FireDampersEU.Data.FkrsEuData",
                                                                        "CYSADEX.Productgroup.FireDampersEU.Data.FkrEuData" }),
                      new InjectionProperty("DataAssembly", "CYSADEX.Productgroup.FireDampersEU.Data, Version=2.1.1.0, Culture=neutral, PublicKeyToken=null"),
                      new InjectionProperty("Title", "ProjectItemConverter.FireDampersConverter.Title"),
                      new InjectionProperty("Message", "ProjectItemConverter.FireDampersConverter.Message"),
                      new InjectionProperty("Action", "ProjectItemConverter.FireDampersConverter.Action"));

            // The registration name and the Id property are separate strings. Unity looks the
            // converter up by the first, and the service list resolves by it. The Id is only
            // injected into the instance. Both are kept identical so the two cannot be confused.
            // Changing one alone leaves the service list and the converter's own Id out of step.
            container.RegisterType<IProjectItemConverter, FireDampersEUConverter_211_To_213>(
                      "FireDampersEUConverter_212_To_213",
                      new InjectionProperty("Id", "FireDampersEUConverter_212_To_213"),
                      new InjectionProperty("DataTypes", new string[] { "CYSADEX.Productgroup.FireDampersEU.Data.FkEuData",
                                                                        "CYSADEX.Productgroup.FireDampersEU.Data.FkEuAirTransferData",
                                                                        "CYSADEX.Productgroup.FireDampersEU.Data.FksEuData", 
                                                                        "CYSADEX.Productgroup.FireDampersEU.Data.FkrsEuData",
                                                                        "CYSADEX.Productgroup.FireDampersEU.Data.FkrEuData" }),
                      new InjectionProperty("DataAssembly", "CYSADEX.Productgroup.FireDampersEU.Data, Version=2.1.2.0, Culture=neutral, PublicKeyToken=null"),
                      new InjectionProperty("Title", "ProjectItemConverter.FireDampersConverter.Title"),
                      new InjectionProperty("Message", "ProjectItemConverter.FireDampersConverter.Message"),
                      new InjectionProperty("Action", "ProjectItemConverter.FireDampersConverter.Action"));

            container.RegisterType<IProjectItemConverter, FireDampersEUConverter_211_To_213>(
                      "FireDampersEUConverter_213_To_220",
                      new InjectionProperty("Id", "FireDampersEUConverter_213_To_220"),
                      new InjectionProperty("DataTypes", new string[] { "CYSADEX.Productgroup.FireDampersEU.Data.FkEuData",
                                                                        "CYSADEX.Productgroup.FireDampersEU.Data.FkEuAirTransferData",
                                                                        "CYSADEX.Productgroup.FireDampersEU.Data.FksEuData", 
                                                                        "CYSADEX.Productgroup.FireDampersEU.Data.FkrsEuData",
                                                                        "CYSADEX.Productgroup.FireDampersEU.Data.FkrEuData" }),
                      new InjectionProperty("DataAssembly", "CYSADEX.Productgroup.FireDampersEU.Data, Version=2.1.3.0, Culture=neutral, PublicKeyToken=null"),
                      new InjectionProperty("Title", "ProjectItemConverter.FireDampersConverter.Title"),
                      new InjectionProperty("Message", "ProjectItemConverter.FireDampersConverter.Message"),
                      new InjectionProperty("Action", "ProjectItemConverter.FireDampersConverter.Action"));

            container.RegisterType<IProjectItemConverter, FireDampersEUConverter_211_To_213>(
                      "FireDampersEUConverter_220_To_221",
                      new InjectionProperty("Id", "FireDampersEUConverter_220_To_221"),
                      new InjectionProperty("DataTypes", new string[] { "CYSADEX.Productgroup.FireDampersEU.Data.FkEuData",
                                                                        "CYSADEX.Productgroup.FireDampersEU.Data.FkEuAirTransferData",
                                                                        "CYSADEX.Productgroup.FireDampersEU.Data.FksEuData", 
                                                                        "CYSADEX.Productgroup.FireDampersEU.Data.FkrsEuData",
                                                                        "CYSADEX.Productgroup.FireDampersEU.Data.FkrEuData" }),
                      new InjectionProperty("DataAssembly", "CYSADEX.Productgroup.FireDampersEU.Data, Version=2.2.0.0, Culture=neutral, PublicKeyToken=null"),
                      new InjectionProperty("Title", "ProjectItemConverter.FireDampersConverter.Title"),
                      new InjectionProperty("Message", "ProjectItemConverter.FireDampersConverter.Message"),
                      new InjectionProperty("Action", "ProjectItemConverter.FireDampersConverter.Action"));

            container.RegisterType<IProjectItemConverter, FireDampersEUConverter_211_To_213>(
                      "FireDampersEUConverter_221_To_222",
                      new InjectionProperty("Id", "FireDampersEUConverter_221_To_222"),
                      new InjectionProperty("DataTypes", new string[] { "CYSADEX.Productgroup.FireDampersEU.Data.FkEuData",
                                                                        "CYSADEX.Productgroup.FireDampersEU.Data.FkEuAirTransferData",
                                                                        "CYSADEX.Productgroup.FireDampersEU.Data.FksEuData", 
                                                                        "CYSADEX.Productgroup.FireDampersEU.Data.FkrsEuData",
                                                                        "CYSADEX.Productgroup.FireDampersEU.Data.FkrEuData" }),
                      new InjectionProperty("DataAssembly", "CYSADEX.Productgroup.FireDampersEU.Data, Version=2.2.1.0, Culture=neutral, PublicKeyToken=null"),
                      new InjectionProperty("Title", "ProjectItemConverter.FireDampersConverter.Title"),
                      new InjectionProperty("Message", "ProjectItemConverter.FireDampersConverter.Message"),
                      new InjectionProperty("Action", "ProjectItemConverter.FireDampersConverter.Action"));
#endif

            // JalousieData is also claimed by JalousieToGenericConverter. That converter comes
            // much later in the service list than this remover.
#if PRODUCTGROUP_JALOUSIE_DATA
            container.RegisterType<IProjectItemConverter, JalousieALRemover>(
                      "JalousieALRemover",
                      new InjectionProperty("Id", "JalousieALRemover"),
                      new InjectionProperty("DataTypes", new string[] { "CYSADEX.Productgroup.Jalousie.Data.JalousieData" }),
                      new InjectionProperty("Title", "ProjectItemConverter.JalousieALRemover.Title"),
                      new InjectionProperty("Message", "ProjectItemConverter.JalousieALRemover.Message"),
                      new InjectionProperty("Action", "ProjectItemConverter.JalousieALRemover.Action"));
#endif

            // This entry and "RN-D-P1-Remover" share the XK0Remover message keys and claim
            // LabControlData, as does LabControlToGenericConverter. "LabControlXK0Remover" is the
            // last entry of the service list, after LabControlToGenericConverter.
#if PRODUCTGROUP_LABCONTROL_DATA
            container.RegisterType<IProjectItemConverter, XK0_RemoveItemConverter>(
                      "LabControlXK0Remover",
                      new InjectionProperty("Id", "LabControlXK0Remover"),
                      new InjectionProperty("DataTypes", new string[] { "CYSADEX.Productgroup.LabControl.Data.LabControlData" }),
                      new InjectionProperty("Title", "ProjectItemConverter.XK0Remover.Title"),
                      new InjectionProperty("Message", "ProjectItemConverter.XK0Remover.Message"),
                      new InjectionProperty("Action", "ProjectItemConverter.XK0Remover.Action"));

            // The registration name contains hyphens. The matching Resolve call in the service
            // list must repeat it character for character.
            container.RegisterType<IProjectItemConverter, RNConverter>(
                      "RN-D-P1-Remover",
                      new InjectionProperty("Id", "RN-D-P1-Remover"),
                      new InjectionProperty("DataTypes", new string[] { "CYSADEX.Productgroup.LabControl.Data.LabControlData" }),
                      new InjectionProperty("Title", "ProjectItemConverter.XK0Remover.Title"),
                      new InjectionProperty("Message", "ProjectItemConverter.XK0Remover.Message"),
                      new InjectionProperty("Action", "ProjectItemConverter.XK0Remover.Action"));
#endif

            // Registered as "CAK110_Remover" while the class is CAK_Remover. SilencersData is also
            // claimed by AttenuatorsToGenericConverter, which comes before this entry in the
            // service list.
#if PRODUCTGROUP_SILENCERS_DATA
            container.RegisterType<IProjectItemConverter, CAK_Remover>(
                      "CAK110_Remover",
                      new InjectionProperty("Id", "CAK110_Remover"),
                      new InjectionProperty("DataTypes", new string[] { "CYSADEX.Productgroup.Silencers.Data.SilencersData" }),
                      new InjectionProperty("Title", "ProjectItemConverter.CAK_Remover.Title"),
                      new InjectionProperty("Message", "ProjectItemConverter.CAK_Remover.Message"),
                      new InjectionProperty("Action", "ProjectItemConverter.CAK_Remover.Action"));
#endif

            // This remover lists both the XCube item data and its accessory data. XCubeConverter,
            // registered next, claims only XCubeData and follows this entry directly in the
            // service list.
#if PRODUCTGROUP_XCUBE_DATA
            container.RegisterType<IProjectItemConverter, OldXCube_RemoveItemConverter>(
                      "OldXCube_RemoveItemConverter",
                      new InjectionProperty("Id", "OldXCube_RemoveItemConverter"),
                      new InjectionProperty("DataTypes", new string[] { "CYSADEX.Productgroup.XCube.Data.XCubeData", "CYSADEX.Productgroup.XCube.Data.Accessories.XCubeAccessoryData" }),
                      new InjectionProperty("Title", "ProjectItemConverter.OldXCubeRemover.Title"),
                      new InjectionProperty("Message", "ProjectItemConverter.OldXCubeRemover.Message"),
                      new InjectionProperty("Action", "ProjectItemConverter.OldXCubeRemover.Action"));

            // The converters from here on use a different set of injected texts: an error title
            // plus separate decision, confirm and error messages and actions. Unity sets each
            // InjectionProperty by name when it builds the instance. The concrete class must
            // expose all eight properties, or resolving it fails. All of them share the Common
            // keys, so editing one of those texts changes every such converter.
            container.RegisterType<IProjectItemConverter, XCubeConverter>(
                      "XCubeConverter",
                      new InjectionProperty("Id", "XCubeConverter"),
                      new InjectionProperty("DataTypes", new string[] { "CYSADEX.Productgroup.XCube.Data.XCubeData" }),
                      new InjectionProperty("Title", "ProjectItemConverter.Common.Title"),
                      new InjectionProperty("TitleError", "ProjectItemConverter.Common.TitleError"),
                      new InjectionProperty("MessageDecision", "ProjectItemConverter.Common.MessageDecision"),
                      new InjectionProperty("MessageConfirm", "ProjectItemConverter.Common.MessageConfirm"),
                      new InjectionProperty("MessageError", "ProjectItemConverter.Common.MessageError"),
                      new InjectionProperty("ActionDecision", "ProjectItemConverter.Common.ActionDecision"),
                      new InjectionProperty("ActionConfirm", "ProjectItemConverter.Common.ActionConfirm"),
                      new InjectionProperty("ActionError", "ProjectItemConverter.Common.ActionError"));
#endif

            // The Title and Message keys come from CommonRemover, but the Action key is specific
            // to AirDiffuserRemover. AirDiffusersData is also listed by
            // AirDiffusersToGenericConverter, which follows this entry in the service list.
#if PRODUCTGROUP_AIRDIFFUSER_DATA
            container.RegisterType<IProjectItemConverter, AirDiffuserConverter>(
                      "AirDiffuserConverter",
                      new InjectionProperty("Id", "AirDiffuserConverter"),
                      new InjectionProperty("DataTypes", new string[] { "CYSADEX.Productgroup.AirDiffuser.Data.AirDiffusersData" }),
                      new InjectionProperty("Title", "ProjectItemConverter.CommonRemover.Title"),
                      new InjectionProperty("Message", "ProjectItemConverter.CommonRemover.Message"),
                      new InjectionProperty("Action", "ProjectItemConverter.AirDiffuserRemover.Action"));
#endif

            // This is the second registration of RemoveItemConverter. It is configured only by its
            // injected values and uses the plain Common keys, not the decision, confirm and error
            // set.
            container.RegisterType<IProjectItemConverter, RemoveItemConverter>(
                      "AirDiffuserRoomWizardPre22Remover",
                      new InjectionProperty("Id", "AirDiffuserRoomWizardPre22Remover"),
                      new InjectionProperty("DataTypes", new string[] { "CYSADEX.Productgroup.AirDiffuser.Wizards.AirDiffuserWizardData" }),
                      new InjectionProperty("Title", "ProjectItemConverter.Common.Title"),
                      new InjectionProperty("Message", "ProjectItemConverter.Common.Message"),
                      new InjectionProperty("Action", "ProjectItemConverter.Common.Action"));

            // This converter and the one registered before it both claim AirDiffusersData. It also
            // covers the AirDiffuserExt data type.
#if PRODUCTGROUP_GENERICADAPTER
            container.RegisterType<IProjectItemConverter, AirDiffusersToGenericConverter>(
                      "AirDiffusersToGenericConverter",
                      new InjectionProperty("Id", "AirDiffusersToGenericConverter"),
                      new InjectionProperty("DataTypes", new string[] { "CYSADEX.Productgroup.AirDiffuser.Data.AirDiffusersData",
                                                                        "CYSADEX.Productgroup.AirDiffuserExt.Data.AirDiffuserExtData" }),
                      new InjectionProperty("Title", "ProjectItemConverter.Common.Title"),
                      new InjectionProperty("TitleError", "ProjectItemConverter.Common.TitleError"),
                      new InjectionProperty("MessageDecision", "ProjectItemConverter.Common.MessageDecision"),
                      new InjectionProperty("MessageConfirm", "ProjectItemConverter.Common.MessageConfirm"),
                      new InjectionProperty("MessageError", "ProjectItemConverter.Common.MessageError"),
                      new InjectionProperty("ActionDecision", "ProjectItemConverter.Common.ActionDecision"),
                      new InjectionProperty("ActionConfirm", "ProjectItemConverter.Common.ActionConfirm"),
                      new InjectionProperty("ActionError", "ProjectItemConverter.Common.ActionError"));

            container.RegisterType<IProjectItemConverter, AirGrillesToGenericConverter>(
                      "AirGrillesToGenericConverter",
                      new InjectionProperty("Id", "AirGrillesToGenericConverter"),
                      new InjectionProperty("DataTypes", new string[] { "CYSADEX.Productgroup.AirDiffuserExt.Data.XGrilleData" }),
                      new InjectionProperty("Title", "ProjectItemConverter.Common.Title"),
                      new InjectionProperty("TitleError", "ProjectItemConverter.Common.TitleError"),
                      new InjectionProperty("MessageDecision", "ProjectItemConverter.Common.MessageDecision"),
                      new InjectionProperty("MessageConfirm", "ProjectItemConverter.Common.MessageConfirm"),
                      new InjectionProperty("MessageError", "ProjectItemConverter.Common.MessageError"),
                      new InjectionProperty("ActionDecision", "ProjectItemConverter.Common.ActionDecision"),
                      new InjectionProperty("ActionConfirm", "ProjectItemConverter.Common.ActionConfirm"),
                      new InjectionProperty("ActionError", "ProjectItemConverter.Common.ActionError"));

            container.RegisterType<IProjectItemConverter, DisplacementFlowDiffusersToGenericConverter>(
                      "DisplacementFlowDiffusersToGenericConverter",
                      new InjectionProperty("Id", "DisplacementFlowDiffusersToGenericConverter"),
                      new InjectionProperty("DataTypes", new string[] { "CYSADEX.Productgroup.DisplacementFlowDiffuser.Data.DisplacementFlowDiffuserData" }),
                      new InjectionProperty("Title", "ProjectItemConverter.Common.Title"),
                      new InjectionProperty("TitleError", "ProjectItemConverter.Common.TitleError"),
                      new InjectionProperty("MessageDecision", "ProjectItemConverter.Common.MessageDecision"),
                      new InjectionProperty("MessageConfirm", "ProjectItemConverter.Common.MessageConfirm"),
                      new InjectionProperty("MessageError", "ProjectItemConverter.Common.MessageError"),
                      new InjectionProperty("ActionDecision", "ProjectItemConverter.Common.ActionDecision"),
                      new InjectionProperty("ActionConfirm", "ProjectItemConverter.Common.ActionConfirm"),
                      new InjectionProperty("ActionError", "ProjectItemConverter.Common.ActionError"));

            // Two data types from different product group namespaces are handled by the same
            // converter.
            container.RegisterType<IProjectItemConverter, JetNozzlesToGenericConverter>(
                      "JetNozzlesToGenericConverter",
                      new InjectionProperty("Id", "JetNozzlesToGenericConverter"),
                      new InjectionProperty("DataTypes", new string[] { "CYSADEX.Productgroup.AirDiffuser.Data.JetNozzlesData", "CYSADEX.Productgroup.JetNozzleExt.Data.JetNozzleExtData" }),
                      new InjectionProperty("Title", "ProjectItemConverter.Common.Title"),
                      new InjectionProperty("TitleError", "ProjectItemConverter.Common.TitleError"),
                      new InjectionProperty("MessageDecision", "ProjectItemConverter.Common.MessageDecision"),
                      new InjectionProperty("MessageConfirm", "ProjectItemConverter.Common.MessageConfirm"),
                      new InjectionProperty("MessageError", "ProjectItemConverter.Common.MessageError"),
                      new InjectionProperty("ActionDecision", "ProjectItemConverter.Common.ActionDecision"),
                      new InjectionProperty("ActionConfirm", "ProjectItemConverter.Common.ActionConfirm"),
                      new InjectionProperty("ActionError", "ProjectItemConverter.Common.ActionError"));

            container.RegisterType<IProjectItemConverter, NozzleTubeDiffusersToGenericConverter>(
                      "NozzleTubeDiffusersToGenericConverter",
                      new InjectionProperty("Id", "NozzleTubeDiffusersToGenericConverter"),
                      new InjectionProperty("DataTypes", new string[] { "CYSADEX.Productgroup.NozzleTube.Data.NozzleTubeDiffuserData" }),
                      new InjectionProperty("Title", "ProjectItemConverter.Common.Title"),
                      new InjectionProperty("TitleError", "ProjectItemConverter.Common.TitleError"),
                      new InjectionProperty("MessageDecision", "ProjectItemConverter.Common.MessageDecision"),
                      new InjectionProperty("MessageConfirm", "ProjectItemConverter.Common.MessageConfirm"),
                      new InjectionProperty("MessageError", "ProjectItemConverter.Common.MessageError"),
                      new InjectionProperty("ActionDecision", "ProjectItemConverter.Common.ActionDecision"),
                      new InjectionProperty("ActionConfirm", "ProjectItemConverter.Common.ActionConfirm"),
                      new InjectionProperty("ActionError", "ProjectItemConverter.Common.ActionError"));

            // Three data types are handled here. The first, AirWaterSystemsData, is also claimed
            // by the two removers registered near the top. This converter comes after them in the
            // service list.
            container.RegisterType<IProjectItemConverter, AirWaterSystemsToGenericConverter>(
                      "AirWaterSystemsToGenericConverter",
                      new InjectionProperty("Id", "AirWaterSystemsToGenericConverter"),
                      new InjectionProperty("DataTypes", new string[] { "CYSADEX.Productgroup.AirWaterSystems.Data.AirWaterSystemsData",
                                                                        "CYSADEX.Productgroup.AirWaterSystemsExt.Data.AirWaterSystemsExtData",
                                                                        "CYSADEX.Productgroup.AirWaterSystemsExt.Data.AirWaterSystemsExtActiveData" }),
                      new InjectionProperty("Title", "ProjectItemConverter.Common.Title"),
                      new InjectionProperty("TitleError", "ProjectItemConverter.Common.TitleError"),
                      new InjectionProperty("MessageDecision", "ProjectItemConverter.Common.MessageDecision"),
                      new InjectionProperty("MessageConfirm", "ProjectItemConverter.Common.MessageConfirm"),
                      new InjectionProperty("MessageError", "ProjectItemConverter.Common.MessageError"),
                      new InjectionProperty("ActionDecision", "ProjectItemConverter.Common.ActionDecision"),
                      new InjectionProperty("ActionConfirm", "ProjectItemConverter.Common.ActionConfirm"),
                      new InjectionProperty("ActionError", "ProjectItemConverter.Common.ActionError"));

            // This converter takes items that are already GenericProductData. In the service list
            // it is placed after the other "ToGeneric" converters it follows there.
            container.RegisterType<IProjectItemConverter, GenericToGenericConverter>(
                      "GenericToGenericConverter",
                      new InjectionProperty("Id", "GenericToGenericConverter"),
                      new InjectionProperty("DataTypes", new string[] { "CYSADEX.Productgroup.GenericAdapter.Data.GenericProductData" }),
                      new InjectionProperty("Title", "ProjectItemConverter.Common.Title"),
                      new InjectionProperty("TitleError", "ProjectItemConverter.Common.TitleError"),
                      new InjectionProperty("MessageDecision", "ProjectItemConverter.Common.MessageDecision"),
                      new InjectionProperty("MessageConfirm", "ProjectItemConverter.Common.MessageConfirm"),
                      new InjectionProperty("MessageError", "ProjectItemConverter.Common.MessageError"),
                      new InjectionProperty("ActionDecision", "ProjectItemConverter.Common.ActionDecision"),
                      new InjectionProperty("ActionConfirm", "ProjectItemConverter.Common.ActionConfirm"),
                      new InjectionProperty("ActionError", "ProjectItemConverter.Common.ActionError"));
#endif

            // EkEuData is also listed by FireDampersToGenericConverter.
#if PRODUCTGROUP_FIREDAMPERSEU_DATA
            container.RegisterType<IProjectItemConverter, SmokeExtrDampersConverter>(
                      "SmokeExtrDampersConverter",
                      new InjectionProperty("Id", "SmokeExtrDampersConverter"),
                      new InjectionProperty("DataTypes", new string[] { "CYSADEX.Productgroup.FireDampersEU.Data.EkEuData" }),
                      new InjectionProperty("Title", "ProjectItemConverter.Common.Title"),
                      new InjectionProperty("TitleError", "ProjectItemConverter.Common.TitleError"),
                      new InjectionProperty("MessageDecision", "ProjectItemConverter.Common.MessageDecision"),
                      new InjectionProperty("MessageConfirm", "ProjectItemConverter.Common.MessageConfirm"),
                      new InjectionProperty("MessageError", "ProjectItemConverter.Common.MessageError"),
                      new InjectionProperty("ActionDecision", "ProjectItemConverter.Common.ActionDecision"),
                      new InjectionProperty("ActionConfirm", "ProjectItemConverter.Common.ActionConfirm"),
                      new InjectionProperty("ActionError", "ProjectItemConverter.Common.ActionError"));
#endif

            // FkEuAirTransferData is not listed here, although the version steps list it.
            // FireDampersAirTransferToGenericConverter, registered next, handles that type
            // instead.
#if PRODUCTGROUP_GENERICADAPTER
            container.RegisterType<IProjectItemConverter, FireDampersToGenericConverter>(
                      "FireDampersToGenericConverter",
                      new InjectionProperty("Id", "FireDampersToGenericConverter"),
                      new InjectionProperty("DataTypes", new string[] { "CYSADEX.Productgroup.FireDampersEU.Data.FkrsEuData",
                                                                        "CYSADEX.Productgroup.FireDampersEU.Data.FkrEuData",
                                                                        "CYSADEX.Productgroup.FireDampersEU.Data.FkEuData",
                                                                        "CYSADEX.Productgroup.FireDampersEU.Data.FksEuData",
                                                                          "CYSADEX.Productgroup.FireDampersEU.Data.EkEuData" } ),
                      new InjectionProperty("Title", "ProjectItemConverter.Common.Title"),
                      new InjectionProperty("TitleError", "ProjectItemConverter.Common.TitleError"),
                      new InjectionProperty("MessageDecision", "ProjectItemConverter.Common.MessageDecision"),
                      new InjectionProperty("MessageConfirm", "ProjectItemConverter.Common.MessageConfirm"),
                      new InjectionProperty("MessageError", "ProjectItemConverter.Common.MessageError"),
                      new InjectionProperty("ActionDecision", "ProjectItemConverter.Common.ActionDecision"),
                      new InjectionProperty("ActionConfirm", "ProjectItemConverter.Common.ActionConfirm"),
                      new InjectionProperty("ActionError", "ProjectItemConverter.Common.ActionError"));

            container.RegisterType<IProjectItemConverter, FireDampersAirTransferToGenericConverter>(
                      "FireDampersAirTransferToGenericConverter",
                      new InjectionProperty("Id", "FireDampersAirTransferToGenericConverter"),
                      new InjectionProperty("DataTypes", new string[] { "CYSADEX.Productgroup.FireDampersEU.Data.FkEuAirTransferData" }),
                      new InjectionProperty("Title", "ProjectItemConverter.Common.Title"),
                      new InjectionProperty("TitleError", "ProjectItemConverter.Common.TitleError"),
                      new InjectionProperty("MessageDecision", "ProjectItemConverter.Common.MessageDecision"),
                      new InjectionProperty("MessageConfirm", "ProjectItemConverter.Common.MessageConfirm"),
                      new InjectionProperty("MessageError", "ProjectItemConverter.Common.MessageError"),
                      new InjectionProperty("ActionDecision", "ProjectItemConverter.Common.ActionDecision"),
                      new InjectionProperty("ActionConfirm", "ProjectItemConverter.Common.ActionConfirm"),
                      new InjectionProperty("ActionError", "ProjectItemConverter.Common.ActionError"));

            container.RegisterType<IProjectItemConverter, JalousieToGenericConverter>(
                      "JalousieToGenericConverter",
                      new InjectionProperty("Id", "JalousieToGenericConverter"),
                      new InjectionProperty("DataTypes", new string[] { "CYSADEX.Productgroup.Jalousie.Data.JalousieData" } ),
                      new InjectionProperty("Title", "ProjectItemConverter.Common.Title"),
                      new InjectionProperty("TitleError", "ProjectItemConverter.Common.TitleError"),
                      new InjectionProperty("MessageDecision", "ProjectItemConverter.Common.MessageDecision"),
                      new InjectionProperty("MessageConfirm", "ProjectItemConverter.Common.MessageConfirm"),
                      new InjectionProperty("MessageError", "ProjectItemConverter.Common.MessageError"),
                      new InjectionProperty("ActionDecision", "ProjectItemConverter.Common.ActionDecision"),
                      new InjectionProperty("ActionConfirm", "ProjectItemConverter.Common.ActionConfirm"),
                      new InjectionProperty("ActionError", "ProjectItemConverter.Common.ActionError"));

            // LabControlAccessoriesData is also claimed by "TFMRemover". In the service list
            // TFMRemover comes well before this converter.
            container.RegisterType<IProjectItemConverter, ELNOLORAccessoriesToGenericConverter>(
                      "ELNOLORAccessoriesToGenericConverter",
                      new InjectionProperty("Id", "ELNOLORAccessoriesToGenericConverter"),
                      new InjectionProperty("DataTypes", new string[] { "CYSADEX.Productgroup.LabControl.Accessories.Data.LabControlAccessoriesData" } ),
                      new InjectionProperty("Title", "ProjectItemConverter.Common.Title"),
                      new InjectionProperty("TitleError", "ProjectItemConverter.Common.TitleError"),
                      new InjectionProperty("MessageDecision", "ProjectItemConverter.Common.MessageDecision"),
                      new InjectionProperty("MessageConfirm", "ProjectItemConverter.Common.MessageConfirm"),
                      new InjectionProperty("MessageError", "ProjectItemConverter.Common.MessageError"),
                      new InjectionProperty("ActionDecision", "ProjectItemConverter.Common.ActionDecision"),
                      new InjectionProperty("ActionConfirm", "ProjectItemConverter.Common.ActionConfirm"),
                      new InjectionProperty("ActionError", "ProjectItemConverter.Common.ActionError"));
#endif
                      
            // LabControlWizardData is handled only by this converter among those registered here.
#if PRODUCTGROUP_LABCONTROL_WIZARDS
            container.RegisterType<IProjectItemConverter, LabControlWizardConverter>(
                      "LabControlWizardConverter",
                      new InjectionProperty("Id", "LabControlWizardConverter"),
                      new InjectionProperty("DataTypes", new string[] { "CYSADEX.Productgroup.LabControl.Wizards.LabControlWizardData" } ),
                      new InjectionProperty("Title", "ProjectItemConverter.Common.Title"),
                      new InjectionProperty("TitleError", "ProjectItemConverter.Common.TitleError"),
                      new InjectionProperty("MessageDecision", "ProjectItemConverter.Common.MessageDecision"),
                      new InjectionProperty("MessageConfirm", "ProjectItemConverter.Common.MessageConfirm"),
                      new InjectionProperty("MessageError", "ProjectItemConverter.Common.MessageError"),
                      new InjectionProperty("ActionDecision", "ProjectItemConverter.Common.ActionDecision"),
                      new InjectionProperty("ActionConfirm", "ProjectItemConverter.Common.ActionConfirm"),
                      new InjectionProperty("ActionError", "ProjectItemConverter.Common.ActionError"));                      
#endif

#if PRODUCTGROUP_GENERICADAPTER
            container.RegisterType<IProjectItemConverter, LabControlToGenericConverter>(
                      "LabControlToGenericConverter",
                      new InjectionProperty("Id", "LabControlToGenericConverter"),
                      new InjectionProperty("DataTypes", new string[] { "CYSADEX.Productgroup.LabControl.Data.LabControlData" } ),
                      new InjectionProperty("Title", "ProjectItemConverter.Common.Title"),
                      new InjectionProperty("TitleError", "ProjectItemConverter.Common.TitleError"),
                      new InjectionProperty("MessageDecision", "ProjectItemConverter.Common.MessageDecision"),
                      new InjectionProperty("MessageConfirm", "ProjectItemConverter.Common.MessageConfirm"),
                      new InjectionProperty("MessageError", "ProjectItemConverter.Common.MessageError"),
                      new InjectionProperty("ActionDecision", "ProjectItemConverter.Common.ActionDecision"),
                      new InjectionProperty("ActionConfirm", "ProjectItemConverter.Common.ActionConfirm"),
                      new InjectionProperty("ActionError", "ProjectItemConverter.Common.ActionError"));

            // This converter lists eleven FilterExt data types. Several of them are also claimed
            // by the filter removers and the TFC converter above. Adding a filter data type needs
            // only another string here, but a misspelled name fails silently rather than at build
            // time.
            container.RegisterType<IProjectItemConverter, FilterToGenericConverter>(
                      "FilterToGenericConverter",
                      new InjectionProperty("Id", "FilterToGenericConverter"),
                      new InjectionProperty("DataTypes", new string[] { "CYSADEX.Productgroup.FilterExt.Data.FilterMediaData", 
                                                                        "CYSADEX.Productgroup.FilterExt.Data.PFCFilterMediaData",
                                                                        "CYSADEX.Productgroup.FilterExt.Data.CellFrameForWallInstallationData",
                                                                        "CYSADEX.Productgroup.FilterExt.Data.SIFDuctInstallationData",
                                                                        "CYSADEX.Productgroup.FilterExt.Data.DuctInstallationData",
                                                                        "CYSADEX.Productgroup.FilterExt.Data.KSFDuctInstallationData",
                                                                        "CYSADEX.Productgroup.FilterExt.Data.ACFFilterMediaData",
                                                                        "CYSADEX.Productgroup.FilterExt.Data.TFCHEPAFilterData",
                                                                        "CYSADEX.Productgroup.FilterExt.Data.TFPHEPAFilterData",
                                                                        "CYSADEX.Productgroup.FilterExt.Data.MFPCRFilterMediaData",
                                                                        "CYSADEX.Productgroup.FilterExt.Data.SpecialDimensionFilterData"} ),
                      new InjectionProperty("Title", "ProjectItemConverter.Common.Title"),
                      new InjectionProperty("TitleError", "ProjectItemConverter.Common.TitleError"),
                      new InjectionProperty("MessageDecision", "ProjectItemConverter.Common.MessageDecision"),
                      new InjectionProperty("MessageConfirm", "ProjectItemConverter.Common.MessageConfirm"),
                      new InjectionProperty("MessageError", "ProjectItemConverter.Common.MessageError"),
                      new InjectionProperty("ActionDecision", "ProjectItemConverter.Common.ActionDecision"),
                      new InjectionProperty("ActionConfirm", "ProjectItemConverter.Common.ActionConfirm"),
                      new InjectionProperty("ActionError", "ProjectItemConverter.Common.ActionError"));                                            
            
            container.RegisterType<IProjectItemConverter, AttenuatorsToGenericConverter>(
                      "AttenuatorsToGenericConverter",
                      new InjectionProperty("Id", "AttenuatorsToGenericConverter"),
                      new InjectionProperty("DataTypes", new string[] { "CYSADEX.Productgroup.Silencers.Data.SilencersData" } ),
                      new InjectionProperty("Title", "ProjectItemConverter.Common.Title"),
                      new InjectionProperty("TitleError", "ProjectItemConverter.Common.TitleError"),
                      new InjectionProperty("MessageDecision", "ProjectItemConverter.Common.MessageDecision"),
                      new InjectionProperty("MessageConfirm", "ProjectItemConverter.Common.MessageConfirm"),
                      new InjectionProperty("MessageError", "ProjectItemConverter.Common.MessageError"),
                      new InjectionProperty("ActionDecision", "ProjectItemConverter.Common.ActionDecision"),
                      new InjectionProperty("ActionConfirm", "ProjectItemConverter.Common.ActionConfirm"),
                      new InjectionProperty("ActionError", "ProjectItemConverter.Common.ActionError"));                      
#endif
                      
            // The two wizard data types come from different product group namespaces,
            // JalleDor and XAirControl. Both are handled by this one converter.
#if PRODUCTGROUP_JALLEDOR_WIZARDS
            container.RegisterType<IProjectItemConverter, JalleDorWizardConverter>(
                      "JalleDorWizardConverter",
                      new InjectionProperty("Id", "JalleDorWizardConverter"),
                      new InjectionProperty("DataTypes", new string[] { "CYSADEX.Productgroup.JalleDor.Wizards.MainWizardData",
																		"CYSADEX.Productgroup.XAirControl.Wizards.Data.XAirControlWizardData"
																	} ),
                      new InjectionProperty("Title", "ProjectItemConverter.Common.Title"),
                      new InjectionProperty("TitleError", "ProjectItemConverter.Common.TitleError"),
                      new InjectionProperty("MessageDecision", "ProjectItemConverter.Common.MessageDecision"),
                      new InjectionProperty("MessageConfirm", "ProjectItemConverter.Common.MessageConfirm"),
                      new InjectionProperty("MessageError", "ProjectItemConverter.Common.MessageError"),
                      new InjectionProperty("ActionDecision", "ProjectItemConverter.Common.ActionDecision"),
                      new InjectionProperty("ActionConfirm", "ProjectItemConverter.Common.ActionConfirm"),
                      new InjectionProperty("ActionError", "ProjectItemConverter.Common.ActionError"));
#endif

            #endregion

            #region ProjectItemConverterService
            // The array is built here, once, by resolving each named registration at this moment.
            // The singleton service therefore keeps these exact instances for the container's
            // lifetime. Later re-registrations of a converter name do not reach it. The array
            // order is the only ordering handed to the service. Several converters list the same
            // data type: AirWaterSystemsData is claimed by AirWaterSystemsRemover, AWSUKRemover
            // and AirWaterSystemsToGenericConverter. Moving an entry can therefore change which
            // converter an item meets first. Each string must match a registration name exactly,
            // including case and hyphens as in "RN-D-P1-Remover". Unity cannot build the interface
            // by itself, so a mismatched name fails during this method.
            container.RegisterType<IUserSettingsService, UserSettingsService>();
            container.RegisterType<IProjectItemConverterService, ProjectItemConverterService>(
                      new SingletonLifetimeManager(),
                      new InjectionProperty("ProjectItemConverters", new IProjectItemConverter[] { 
#if PRODUCTGROUP_AIRWATERSYSTEMSEXT_DATA
                          container.Resolve<IProjectItemConverter>("AirWaterSystemsRemover"),
#endif
                          container.Resolve<IProjectItemConverter>("FilterRemover"),
#if PRODUCTGROUP_FILTEREXT_DATA
                          container.Resolve<IProjectItemConverter>("FilterExtTFCRemover"),
                          container.Resolve<IProjectItemConverter>("FilterExtTFCAirnamicConverter"),
                          container.Resolve<IProjectItemConverter>("FilterExtSimpleRemover"),
#endif
#if PRODUCTGROUP_FIREDAMPERSEU_DATA
                          container.Resolve<IProjectItemConverter>("FireDampersRemover"),
                          container.Resolve<IProjectItemConverter>("FireDampersConverter"),
                          container.Resolve<IProjectItemConverter>("FireDampersEUConverter_210_To_211"),
                          container.Resolve<IProjectItemConverter>("FireDampersEUConverter_211_To_213"),
                          container.Resolve<IProjectItemConverter>("FireDampersEUConverter_212_To_213"),
                          container.Resolve<IProjectItemConverter>("FireDampersEUConverter_213_To_220"),
                          container.Resolve<IProjectItemConverter>("FireDampersEUConverter_220_To_221"),
                          container.Resolve<IProjectItemConverter>("FireDampersEUConverter_221_To_222"),
#endif
#if PRODUCTGROUP_JALOUSIE_DATA
                          container.Resolve<IProjectItemConverter>("JalousieALRemover"),
#endif
#if PRODUCTGROUP_LABCONTROL_DATA
                          container.Resolve<IProjectItemConverter>("RN-D-P1-Remover"),
#endif
#if PRODUCTGROUP_AIRWATERSYSTEMS_DATA
                          container.Resolve<IProjectItemConverter>("AWSUKRemover"),
#endif
#if PRODUCTGROUP_FILTEREXT_DATA
                          container.Resolve<IProjectItemConverter>("TFMRemover"),
#endif
#if PRODUCTGROUP_XCUBE_DATA
                          container.Resolve<IProjectItemConverter>("OldXCube_RemoveItemConverter"),
                          container.Resolve<IProjectItemConverter>("XCubeConverter"),
#endif
#if PRODUCTGROUP_AIRDIFFUSER_DATA
                          container.Resolve<IProjectItemConverter>("AirDiffuserConverter"),
#endif
#if PRODUCTGROUP_GENERICADAPTER
                          container.Resolve<IProjectItemConverter>("AirDiffusersToGenericConverter"),
                          container.Resolve<IProjectItemConverter>("AirGrillesToGenericConverter"),
                          container.Resolve<IProjectItemConverter>("DisplacementFlowDiffusersToGenericConverter"),
                          container.Resolve<IProjectItemConverter>("JetNozzlesToGenericConverter"),
                          container.Resolve<IProjectItemConverter>("NozzleTubeDiffusersToGenericConverter"),
                          container.Resolve<IProjectItemConverter>("AirWaterSystemsToGenericConverter"),
                          container.Resolve<IProjectItemConverter>("AttenuatorsToGenericConverter"),
#endif
#if PRODUCTGROUP_JALLEDOR_WIZARDS
                          container.Resolve<IProjectItemConverter>("JalleDorWizardConverter"),
#endif
#if PRODUCTGROUP_GENERICADAPTER
                          container.Resolve<IProjectItemConverter>("GenericToGenericConverter"),
#endif
                          container.Resolve<IProjectItemConverter>("AirDiffuserRoomWizardPre22Remover"),
#if PRODUCTGROUP_SILENCERS_DATA
                          container.Resolve<IProjectItemConverter>("CAK110_Remover"),
#endif
#if PRODUCTGROUP_GENERICADAPTER
                          container.Resolve<IProjectItemConverter>("FireDampersToGenericConverter"),
                          container.Resolve<IProjectItemConverter>("FireDampersAirTransferToGenericConverter"),
#endif
#if PRODUCTGROUP_LABCONTROL_WIZARDS
                          container.Resolve<IProjectItemConverter>("LabControlWizardConverter"),
#endif
#if PRODUCTGROUP_GENERICADAPTER
                          container.Resolve<IProjectItemConverter>("LabControlToGenericConverter"),
                          container.Resolve<IProjectItemConverter>("FilterToGenericConverter"),
                          container.Resolve<IProjectItemConverter>("JalousieToGenericConverter"),
                          container.Resolve<IProjectItemConverter>("ELNOLORAccessoriesToGenericConverter"),
#endif
#if PRODUCTGROUP_LABCONTROL_DATA
                          container.Resolve<IProjectItemConverter>("LabControlXK0Remover")
#endif
                      }));
            #endregion
        }
        #endregion
    }
}
