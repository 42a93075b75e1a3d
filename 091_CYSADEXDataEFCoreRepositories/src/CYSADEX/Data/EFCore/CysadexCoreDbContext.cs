/*
 * Maps the application's data model onto a relational database through Entity Framework Core, with
 * two generic accessors for reading and changing entity sets. The constructor can attach a cache
 * manager taken from CacheFactory, which is then exposed as a settable property. OnModelCreating
 * registers the entity types and sets their keys, renamed columns, relationships and properties
 * left out of the mapping. EF Core builds the model from that method before the context first runs
 * a query or saves, so every set reached through Query or Repository must belong to a type
 * configured there.
 */
using System.Linq;
using Microsoft.EntityFrameworkCore;
using CYSADEX.Core.Caching;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore
{
    /// <summary>
    /// Each entity type is configured once in OnModelCreating; the two generic accessors only
    /// return sets EF Core already tracks for this context.
    /// </summary>
    public class CysadexCoreDbContext : DbContext
    {
        /// <summary>
        /// AsQueryable only retypes the DbSet, adding no filter and no tracking change, so queries
        /// built on it follow the context's configured tracking behaviour and run only when
        /// enumerated.
        /// </summary>
        public IQueryable<T> Query<T>() where T : class
        {
            return Set<T>().AsQueryable();
        }

        /// <summary>
        /// Hands out the DbSet itself, so callers can Add, Remove or Find entities; those changes
        /// reach the database only when SaveChanges is called on this same context.
        /// </summary>
        public DbSet<T> Repository<T>() where T : class
        {
            return Set<T>();
        }

        /// <summary>
        /// Null unless the constructor was called with useCache set to true or a caller assigns a
        /// manager later, so code reading it must handle null.
        /// </summary>
        public ICysadexCacheManager CacheManager { get; set; }

        /// <summary>
        /// The options are typed to this context, so a registration built for another DbContext
        /// type cannot be passed in; useCache defaults to false, leaving CacheManager unset.
        /// </summary>
        public CysadexCoreDbContext(DbContextOptions<CysadexCoreDbContext> options, bool useCache = false) : base(options)
        {
            if (useCache)
            {
                // The manager is fetched by the fixed name passed to CacheFactory.GetCacheManager,
                // once per context instance.
                CacheManager = CacheFactory.GetCacheManager("dbCacheManager");
            }

        }

        /// <summary>
        /// Entity&lt;T&gt;() with no further calls adds the type using conventions only, so such
        /// types must get their key from a property EF Core recognises by name or from attributes
        /// on the model class. HasKey with an anonymous type makes a composite key whose column
        /// order follows the listed properties. Repeated Entity&lt;T&gt;() calls return the same
        /// builder, so settings for one type may be split across this method.
        /// </summary>
        protected override void OnModelCreating(ModelBuilder modelBuilder)
        {
            
            // Added with conventions only; its key and columns come from the Accessory class
            // itself.
            modelBuilder.Entity<Accessory>();

            ///ACCESSORYDEFINITION
            modelBuilder.Entity<AccessoryDefinition>()
                .HasKey(ad => ad.Id);
            // These four properties are read from and written to columns whose names end in Func,
            // so Condition is stored in ConditionFunc; the property name alone does not match the
            // column.
            modelBuilder.Entity<AccessoryDefinition>().Property(x => x.Condition).HasColumnName("ConditionFunc");
            modelBuilder.Entity<AccessoryDefinition>().Property(x => x.SynchronizeOrdercode).HasColumnName("SynchronizeOrdercodeFunc");
            modelBuilder.Entity<AccessoryDefinition>().Property(x => x.SynchronizeProduct).HasColumnName("SynchronizeProductFunc");
            modelBuilder.Entity<AccessoryDefinition>().Property(x => x.GetQuantityFactor).HasColumnName("GetQuantityFactorFunc");
            //db -> one-to-none || many-(1-n)
            modelBuilder.Entity<AccessoryDefinition>().HasMany(ad => ad.AccessoryGroupDefinitions).WithOne(agdad => agdad.AccessoryDefinition)
                .HasForeignKey(agdad => agdad.AccessoryDefinitionId);

            ///ACCESSORYGROUPDEFINITION
            modelBuilder.Entity<AccessoryGroupDefinition>()
                .HasKey(agd => agd.Id);
            //db -> one-to-none || many-(1-n)
            modelBuilder.Entity<AccessoryGroupDefinition>().HasMany(agd => agd.AccessoryDefinitions).WithOne(ad => ad.AccessoryGroupDefinition)
                .HasForeignKey(agd => agd.AccessoryGroupDefinitionId);

            ///ACCESSORYGROUPDEFINITIONSERIE
            modelBuilder.Entity<AccessoryGroupDefinitionSerie>();

            ///ACCESSORYGROUPDEFINITIONACCESSORYDEFINITION
            modelBuilder.Entity<AccessoryGroupDefinitionAccessoryDefinition>()
                .HasKey(agdad => new { agdad.AccessoryGroupDefinitionId, agdad.AccessoryDefinitionId });

            // Only the full combination of Serie, Daemmschale, Groesse and Frequenz must be
            // unique, so two rows may share a Serie as long as one of the other three values
            // differs.
            modelBuilder.Entity<AcousticVfcParam>().HasKey(k => new { k.Serie, k.Daemmschale, k.Groesse, k.Frequenz });
            modelBuilder.Entity<ADD_Procondif>().HasKey(k => new { k.Valid, k.Serie, k.MarketArea });
            modelBuilder.Entity<ADDExt_AeroDynamicData>().HasKey(k => new { k.Valid, k.Serie, k.MarketArea });
            modelBuilder.Entity<AeroDynamicData>().HasKey(k => new { k.Valid, k.Serie, k.MarketArea });
            modelBuilder.Entity<AirDiffusers_Aerodynamic_Data>();
            // Id is only one part of the key here, so two rows may carry the same Id when their
            // Serie, MarketArea or Valid differ; lookups need all four values.
            modelBuilder.Entity<Airdiffuser_H1>().HasKey(k => new { k.Id, k.Serie, k.MarketArea, k.Valid});
            modelBuilder.Entity<AirDiffusers_Acoustic_Data>();
            modelBuilder.Entity<AirWaterSystems_Acoustic_Data>();
            modelBuilder.Entity<AirWaterSystems_Aerodynamic_Data>();
            modelBuilder.Entity<AirWaterSystems_Capacity_Data>();
            modelBuilder.Entity<AirWaterSystems_Passive_Beams_Capacity_Data>();
            // The key has five parts in the order Valid, MarketArea, Serie, State, Type, so Find
            // on this set expects values in that order.
            modelBuilder.Entity<AK_Nozzles>().HasKey(k => new { k.Valid, k.MarketArea, k.Serie, k.State, k.Type});
            modelBuilder.Entity<Attenuators_Acoustic_Data>();
            modelBuilder.Entity<AWS_AeroDynamicData>().HasKey(k => new { k.Id, k.Serie, k.MarketArea, k.Valid });
            modelBuilder.Entity<AWSExt_DID614_AcousticData>();
            // The DID614 aerodynamic and capacity tables below share the same key shape, Serie
            // plus Nominal_Length plus Nozzle.
            modelBuilder.Entity<AWSExt_DID614_AerodynamicData>().HasKey(k => new { k.Serie, k.Nominal_Length, k.Nozzle });
            modelBuilder.Entity<AWSExt_DID614_CapacityData>().HasKey(k => new { k.Serie, k.Nominal_Length, k.Nozzle });
            modelBuilder.Entity<AWSExt_DID614_KoeffizientenVFL2>().HasKey(k => new { k.Serie, k.Size });
            modelBuilder.Entity<AWSExt_PKV2>().HasKey(k => new { k.Serie, k.BeamWidth });
            modelBuilder.Entity<BEMASSUNG>().HasKey(k => new { k.Id, k.Serie, k.MarketArea, k.Valid});
            modelBuilder.Entity<DecentralisedVentilationUnits_Performance_Data>();
            modelBuilder.Entity<Legacy_DefaultOrdercode>().HasKey(k => new { k.Serie, k.DefaultOrdercode});
            // DID adds Nozzle to the Id, Serie, MarketArea and Valid pattern used by several
            // tables here.
            modelBuilder.Entity<DID>().HasKey(k => new { k.Id, k.Serie, k.Nozzle, k.MarketArea, k.Valid});
            modelBuilder.Entity<Dimensions>();
            // Dp and Dplwa extend the four-part pattern with SUPPLY_EXTRACT_AIR, so one Id and
            // Serie can hold a separate row for each value of that property.
            modelBuilder.Entity<Dp>().HasKey(k => new { k.Id, k.Serie, k.MarketArea, k.Valid, k.SUPPLY_EXTRACT_AIR});
            modelBuilder.Entity<Dplwa>().HasKey(k => new { k.Id, k.Serie, k.MarketArea, k.Valid, k.SUPPLY_EXTRACT_AIR });
            modelBuilder.Entity<DR_AeroDynamicsData>();
            modelBuilder.Entity<DR_JetAngleFactor>();
            // Keyed on Diameter and Row together, one row per diameter-and-row pair.
            modelBuilder.Entity<DR_JetAngles>().HasKey(k => new { k.Diameter, k.Row});
            modelBuilder.Entity<DR_VRoomMax>();
            modelBuilder.Entity<ET>().HasKey(k => new { k.Id, k.Serie, k.MarketArea, k.Valid, k.DischargeAngle});
            modelBuilder.Entity<Filter_Filterklasse>().HasKey(k => new { k.Serie, k.Filterklasse, k.FilterklasseDarstellung});
            modelBuilder.Entity<Filter_HEPA>().HasKey(k => new { k.Variante, k.Nenngroesse_VDW, k.Nenngroesse_Filterelement});
            modelBuilder.Entity<Filter_HEPA_TFP>().HasKey(k => new { k.Variante, k.Nenngroesse});
            modelBuilder.Entity<Filter_KSF>().HasKey(k => new { k.Breite, k.Hoehe, k.Tiefe});
            modelBuilder.Entity<Filter_KSFS>().HasKey(k => new { k.Variante, k.Breite, k.Hoehe, k.Tiefe});
            modelBuilder.Entity<Filter_KSFSSP>().HasKey(k => new { k.Variante, k.Breite, k.Hoehe, k.Tiefe, k.Gehaeuse});
            modelBuilder.Entity<Filter_Media_Aktivkohle>();
            modelBuilder.Entity<Filter_MediaByCasing>();
            // Six properties form the key, so inserting a row that matches an existing one on all
            // six fails as a duplicate key.
            modelBuilder.Entity<Filter_Media>().HasKey(k => new { k.Serie, k.Abmessung, k.Filterklasse, k.Variante_Sync, k.FT_Sync, k.Filterpaket_Sync});
            modelBuilder.Entity<Filter_MF>().HasKey(k => new { k.Breite, k.Hoehe, k.Tiefe});
            modelBuilder.Entity<Filter_MP>().HasKey(k => new { k.Breite, k.Hoehe, k.Tiefe});
            modelBuilder.Entity<Filter_SCF>().HasKey(k => new { k.Breite, k.Hoehe, k.Tiefe, k.Variante, k.Spanntiefe});
            modelBuilder.Entity<Filter_SIF>().HasKey(k => new { k.Variante, k.Breite, k.Hoehe, k.Tiefe});
            modelBuilder.Entity<Filter_TFM>().HasKey(k => new { k.Breite, k.Hoehe});
            modelBuilder.Entity<Filter_TFW>().HasKey(k => new { k.Frontdurchlass, k.Breite, k.Hoehe, k.Tiefe});
            modelBuilder.Entity<Filter_UCA>().HasKey(k => new { k.Serie, k.Variante, k.Nenngroesse});
            modelBuilder.Entity<Filter_Units_Data>();
            modelBuilder.Entity<FilterOrderCodeDependencies>();
            modelBuilder.Entity<FireDampers_Acoustic_Data>();
            // FireDampers_Data holds one row per Serie and Size pair; FireDamper_Koeff holds one
            // per Serie and Frequency pair.
            modelBuilder.Entity<FireDampers_Data>().HasKey(k => new { k.Serie, k.Size});
            modelBuilder.Entity<FireDamper_Gewicht>();
            modelBuilder.Entity<FireDamper_Koeff>().HasKey(k => new { k.Serie, k.Frequency});
            modelBuilder.Entity<FireSmokeProtection_Dampers_Aerodynamic_Data>();
            modelBuilder.Entity<Grilles_Acoustic_Data>();
            modelBuilder.Entity<Grilles_Aerodynamic_Data>();
            modelBuilder.Entity<HeatExchanger>().HasKey(k => new { k.Serie, k.MarketArea, k.Valid, k.HXType});
            modelBuilder.Entity<JZ_Anbauteile>();
            modelBuilder.Entity<JZ_Berechnung>();
            // JZ_Drehmoment and JZ_TechnischeDaten use the same key shape, Variante, Hmin, Hmax
            // and B, so their rows line up on those four values.
            modelBuilder.Entity<JZ_Drehmoment>().HasKey(k => new { k.Variante, k.Hmin, k.Hmax, k.B});
            modelBuilder.Entity<JZ_MaxDifferenzdruck>().HasKey(k => new { k.Variante, k.Ausfuehrung, k.Breite});
            modelBuilder.Entity<JZ_Systematik>().HasKey(k => new { k.Kriterium, k.ID});
            modelBuilder.Entity<JZ_TechnischeDaten>().HasKey(k => new { k.Variante, k.Hmin, k.Hmax, k.B});
            modelBuilder.Entity<KNozzles>().HasKey(k => new { k.Serie, k.MarketArea, k.Valid, k.VH, k.Long});
            modelBuilder.Entity<KORR>().HasKey(k => new { k.Id, k.Serie, k.MarketArea, k.Valid});
            modelBuilder.Entity<LabControlWizardResults>();
            modelBuilder.Entity<Laendercodes>();
            modelBuilder.Entity<MarketArea>();
            modelBuilder.Entity<WebMarketArea>();
            // The key is the pair itself, so each series-to-market-area link can be stored only
            // once.
            modelBuilder.Entity<MarketAreaMapping>().HasKey(k => new { k.SerieID, k.MarketAreaID});
            modelBuilder.Entity<Medium>();
            modelBuilder.Entity<Min_Max_Filter_Values>().HasKey(k => new { k.SerieId, k.PropertyId, k.ValueDirection});
            modelBuilder.Entity<MultileafDampers_Acoustic_Data>();

            // OnlyWeb is left out of the mapping for both node description types; it is never
            // loaded or saved and keeps whatever value the code sets in memory.
            modelBuilder.Entity<NodeDescription>().Ignore(nd => nd.OnlyWeb);
            modelBuilder.Entity<NodeDescriptionByMarketArea>().Ignore(ndma => ndma.OnlyWeb);

            // The widest key in the nozzle tables: six properties, ending with HXType, Type and
            // State.
            modelBuilder.Entity<Nozzles>().HasKey(k => new { k.Serie, k.MarketArea, k.Valid, k.HXType, k.Type, k.State});
            modelBuilder.Entity<Particulate_Diffusers_Data>();
            modelBuilder.Entity<Photos>();
            modelBuilder.Entity<ProductDefinition>();
            modelBuilder.Entity<ProductWizardSearchOCstructure>();
            modelBuilder.Entity<ProductWizardSearchOptions>();
            modelBuilder.Entity<ProductWizardSearchTypes>();
            modelBuilder.Entity<ProductWizardSelectionCriteria>();
            modelBuilder.Entity<ProductWizardSearch_1_Types>();
            modelBuilder.Entity<ProductWizardSearch_2_UnitVariants>();
            modelBuilder.Entity<ProductWizardSearch_3_ControlComponents>();
            modelBuilder.Entity<ProductWizardSearch_1_SilencerTypes>();
            modelBuilder.Entity<ProductWizardSearchResultingListStructure>();
            modelBuilder.Entity<ProductWizardSearch_2_SilencerVariants>();
            // Signature has no navigation back to OrderCodeOption, so EF Core chooses the foreign
            // key by convention. OrderCodeOption is also the dependent side of the one-to-one link
            // with Range configured below, through OrderCodeOptionID.
            modelBuilder.Entity<OrderCodeOption>().HasMany(s => s.Signatures).WithOne();
            // Each option points back to its OrderCodePart; with no HasForeignKey call, EF Core
            // chooses the foreign key by convention.
            modelBuilder.Entity<OrderCodePart>().HasMany(o => o.Options).WithOne(p => p.OrderCodePart);

            //db -> one-to-none || many-(1-n)
            modelBuilder.Entity<OrderCode>().HasMany(p => p.OrderCodeParts).WithOne(c => c.OrderCode);
            //db -> one-to-none || many-(1-n)
            modelBuilder.Entity<OrderCode>().HasMany(r => r.Rules).WithOne(c => c.OrderCode);

            // From here the list returns to plain registrations and composite keys.
            modelBuilder.Entity<OrdercodeOptions>();
            modelBuilder.Entity<Filters_Media_Data>();
            modelBuilder.Entity<FilterType>().HasKey(k => new { k.Serie, k.Variante, k.Filtertyp});
            // LNNozzles extends the nozzle key with HXNumber and LN, six parts in all.
            modelBuilder.Entity<LNNozzles>().HasKey(k => new { k.Serie, k.MarketArea, k.Valid, k.HXType, k.HXNumber, k.LN});
            modelBuilder.Entity<QLD_AeroDynamicsData>().HasKey(k => new { k.Id, k.Valid, k.Serie, k.MarketArea});
            modelBuilder.Entity<QLD_Regression_octaveband>();
            modelBuilder.Entity<QL_Nozzles>();
            // RALName is keyed by Sprache plus Number and RAL by Number plus Marketarea, so one
            // Number can appear once per language and once per market area.
            modelBuilder.Entity<RALName>().HasKey(k => new { k.Sprache, k.Number});
            modelBuilder.Entity<RAL>().HasKey(k => new { k.Number, k.Marketarea});
            
            //db -> one to one
            modelBuilder.Entity<Range>().HasOne(r => r.OrderCodeOption).WithOne(o => o.Range).HasForeignKey<OrderCodeOption>(r => r.OrderCodeOptionID);

            // Rules is also the many side of OrderCode.Rules, configured above without a foreign
            // key, so EF Core chooses that key by convention.
            modelBuilder.Entity<Rules>();
            modelBuilder.Entity<Separator>();
            modelBuilder.Entity<Serie>();
            modelBuilder.Entity<Signature>();
            modelBuilder.Entity<SIL_AeroDynamicData>();
            modelBuilder.Entity<SIL_MeasuredValues>();
            modelBuilder.Entity<SIL_Specifications>();
            modelBuilder.Entity<SmokeDamper_TechnicalData>().HasKey(k => new { k.Serie, k.Usage});
            modelBuilder.Entity<SmokeExtractDampers_Acoustic_Data>();
            modelBuilder.Entity<SpecificationTexts>();
            modelBuilder.Entity<StandardVariants>();
            modelBuilder.Entity<TechnicalDataMapping>();
            modelBuilder.Entity<Throttling_Acoustic_Data>();
            modelBuilder.Entity<TJN_Koeffizienten>();
            modelBuilder.Entity<TJN_Korrekturwerte>().HasKey(k => new { k.Groesse, k.Variante, k.Neigungswinkel});
            modelBuilder.Entity<TJN_Massangaben>().HasKey(k => new { k.Serie, k.Groesse});
            modelBuilder.Entity<ELNOLOR_Accessories>();
            // One Translations row per UI_ID and Language pair.
            modelBuilder.Entity<Translations>().HasKey(k => new { k.UI_ID, k.Language});
            modelBuilder.Entity<VDICategory>();
            modelBuilder.Entity<VDIPart>();
            modelBuilder.Entity<VFC_Acoustic_Coefficients>();
            // VFC_ComponentsForSeries and VFC_Components share ControlComponent, Controller and
            // Actuator in their keys, differing only in the last part, Series or Usage.
            modelBuilder.Entity<VFC_ComponentsForSeries>().HasKey(k => new { k.ControlComponent, k.Controller, k.Actuator, k.Series});
            modelBuilder.Entity<VFC_Components>().HasKey(k => new { k.ControlComponent, k.Controller, k.Actuator, k.Usage});
            modelBuilder.Entity<VFC_DefaultComponentFilter>().HasKey(k => new { k.Series, k.ControlComponent});
            modelBuilder.Entity<VFC_Options>().HasKey(k => new { k.Series, k.Sequence});
            modelBuilder.Entity<VFC_Series>().HasKey(k => new { k.Series, k.Size});
            modelBuilder.Entity<VFC_Silencers>();
            modelBuilder.Entity<VFC_Spectral>();
            modelBuilder.Entity<VFC_SystemAttenuation>();
            modelBuilder.Entity<VFC_Volumeflows_VFL>().HasKey(k => new { k.Unit, k.Size});
            // VH1 follows the four-part pattern plus A_TYP as a fifth key part.
            modelBuilder.Entity<VH1>().HasKey(k => new { k.Id, k.Serie, k.MarketArea, k.Valid, k.A_TYP});
            modelBuilder.Entity<Volumeflowcontrollers_Acoustic_Data>();
            modelBuilder.Entity<Volumeflowcontrollers_Basic_Unit_C_Values>().HasKey(k => new { k.Serie, k.Size_D_or_B, k.Height });
            modelBuilder.Entity<Volumeflowcontrollers_Controller>();
            modelBuilder.Entity<WeatherLouvres_Data>();
            modelBuilder.Entity<WG_Berechnung>();
            modelBuilder.Entity<WG_TechnischeDaten>().HasKey(k => new { k.Variante, k.Hoehe, k.Breite});
            modelBuilder.Entity<Wizard_AeroDynamicData_FULL>();
           
            // An anonymous type with one member gives a single-column key on TypGehaeuse.
            modelBuilder.Entity<XCube_DataCompilation>().HasKey(k => new { k.TypGehaeuse});
            modelBuilder.Entity<XCube_HeaterCooler_Dimensions>().HasKey(k => new { k.Series, k.ParentMachine});
            modelBuilder.Entity<XCube_HeaterCooler_Valve>();
            modelBuilder.Entity<XCube_VWerte>();
            modelBuilder.Entity<XGrille_Koeffizienten>();
            // XGrille_Volumenstrom and XGrille_Wurfweite are both keyed by the L and H pair.
            modelBuilder.Entity<XGrille_Volumenstrom>().HasKey(k => new { k.L, k.H});
            modelBuilder.Entity<XGrille_Wurfweite>().HasKey(k => new { k.L, k.H});
            modelBuilder.Entity<ReplicationSetting>();
            modelBuilder.Entity<OrderCodeOptionReference>().HasOne(d => d.IteratorDefinition).WithMany(o => o.UsedParts).HasForeignKey(f => f.Iterator_Id);
            // In a one-to-one EF Core cannot infer which side holds the foreign key, so the
            // generic HasForeignKey makes ProductIteratorDefinition the dependent through
            // IteratorKind_Id.
            modelBuilder.Entity<IteratorKind>().HasOne(i => i.Definition).WithOne(d => d.IteratorKind).HasForeignKey<ProductIteratorDefinition>(f => f.IteratorKind_Id);
            modelBuilder.Entity<ProductIteratorDefinition>().HasMany(d => d.UsedParts).WithOne(o => o.IteratorDefinition).HasForeignKey(f => f.Iterator_Id);

            modelBuilder.Entity<Products_Weight_Data>();
            modelBuilder.Entity<FanCoilUnits_Fan_Data>();

            //WEB
            modelBuilder.Entity<WebNodeDescription>().HasKey(wnd => wnd.Id);
            // ImagePimId is stored in the column PimId.
            modelBuilder.Entity<WebNodeDescription>().Property(wnd => wnd.ImagePimId).HasColumnName("PimId");
            // WebNodeHierarchy joins WebNodeDescription to itself, and its key makes each
            // parent-child pair unique. Its two relationships feed Children and Parents, so a row
            // with ParentId A and ChildId B places B in A.Children and A in B.Parents.
            modelBuilder.Entity<WebNodeHierarchy>().HasKey(wnh => new { wnh.ParentId, wnh.ChildId });
            modelBuilder.Entity<WebNodeHierarchy>().HasOne(wnH => wnH.Parent).WithMany(wnD => wnD.Children).HasForeignKey(wnH => wnH.ParentId);
            modelBuilder.Entity<WebNodeHierarchy>().HasOne(wnH => wnH.Child).WithMany(wnD => wnD.Parents).HasForeignKey(wnH => wnH.ChildId);
            // Each node-to-series link is stored once; CountryOfOrigin is left out of the mapping
            // and never reaches the database.
            modelBuilder.Entity<WebNodeSeries>().HasKey(wns => new { wns.ParentId, wns.SeriesId });
            modelBuilder.Entity<WebNodeSeries>().Ignore(wns => wns.CountryOfOrigin);
            // This type was added earlier with conventions only; the composite key set here still
            // applies because both calls configure the same entity builder.
            modelBuilder.Entity<AccessoryGroupDefinitionSerie>().HasKey(agds => new { agds.SeriesId, agds.AccessoryGroupDefinitionId });
        }

    }

    
}
