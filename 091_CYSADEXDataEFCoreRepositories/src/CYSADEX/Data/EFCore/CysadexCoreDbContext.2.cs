/*
 * Defines the Entity Framework Core context that maps the product data classes to database tables
 * and gives callers query and write access to them. Callers reach any mapped table through
 * Query<T>() for read-only LINQ or Repository<T>() for a DbSet that can add and remove rows. Both
 * go through the base Set<T>(), so they share this instance's change tracker. The constructor can
 * attach a named cache manager, which stays null unless requested. OnModelCreating declares each
 * entity, its composite keys, one column rename and the order-code, iterator and web-node
 * relationships, and EF runs it when the model is first built.
 */
using CYSADEX.Data.Models;
using Microsoft.EntityFrameworkCore;
using System.Linq;
using CYSADEX.Core.Caching;

namespace CYSADEX.Data.EFCore
{
    /// <summary>
    /// Each instance has its own change tracker and its own CacheManager reference. A DbContext
    /// instance is not meant for concurrent use from several threads.
    /// </summary>
    public class CysadexCoreDbContext : DbContext
    {
        /// <summary>
        /// Returns the set as IQueryable, so callers build LINQ that is translated and run against
        /// the database only when enumerated, and the returned interface has no Add or Remove. T
        /// must be an entity registered in OnModelCreating, or using the set throws.
        /// </summary>
        public IQueryable<T> Query<T>() where T : class
        {
            return Set<T>().AsQueryable();
        }
        
        /// <summary>
        /// Hands out the DbSet itself for writes. Entities added or removed through it are tracked
        /// by this context and reach the database only when SaveChanges is called on the same
        /// instance. With composite keys, Find takes the values in HasKey order, e.g.
        /// Repository&lt;AeroDynamicData&gt;().Find(valid, serie, marketArea).
        /// </summary>
        public DbSet<T> Repository<T>() where T : class
        {
            return Set<T>();
        }

        /// <summary>
        /// Null unless the constructor received useCache = true, so code reading it must handle
        /// null. The setter is public, so a caller can also assign or replace it after
        /// construction.
        /// </summary>
        public ICysadexCacheManager CacheManager { get; set; }
        /// <summary>
        /// Provider and connection come from options built for this context type. useCache defaults
        /// to false, so the single-argument form never calls CacheFactory.
        /// </summary>
        public CysadexCoreDbContext(DbContextOptions<CysadexCoreDbContext> options, bool useCache = false) : base(options)
        {
            // The manager is requested by the name dbCacheManager, once per context constructed
            // with useCache set.
            if (useCache)
            {
                // Instantiate the cache manager.
                CacheManager = CacheFactory.GetCacheManager("dbCacheManager");
            };
        }

        /// <summary>
        /// Registers the entities and configures their keys and relationships.
        /// </summary>
        /// <param name="modelBuilder"></param>
        protected override void OnModelCreating(ModelBuilder modelBuilder)
        {
            // Entities registered without HasKey take their primary key from EF conventions (a
            // property named Id or <TypeName>Id) or from attributes on the model class. If none
            // applies, building the model throws.
            modelBuilder.Entity<Accessory>();

            modelBuilder.Entity<AcousticVfcParam>();

            // A composite key: a row is unique only by the combination of Valid, Serie and
            // MarketArea, so one Serie can have a row for each market area and Valid value. The
            // property order here is the key order that Find expects.
            modelBuilder.Entity<ADD_Procondif>()
                .HasKey(k => new { k.Valid, k.Serie, k.MarketArea });

            modelBuilder.Entity<ADDExt_AeroDynamicData>()
                .HasKey(k => new { k.Valid, k.Serie, k.MarketArea });

            modelBuilder.Entity<AeroDynamicData>()
                .HasKey(k => new {k.Valid, k.Serie, k.MarketArea});

            modelBuilder.Entity<AirDiffusers_Aerodynamic_Data>();

            // Id alone does not identify a row here. The same Id may repeat across Serie,
            // MarketArea and Valid combinations, and the change tracker rejects a second tracked
            // instance whose four values are all equal.
            modelBuilder.Entity<Airdiffuser_H1>().HasKey(k => new { k.Id, k.Serie, k.MarketArea, k.Valid });

            modelBuilder.Entity<AirDiffusers_Acoustic_Data>();

            modelBuilder.Entity<AirWaterSystems_Acoustic_Data>();

            modelBuilder.Entity<AirWaterSystems_Aerodynamic_Data>();

            modelBuilder.Entity<AirWaterSystems_Capacity_Data>();

            modelBuilder.Entity<AirWaterSystems_Passive_Beams_Capacity_Data>();

            // Five-part key, so Find needs all five values in the order Valid, MarketArea, Serie,
            // State, Type. That order differs from the Valid, Serie, MarketArea order used for
            // several other tables.
            modelBuilder.Entity<AK_Nozzles>().HasKey(k => new { k.Valid, k.MarketArea, k.Serie,k.State,k.Type });

            modelBuilder.Entity<Attenuators_Acoustic_Data>();
            
            modelBuilder.Entity<AWS_AeroDynamicData>()
                .HasKey(k => new { k.Id, k.Serie, k.MarketArea, k.Valid });

            modelBuilder.Entity<AWSExt_DID614_AcousticData>();

            // The aerodynamic and capacity DID614 tables share the key shape (Serie,
            // Nominal_Length, Nozzle), so their rows can be matched by equal key values. No
            // relationship between them is declared, so any join is written by the caller.
            modelBuilder.Entity<AWSExt_DID614_AerodynamicData>()
                .HasKey(k => new { k.Serie, k.Nominal_Length, k.Nozzle });

            modelBuilder.Entity<AWSExt_DID614_CapacityData>()
                .HasKey(k => new { k.Serie, k.Nominal_Length, k.Nozzle });

            modelBuilder.Entity<AWSExt_DID614_KoeffizientenVFL2>()
                .HasKey(k => new { k.Serie, k.Size });

            modelBuilder.Entity<AWSExt_PKV2>()
                .HasKey(k => new { k.Serie, k.BeamWidth });


            modelBuilder.Entity<BEMASSUNG>()
                .HasKey(b => new { b.Id, b.Serie, b.MarketArea , b.Valid});

            modelBuilder.Entity<DecentralisedVentilationUnits_Performance_Data>();

            modelBuilder.Entity<Legacy_DefaultOrdercode>().HasKey(k => new { k.Serie, k.DefaultOrdercode });

            modelBuilder.Entity<DID>()
                .HasKey(k => new { k.Id, k.Serie, k.Nozzle, k.MarketArea, k.Valid});

            modelBuilder.Entity<Dimensions>();

            // Dp and Dplwa use the same five-part key, with SUPPLY_EXTRACT_AIR separating rows
            // that are otherwise equal.
            modelBuilder.Entity<Dp>()
                .HasKey(k => new { k.Id, k.Serie, k.MarketArea, k.Valid, k.SUPPLY_EXTRACT_AIR });

            modelBuilder.Entity<Dplwa>()
                .HasKey(k => new { k.Id, k.Serie, k.MarketArea, k.Valid, k.SUPPLY_EXTRACT_AIR });


            modelBuilder.Entity<DR_AeroDynamicsData>();

            modelBuilder.Entity<DR_JetAngleFactor>();

            // The key is only Diameter and Row, with no Serie or MarketArea, so each diameter and
            // row pair has exactly one row in the table.
            modelBuilder.Entity<DR_JetAngles>().HasKey(ja => new {ja.Diameter, ja.Row});

            modelBuilder.Entity<DR_VRoomMax>();

            modelBuilder.Entity<ET>().HasKey(ja => new { ja.Id, ja.Serie, ja.MarketArea, ja.Valid, ja.DischargeAngle });

            modelBuilder.Entity<Filter_Filterklasse>().HasKey(k => new { k.Serie, k.Filterklasse, k.FilterklasseDarstellung });

            modelBuilder.Entity<Filter_HEPA>().HasKey(k =>new { k.Variante, k.Nenngroesse_VDW, k.Nenngroesse_Filterelement });

            modelBuilder.Entity<Filter_HEPA_TFP>().HasKey(k => new {k.Variante, k.Nenngroesse});

            modelBuilder.Entity<Filter_KSF>().HasKey(k => new { k.Breite, k.Hoehe, k.Tiefe });

            modelBuilder.Entity<Filter_KSFS>().HasKey(k => new { k.Variante, k.Breite, k.Hoehe, k.Tiefe });

            modelBuilder.Entity<Filter_KSFSSP>().HasKey(k => new { k.Variante, k.Breite, k.Hoehe, k.Tiefe, k.Gehaeuse });

            modelBuilder.Entity<Filter_Media_Aktivkohle>();

            modelBuilder.Entity<Filter_MediaByCasing>();

            // Six-part key. By convention EF does not mark parts of a composite key as
            // store-generated, so all six properties must be set before an insert.
            modelBuilder.Entity<Filter_Media>().HasKey(k => new {k.Serie, k.Abmessung, k.Filterklasse, k.Variante_Sync, k.FT_Sync, k.Filterpaket_Sync});

            modelBuilder.Entity<Filter_MF>().HasKey(k => new { k.Breite, k.Hoehe, k.Tiefe });

            modelBuilder.Entity<Filter_MP>().HasKey(k => new { k.Breite, k.Hoehe, k.Tiefe });

            modelBuilder.Entity<Filter_SCF>().HasKey(k => new { k.Breite, k.Hoehe, k.Tiefe, k.Variante, k.Spanntiefe });

            modelBuilder.Entity<Filter_SIF>().HasKey(k => new { k.Variante, k.Breite, k.Hoehe, k.Tiefe });

            modelBuilder.Entity<Filter_TFM>().HasKey(k => new { k.Breite, k.Hoehe });

            modelBuilder.Entity<Filter_TFW>().HasKey(k => new { k.Frontdurchlass, k.Breite, k.Hoehe, k.Tiefe });

            modelBuilder.Entity<Filter_UCA>().HasKey(k => new { k.Serie, k.Variante, k.Nenngroesse });

            modelBuilder.Entity<Filter_Units_Data>();

            modelBuilder.Entity<FireDampers_Acoustic_Data>();

            modelBuilder.Entity<FireDampers_Data>().HasKey(k => new { k.Serie , k.Size});

            modelBuilder.Entity<FireDamper_Gewicht>();

            modelBuilder.Entity<FireDamper_Koeff>().HasKey(k => new { k.Serie, k.Frequency });

            modelBuilder.Entity<FireSmokeProtection_Dampers_Aerodynamic_Data>();

            modelBuilder.Entity<Grilles_Acoustic_Data>();

            modelBuilder.Entity<Grilles_Aerodynamic_Data>();

            modelBuilder.Entity<HeatExchanger>().HasKey(k => new { k.Serie, k.MarketArea, k.Valid, k.HXType });

            modelBuilder.Entity<JZ_Anbauteile>();

            modelBuilder.Entity<JZ_Berechnung>();

            modelBuilder.Entity<JZ_Drehmoment>().HasKey(k => new { k.Variante, k.Hmin, k.Hmax, k.B });

            modelBuilder.Entity<JZ_MaxDifferenzdruck>().HasKey(k => new { k.Variante, k.Ausfuehrung, k.Breite });

            modelBuilder.Entity<JZ_Systematik>().HasKey(k => new { k.Kriterium, k.ID });

            modelBuilder.Entity<JZ_TechnischeDaten>().HasKey(k => new { k.Variante, k.Hmin, k.Hmax, k.B });

            modelBuilder.Entity<KNozzles>().HasKey(k => new { k.Serie, k.MarketArea, k.Valid, k.VH, k.Long });

            modelBuilder.Entity<KORR>().HasKey(k => new { k.Id, k.Serie, k.MarketArea, k.Valid });

            modelBuilder.Entity<LabControlWizardResults>();

            modelBuilder.Entity<Laendercodes>();

            modelBuilder.Entity<MarketArea>();

            // The SerieID and MarketAreaID pair is the key, so a series is mapped to a given
            // market area at most once.
            modelBuilder.Entity<MarketAreaMapping>().HasKey(k => new { k.SerieID, k.MarketAreaID });

            modelBuilder.Entity<Medium>();

            modelBuilder.Entity<MultileafDampers_Acoustic_Data>();

            modelBuilder.Entity<NodeDescription>();

            modelBuilder.Entity<NodeDescriptionByMarketArea>();

            modelBuilder.Entity<Nozzles>().HasKey(k => new { k.Serie, k.MarketArea, k.Valid ,k.HXType, k.Type, k.State  });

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

            modelBuilder.Entity<ProductWizardSearch_SilencerVariants>();

            modelBuilder.Entity<ProductWizardSearchResultingListStructure>();

            // WithOne() without a lambda gives Signature no navigation back to its option. EF then
            // keeps the foreign key as a shadow property on Signature unless the class declares
            // one under a convention name.
            modelBuilder.Entity<OrderCodeOption>()
                .HasMany(s => s.Signatures)
                .WithOne();
            
            // Together with the OrderCode block below, this builds the chain OrderCode to
            // OrderCodePart to OrderCodeOption, with each child pointing back to its parent
            // through the navigation named in WithOne.
            modelBuilder.Entity<OrderCodePart>()
                    .HasMany(o => o.Options)
                    .WithOne(p=>p.OrderCodePart);
            
            modelBuilder.Entity<OrderCode>()
                .HasMany(p => p.OrderCodeParts)
                .WithOne(c=>c.OrderCode);

            // Entity<OrderCode>() returns the builder for the same entity type, so this second
            // call adds the Rules relationship to the configuration above rather than replacing
            // it.
            modelBuilder.Entity<OrderCode>()
                .HasMany(r => r.Rules)
                .WithOne(c => c.OrderCode);
            
            modelBuilder.Entity<OrdercodeOptions>();

            modelBuilder.Entity<Filters_Media_Data>();

            modelBuilder.Entity<FilterType>().HasKey(k => new { k.Serie, k.Variante, k.Filtertyp });

            modelBuilder.Entity<LNNozzles>().HasKey(k => new { k.Serie, k.MarketArea, k.Valid, k.HXType, k.HXNumber ,k.LN });

            modelBuilder.Entity<QLD_AeroDynamicsData>().HasKey(k => new { k.Id, k.Valid, k.Serie, k.MarketArea });

            modelBuilder.Entity<QLD_Regression_octaveband>();

            modelBuilder.Entity<QL_Nozzles>();
            
            modelBuilder.Entity<RALName>().HasKey(k => new { k.Sprache, k.Number });
            
            modelBuilder.Entity<RAL>().HasKey(k => new { k.Number, k.Marketarea });

            // One-to-one between Range and OrderCodeOption. HasForeignKey<OrderCodeOption> makes
            // OrderCodeOption the dependent side, so its OrderCodeOptionID property stores the key
            // of the related Range.
            modelBuilder.Entity<Range>()
                .HasOne(r => r.OrderCodeOption)
                .WithOne(o => o.Range)
                .HasForeignKey<OrderCodeOption>(r=>r.OrderCodeOptionID);
            
            modelBuilder.Entity<Rules>();

            modelBuilder.Entity<Separator>();

            modelBuilder.Entity<Serie>();

            modelBuilder.Entity<Signature>();

            modelBuilder.Entity<SIL_AeroDynamicData>();

            modelBuilder.Entity<SIL_MeasuredValues>();

            modelBuilder.Entity<SIL_Specifications>();

            modelBuilder.Entity<SmokeDamper_TechnicalData>().HasKey(k => new { k.Serie, k.Usage });

            modelBuilder.Entity<SmokeExtractDampers_Acoustic_Data>();

            modelBuilder.Entity<SpecificationTexts>();

            modelBuilder.Entity<StandardVariants>();

            modelBuilder.Entity<TechnicalDataMapping>();

            modelBuilder.Entity<TJN_Koeffizienten>();

            modelBuilder.Entity<TJN_Korrekturwerte>().HasKey(k => new { k.Groesse, k.Variante, k.Neigungswinkel });

            modelBuilder.Entity<TJN_Massangaben>().HasKey(k => new { k.Serie, k.Groesse });

            modelBuilder.Entity<ELNOLOR_Accessories>();

            // Keyed by UI_ID and Language, so each UI_ID has at most one row per Language.
            modelBuilder.Entity<Translations>().HasKey(k => new { k.UI_ID , k.Language });

            modelBuilder.Entity<VDICategory>();

            modelBuilder.Entity<VDIPart>();

            modelBuilder.Entity<VFC_Acoustic_Coefficients>();

            // VFC_ComponentsForSeries and VFC_Components share three key parts, ControlComponent,
            // Controller and Actuator, and differ in the fourth: Series in one, Usage in the
            // other.
            modelBuilder.Entity<VFC_ComponentsForSeries>().HasKey(k => new { k.ControlComponent, k.Controller, k.Actuator, k.Series});

            modelBuilder.Entity<VFC_Components>().HasKey(k => new { k.ControlComponent, k.Controller, k.Actuator, k.Usage });

            modelBuilder.Entity<VFC_DefaultComponentFilter>().HasKey(k => new { k.Series, k.ControlComponent  });

            modelBuilder.Entity<VFC_Options>().HasKey(k => new { k.Series, k.Sequence });

            modelBuilder.Entity<VFC_Series>().HasKey(k => new { k.Series, k.Size });

            modelBuilder.Entity<VFC_Silencers>();

            modelBuilder.Entity<VFC_Spectral>();

            modelBuilder.Entity<VFC_SystemAttenuation>();

            modelBuilder.Entity<VFC_Volumeflows_VFL>().HasKey(k => new { k.Unit, k.Size });

            modelBuilder.Entity<VH1>().HasKey(k => new { k.Id, k.Serie, k.MarketArea, k.Valid,k.A_TYP });

            modelBuilder.Entity<Volumeflowcontrollers_Acoustic_Data>();

            modelBuilder.Entity<Volumeflowcontrollers_Basic_Unit_C_Values>().HasKey(k => new { k.Serie, k.Size_D_or_B , k.Height});

            modelBuilder.Entity<Volumeflowcontrollers_Controller>();

            modelBuilder.Entity<WeatherLouvres_Data>();

            modelBuilder.Entity<WG_Berechnung>();

            modelBuilder.Entity<WG_TechnischeDaten>().HasKey(k => new { k.Variante, k.Hoehe, k.Breite });

            modelBuilder.Entity<Wizard_AeroDynamicData_FULL>();

            // A single property declared through an anonymous type still gives a one-column key on
            // TypGehaeuse.
            modelBuilder.Entity<XCube_DataCompilation>().HasKey(k => new { k.TypGehaeuse });

            modelBuilder.Entity<XCube_HeaterCooler_Dimensions>().HasKey(k=> new { k.Series, k.ParentMachine });

            modelBuilder.Entity<XCube_HeaterCooler_Valve>();

            modelBuilder.Entity<XCube_VWerte>();

            modelBuilder.Entity<XGrille_Koeffizienten>();

            modelBuilder.Entity<XGrille_Volumenstrom>().HasKey(k => new { k.L, k.H });

            modelBuilder.Entity<XGrille_Wurfweite>().HasKey(k => new { k.L, k.H });

            modelBuilder.Entity<ReplicationSetting>();

            // This block and the ProductIteratorDefinition block below describe the same
            // relationship from its two ends: IteratorDefinition with UsedParts, foreign key
            // Iterator_Id. EF merges them, so if one is changed the other must change with it.
            modelBuilder.Entity<OrderCodeOptionReference>()
                .HasOne(d => d.IteratorDefinition)
                .WithMany(o => o.UsedParts)
                .HasForeignKey(f => f.Iterator_Id);

            // IteratorKind to ProductIteratorDefinition is one-to-one, and
            // ProductIteratorDefinition is the dependent side that holds IteratorKind_Id.
            modelBuilder.Entity<IteratorKind>()
                .HasOne(i => i.Definition)
                .WithOne(d => d.IteratorKind)
                .HasForeignKey<ProductIteratorDefinition>(f => f.IteratorKind_Id);

            modelBuilder.Entity<ProductIteratorDefinition>()
                .HasMany(d => d.UsedParts)
                .WithOne(o => o.IteratorDefinition)
                .HasForeignKey(f => f.Iterator_Id);

            modelBuilder.Entity<Products_Weight_Data>();

            modelBuilder.Entity<FanCoilUnits_Fan_Data>();

            //WebNode stuff
            modelBuilder.Entity<WebNodeDescription>()
                .HasKey(wnd => wnd.Id);
            // Maps the ImagePimId property to a column named PimId. SQL uses that column name,
            // while LINQ code keeps using ImagePimId.
            modelBuilder.Entity<WebNodeDescription>()
                .Property(wnd => wnd.ImagePimId).HasColumnName("PimId");

            // WebNodeHierarchy links a parent to a child per market area. The three-part key lets
            // the same parent and child pair appear once for each market area.
            modelBuilder.Entity<WebNodeHierarchy>()
                .HasKey(wnh => new { wnh.ParentId, wnh.MarketAreaId, wnh.ChildId });


            // Explicit HasForeignKey ties the Parent and Children navigations to ParentId. The
            // next block ties Child and Parents to ChildId, so EF does not pair either navigation
            // with the wrong column or a shadow column by convention.
            modelBuilder.Entity<WebNodeHierarchy>()
                .HasOne(wnH => wnH.Parent)
                .WithMany(wnD => wnD.Children)
                .HasForeignKey(wnH => wnH.ParentId);

            modelBuilder.Entity<WebNodeHierarchy>()
                .HasOne(wnH => wnH.Child)
                .WithMany(wnD => wnD.Parents)
                .HasForeignKey(wnH => wnH.ChildId);

            // WithMany() leaves MarketArea without a collection, so this link can be navigated
            // only from the hierarchy row. MarketAreaId is both part of the key and this foreign
            // key.
            modelBuilder.Entity<WebNodeHierarchy>()
                .HasOne(wnH => wnH.MarketArea)
                .WithMany()
                .HasForeignKey(x => x.MarketAreaId);

            // Three-part key of ParentId, MarketAreaId and SeriesId. No relationships for
            // WebNodeSeries are configured in this method.
            modelBuilder.Entity<WebNodeSeries>()
                .HasKey(wns => new { wns.ParentId, wns.MarketAreaId, wns.SeriesId });
        }
    }
}
