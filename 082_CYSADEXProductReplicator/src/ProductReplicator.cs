/*
 * Finds, for a generic source product, variants whose acoustic value stays within a user's limit
 * at each requested volume flow, and can also build a test project of order-code variants.
 * SetSourceItem binds the instance once to a source item: it loads the item's generic data, clones
 * its product and builds a GenericWrapper that steps that clone through the used order-code parts.
 * GetVolumeFlowBounds calls SetSourceItem and scans every variant for the target property's range.
 * GetUserInput shows a dialog inside those bounds, and Replicate walks the variants again,
 * calculating the clone for each flow and copying it on a match. Each scan ends with
 * ProductWraper.Reset before another scan steps the variants again, while CreateTestProject
 * recursively sets signatures on a shared order code and keeps one clone per distinct order-code
 * presentation before adding them to the project.
 */
using System;
using System.Collections.Generic;
using System.Configuration;
using System.Linq;
using System.Windows.Forms;
using CommonServiceLocator;
using DevExpress.XtraEditors;
using CYSADEX.Business.Product;
using CYSADEX.Business.Product.Objects;
using CYSADEX.Common.Utils;
using CYSADEX.Core;
using CYSADEX.Core.Forms;
using CYSADEX.Core.Model;
using CYSADEX.Core.Model.Enumeration;
using CYSADEX.Core.Model.IOC;
using CYSADEX.Core.Model.OC;
using CYSADEX.Core.Model.Positions;
using CYSADEX.Core.Model.Projects;
using CYSADEX.Core.ProductData.Services;
using CYSADEX.Core.Services;
using CYSADEX.Data.EFCore.Interfaces;
using CYSADEX.Data.Models;
using CYSADEX.Productgroup.GenericAdapter.Data;
using ITechnicalProperty = CYSADEX.Business.Product.Objects.ITechnicalProperty;
using OrderCode = CYSADEX.Core.Model.OC.OrderCode;

namespace CYSADEX.ProductReplicator
{
    /// <summary>
    /// Implements IProductReplicator for one source item only, since SetSourceItem refuses a
    /// second, different item.
    /// </summary>
    public class ProductReplicator: IProductReplicator
    {
        private readonly IProjectService _projectService;
        private readonly IReplicationSettingRepository _replicatorRepository;
        private readonly IProductIteratorDefinitionRepository _productIteratorRepository;
        /// <summary>
        /// Maps SelectionCriteria values to delegates that read the wrapper's property only when
        /// invoked. It is null until SetSourceItem runs, and Replicate looks up the dialog's
        /// criteria key in it.
        /// </summary>
        public Dictionary<int, Func<ITechnicalProperty>> DicPropertyCriteria { get; set; }
        private ReplicationSetting _setting;
        /// <summary>
        /// Keyed by order-code presentation, so each distinct order code reached by
        /// CreateTestProject yields one product; a new dictionary is created on every
        /// CreateTestProject call.
        /// </summary>
        private Dictionary<string, IProductData> productsDictionary;
        /// <summary>
        /// Loaded lazily from the repository by the source series; a null result is not cached, so
        /// each read repeats the lookup until a setting exists. ProductData must be set before the
        /// first read.
        /// </summary>
        private ReplicationSetting CurrentSetting => _setting ?? (_setting = _replicatorRepository.GetBySerie(ProductData.SerieId));
        
        /// <summary>
        /// Generic data of the source item, set by SetSourceItem, or of the product passed to
        /// CreateTestProject; the generic test-project recursion changes its order code in place.
        /// </summary>
        private GenericProductData ProductData { get; set; }
        /// <summary>
        /// Set only when CreateTestProject receives non-generic data; the non-generic recursion
        /// changes its order code in place.
        /// </summary>
        private AbstractProductData ProductDataNonGeneric { get; set; }
        
        /// <summary>
        /// Clone of the source product's business object; the wrapper steps this clone, not the
        /// stored data, and Replicate sets values on it and calculates it.
        /// </summary>
        public IProduct Product { get; private set; }
        
        public GenericWrapper ProductWraper { get; private set; }
        
        /// <summary>
        /// Original Product given as input from this <see cref="IProductReplicator"/>
        /// </summary>
        public ProductItem SourceItem { get; private set; }

        private ITechnicalProperty _technicalProperty;
        
        /// <summary>
        /// Target property of the source item, read from its stored data rather than from the clone
        /// and cached once non-null; Replicate and the bound scan use only its Id to find the
        /// matching property on the clone.
        /// </summary>
        public ITechnicalProperty TechnicalProperty => _technicalProperty ?? (_technicalProperty = SourceItem != null? GetTargetProperty(SourceItem): null);
        
        /// <summary>
        /// Replicator query newt product
        /// </summary>
        public event NextProductCheck OnNextProductCheck;
        
        /// <summary>
        /// Builds a new exception each time it is read, so every throw gets its own instance.
        /// </summary>
        private Exception SettingsException => new SettingsPropertyNotFoundException("Incorrect series configuration");
        
        
        /// <summary>
        /// Resolves its three collaborators from the service locator, so the container must be
        /// configured before construction.
        /// </summary>
        public ProductReplicator()
        {
            _projectService = ServiceLocator.Current.GetInstance<IProjectService>();
            _replicatorRepository = ServiceLocator.Current.GetInstance<IReplicationSettingRepository>();
            _productIteratorRepository = ServiceLocator.Current.GetInstance<IProductIteratorDefinitionRepository>();
            
        }

        /// <summary>
        /// Binds the replicator to its source item: the same item again returns at once, and a
        /// different one after the first throws. The order matters: ProductData must be set before
        /// CurrentSetting can look up the series, and Product must exist before the wrapper is
        /// built on it.
        /// </summary>
        public void SetSourceItem(ProductItem item)
        {
            if (SourceItem != null && SourceItem != item)
            {
                throw new InvalidOperationException("Product replicator source item should be initialized only once");
            }

            if (SourceItem == item)
            {
                return;
            }
            
            SourceItem = item;
            
            // Data that is not generic fails the 'as' cast and is rejected with ArgumentException.
            ProductData = _projectService.GetDataById<IProductData>(SourceItem.Id) as GenericProductData ?? throw new ArgumentException("This works only for generic products");

            if (CurrentSetting == null)
            {
                throw SettingsException;
            }

            Product = ServiceLocator.Current.GetInstance<IProductFactory>().GetClonedProduct(ProductData.Business);
            
            // Fetches the iterator definition for the series with first argument 1
            // (CreateTestProject uses 2); its used parts are the parts the wrapper varies, and
            // without it the method throws.
            var productIterator = _productIteratorRepository.GetProductIterator(1, ProductData.SerieId);

            if (productIterator == null)
            {
                throw new NotImplementedException();
            }
            
            ProductWraper = new GenericWrapper(Product, productIterator.UsedParts.ToList());
            
            
            // The lambdas defer reading the wrapper's properties until Replicate invokes them.
            DicPropertyCriteria = new Dictionary<int, Func<ITechnicalProperty>>
            {
                { (int)SelectionCriteria.LwNr, () => ProductWraper.LwNrProperty },
                { (int)SelectionCriteria.LwNc, () => ProductWraper.LwNcProperty },
                { (int)SelectionCriteria.LwA, () => ProductWraper.LwAProperty }
            };
        }
        /// <summary>
        /// The integer values are the keys shared by DicPropertyCriteria,
        /// GetNonRelevantPropertyList and the dialog's SelectionCriteriaName.
        /// </summary>
        private enum SelectionCriteria
        {
            LwA = 1,
            LwNc = 2,
            LwNr = 3
        }
        
        
        /// <summary>
        /// Returns false for null, for data that is not generic, for a series and strategy without
        /// an iterator, and for any exception thrown on the way.
        /// </summary>
        public bool IsItemAllowed(ProductItem item)
        {
            try
            {
                if (item == null)
                {
                    return false;
                }

                // This reads the item's data without changing the source item of this instance.
                var productData = _projectService.GetDataById<IProductData>(item.Id) as GenericProductData;
                
                return productData != null && _replicatorRepository.HasIterator(serieId: productData.SerieId, strategyId: productData.Business.StrategyId);
            }
            catch (Exception)
            {
                return false;
            }
        }

        /// <summary>
        /// Binds the replicator to the source item through GetVolumeFlowBounds, then asks the user
        /// for volume flows and a limit. It returns null without a dialog when the wrapper has none
        /// of the three acoustic properties; otherwise the returned target always carries
        /// DialogResult, and its other fields are filled only on OK.
        /// </summary>
        public ReplicatorTarget GetUserInput(ProductItem sourceItem)
        {
            var result = new ReplicatorTarget();
            var volumeFlowBounds = GetVolumeFlowBounds(sourceItem);

            var nonRelevantItems = GetNonRelevantPropertyList(); 

            // The count equals the number of SelectionCriteria entries, so 3 means all three
            // wrapper properties are null.
            if (nonRelevantItems.Count == 3) //ie everything non-relevant
            {
                var ts = ServiceLocator.Current.GetInstance<ITranslatingService>();
                var txt = ts.Translate("Accoustic properties not found for product");
                var caption = ts.Translate("Warning");
                XtraMessageBox.Show(txt, caption, MessageBoxButtons.OK, MessageBoxIcon.Error);
                return null;
            }

            using (var inputForm = GetInputForm(volumeFlowBounds, nonRelevantItems))
            {
                var dr = inputForm.ShowDialog();
                result.DialogResult = dr;

                if (dr == DialogResult.OK)
                {
                    result.SourceItem = sourceItem;
                    // Empty dialog rows come back as null and are dropped; inputs 500, null and
                    // 800 give VolumeFlows [500, 800].
                    result.VolumeFlows = inputForm.InputValues.Where(v => v.HasValue).Select(v => v.Value).ToList();
                    // TargetNR and SelectionCriteriaValue receive the same dialog value.
                    result.TargetNR = inputForm.SelectionCriteriaValue;
                    result.SelectionCriteriaValue = inputForm.SelectionCriteriaValue;
                    result.SelectionCriteriaName = inputForm.SelectionCriteriaName;
                }
            }

            return result;
        }
        
        /// <summary>
        /// SelectionCriteria nie bierze udziału w propertiesach ustawień
        /// w SelectionCriterii występują tylko propertisy LW, które mają przypisane selection criteria.
        /// </summary>
        public List<int> GetNonRelevantPropertyList()
        {
            // Returns the SelectionCriteria keys whose wrapper property is null, for example [2]
            // when only LwNc is missing; the wrapper must already be built by SetSourceItem.
            var breeze =new Dictionary<int, ITechnicalProperty>
            {
                { (int) SelectionCriteria.LwNr, ProductWraper.LwNrProperty },
                { (int)SelectionCriteria.LwNc, ProductWraper.LwNcProperty},
                { (int)SelectionCriteria.LwA, ProductWraper.LwAProperty }
            };
            var nonRelevantItems = breeze.Where(x => x.Value == null);
            var shouldNotBeVisible = nonRelevantItems.Select(x => x.Key).ToList(); 
            return shouldNotBeVisible;
        }

        /// <summary>
        /// Used to update existing input based on new product data. Normally only the volume flow is changed.
        /// We take extra parameter because the original targetNR has to be taken into account.
        /// </summary>
        public ReplicatorTarget GetUserInput(ReplicatorTarget oldInput)	
        {
            // Both values come from the source item stored in the old input, and
            // GetVolumeFlowBounds calls SetSourceItem, so it must be the item this instance is
            // bound to or the call throws.
            var property = GetTargetProperty(oldInput.SourceItem);
            var volumeFlowBounds = GetVolumeFlowBounds(oldInput.SourceItem);

            // Passes null where the first dialog gets the list of non-relevant criteria keys.
            using (var inputForm = new ReplicatorInitDialog(property, volumeFlowBounds.Item1, volumeFlowBounds.Item2, null))
            {
                // Prefills the dialog with the previous limit and flows.
                inputForm.Noiserate = oldInput.TargetNR;
                inputForm.InputValues.AddRange(oldInput.VolumeFlows.Cast<double?>());
                var dr = inputForm.ShowDialog();
                // The same object is changed and returned; on cancel only DialogResult changes.
                oldInput.DialogResult = dr;

                if (dr == DialogResult.OK)
                {
                    oldInput.VolumeFlows = inputForm.InputValues.Where(v => v.HasValue).Select(v => v.Value).ToList();
                    oldInput.TargetNR = inputForm.SelectionCriteriaValue;
                    oldInput.SelectionCriteriaValue = inputForm.SelectionCriteriaValue;
                    oldInput.SelectionCriteriaName = inputForm.SelectionCriteriaName;
                }
            }

            return oldInput;
        }
        
        /// <summary>
        /// Loads the item's stored data on each call and looks up the target property id configured
        /// for its series and strategy. A property id missing from the data leaves the result null,
        /// and the returned property belongs to the stored data, not to the clone.
        /// </summary>
        private ITechnicalProperty GetTargetProperty(ProductItem productItem)
        {
            var productData = _projectService.GetDataById<IProductData>(productItem.Id) as GenericProductData;

            if (productData == null)
            {
                throw new ArgumentException("Only generic products are used to be passed here");
            }

            var setting = _replicatorRepository.GetTargetPropertyForStrategy(productData.SerieId, productData.Business.StrategyId);
            productData.Business.TechnicalPropertiesByIdDict.TryGetValue(setting.TargetPropertyId, out var property);
            return property;
        }

        /// <summary>
        /// Each flow starts paired with null. On every variant, the flows inside that variant's
        /// ValueMin–ValueMax range that are still unmatched are set on the clone and calculated,
        /// and the clone is copied when the selection property is at most the limit. Flows never
        /// matched stay null in the result.
        /// </summary>
        public IList<Tuple<double,IProductData>> Replicate(ReplicatorTarget target)
        {
            if (target.DialogResult != DialogResult.OK)
            {
                // Cancelled input yields an empty list, not null.
                return Enumerable.Empty<Tuple<double, IProductData>>().ToList();
            }

            // Pair is used because its Second is reassigned once a flow is matched.
            var resultTemp = target.VolumeFlows.Select(v => new Pair<double, IProductData>(v, null)).ToList();

            if (!DicPropertyCriteria.TryGetValue(target.SelectionCriteriaName, out var func))
            {
                throw new SettingsPropertyNotFoundException("Unknown product property");
            }

            var found = false;

            // Both properties are taken from the clone once; each later calculation of that clone
            // is read back through them.
            target.SelectionProperty = GetPropertyDataGeneric(Product, func);
            // The lambda ignores the setting and returns the cached target property's Id, so the
            // clone's property with that id is used.
            var valueProperty = GetPropertyData(Product, rs => TechnicalProperty.Id);
            // NextVariant is evaluated before found, so the wrapper takes one more step after the
            // last match before the loop ends; Reset is called afterwards.
            while (ProductWraper.NextVariant() && !found)
            {
                // Raised before each variant is tested, with the clone's current order code.
                OnNextProductCheck?.Invoke(this, Product.Ordercode);
                var min = valueProperty.ValueMin;
                var max = valueProperty.ValueMax;

                // The filter runs lazily, so a duplicate flow matched earlier in the same pass is
                // skipped. Example: flows [500, 800] and a variant range of 0–600: only 500 is
                // tried; if the selection value is 40 against a limit of 45, 500 gets a copy and
                // 800 waits for a later variant.
                foreach (var entry in target.VolumeFlows.Where(vf => vf >= min && vf <= max && resultTemp.Any(r => r.First == vf && r.Second == null)))
                {
                    valueProperty.Value = entry;
                    // Only an input recalculates the product when it is set; a target property the
                    // strategy keeps internal is calculated here.
                    Product.Calculate(valueProperty);
                    if (target.SelectionProperty.Value <= target.SelectionCriteriaValue)
                    {
                        // The copy is taken now because the next flow is set on the same clone;
                        // all pairs with this flow share the one copy.
                        var data = new GenericProductData(ServiceLocator.Current.GetInstance<IProductFactory>().GetClonedProduct(Product));
                        resultTemp.Where(r => r.First == entry).ToList().ForEach(r => r.Second = data);
                    }
                }

                // Stops the search once every flow has a product.
                if (resultTemp.All(x => x.Second != null))
                {
                    found = true;
                }
            }

            ProductWraper.Reset();

            return resultTemp.Select(v => new Tuple<double, IProductData>(v.First, v.Second)).ToList();
        }
        /// <summary>
        /// Looks up a property of the given product by the id the delegate returns. Without a
        /// setting it throws unless tryDefault is true, in which case the delegate receives null;
        /// an id missing from the product throws ArgumentException.
        /// </summary>
        public ITechnicalProperty GetPropertyData(IProduct product, Func<ReplicationSetting, Guid> id, bool tryDefault = false)
        {
            var setting = CurrentSetting;

            if (setting == null && !tryDefault)
                throw new NotImplementedException("Settings not found");

            product.TechnicalPropertiesByIdDict.TryGetValue(id(setting), out var technicalProperty);

            return technicalProperty ?? throw new ArgumentException("Property not found");
        }

        /// <summary>
        /// Returns the entry of the product's properties that is the same instance as the
        /// delegate's result: on an interface type == compares references, and the delegate is
        /// called once per entry checked.
        /// </summary>
        public ITechnicalProperty GetPropertyDataGeneric(IProduct product, Func<ITechnicalProperty> property)
        {
            return product.AllTechnicalProperties.FirstOrDefault(tpd => tpd == property()) ?? throw new ArgumentException("Property not found");
        }

        /// <summary>
        /// Binds the instance to src, scans all variants for the range of the target property, then
        /// raises AfterGetPropertyBounds.
        /// </summary>
        public Tuple<double, double> GetVolumeFlowBounds(ProductItem src)
        {
            SetSourceItem(src);
            if (CurrentSetting == null)
            {
                throw new SettingsPropertyNotFoundException("Unknown product series");
            }

            var result = IterateAndFindBounds();

            AfterGetPropertyBounds?.Invoke(this, EventArgs.Empty);

            return result;
        }

        /// <summary>
        /// Takes the first open form as the main window, so at least one form must be open; the
        /// non-relevant keys go to the dialog.
        /// </summary>
        private ReplicatorInitDialog GetInputForm(Tuple<double, double> bounds, List<int> nonRelevantItems)
        {
            var mainForm = Application.OpenForms[0];
            return new ReplicatorInitDialog(TechnicalProperty, bounds.Item1, bounds.Item2, nonRelevantItems)
            {
                StartPosition = FormStartPosition.CenterParent,
                Location = mainForm.Location,
            };
        }

        /// <summary>
        /// Folds ValueMin and ValueMax of the target property over every variant, so ranges [100,
        /// 500] and [NaN, 800] give (100, 800). Without any usable minimum it falls back to 0, and
        /// without any maximum to Double.MaxValue.
        /// </summary>
        private Tuple<double, double> IterateAndFindBounds()
        {
            var min = Double.MaxValue;
            var max = Double.MinValue;

            while (ProductWraper.NextVariant())
            {
                var acousticalProperties = GetPropertyData(Product, rs => TechnicalProperty.Id);
                // Equals is used because NaN == NaN is false, while double.Equals treats two NaN
                // values as equal.
                if (!acousticalProperties.ValueMin.Equals(double.NaN))
                {
                    min = Math.Min(min, acousticalProperties.ValueMin);
                }
                if (!acousticalProperties.ValueMax.Equals(double.NaN))
                {
                    max = Math.Max(max, acousticalProperties.ValueMax);
                }
            }

            if (min.Equals(Double.MaxValue))
                min = 0;
            if (max.Equals(Double.MinValue))
                max = Double.MaxValue;

            // The wrapper is reset after this scan, as Replicate also does after its own.
            ProductWraper.Reset();
            return new Tuple<double, double>(min, max);
        }
        /// <summary>
        /// Raised by GetVolumeFlowBounds after the bounds scan and its reset.
        /// </summary>
        public event EventHandler AfterGetPropertyBounds;

        /// <summary>
        /// Generates one product per reachable combination of signatures over the parts named in
        /// iterator definition 2 and adds each to the current project item. Generic data goes
        /// through ProductData and CreateIterativeTestProject; other data goes through
        /// ProductDataNonGeneric and the non-generic walk, which starts only from enabled
        /// signatures. A failure in one part is written to the console, and the next part is tried.
        /// </summary>
        public void CreateTestProject(IProductData productData)
        {
            var projectService = ServiceLocator.Current.GetInstance<IProjectService>();
            ProductIteratorDefinition iteratorDefinition = null;
            List<IOrderCodePart> allParts = null;
            var isGeneric = true;
            if (!(productData is GenericProductData))
            {
                ProductDataNonGeneric = (AbstractProductData) productData;
                // A new dictionary on each call, so products from an earlier call are not added
                // again.
                productsDictionary = new Dictionary<string, IProductData>();
                iteratorDefinition = _productIteratorRepository.GetProductIterator(2, ((OrderCode) productData.Code.OriginalOrderCode).SerieId);
                allParts = ((AbstractProductData) productData).OrderCode.GetParts();
                isGeneric = false;
            }
            else
            {
                ProductData = (GenericProductData) productData;
                productsDictionary = new Dictionary<string, IProductData>();
                iteratorDefinition = _productIteratorRepository.GetProductIterator(2, ProductData.SerieId);
                allParts = ProductData.OrderCode.GetParts();
            }

            List<IOrderCodeOption> allOptions = null;

            // All generation and item creation run inside the Pastime scope, which is disposed
            // afterwards.
            using (new Pastime("Test project is beeing created ...", false))
            {
                for (var partIndex = 0; partIndex <= allParts.Count - 1; partIndex++)
                {
                    try
                    {
                        allOptions = allParts[partIndex].GetOptions();
                        for (var optIndex = 0; optIndex <= allOptions.Count - 1; optIndex++)
                        {
                            // Only options listed under the same part key in the iterator
                            // definition start a recursion.
                            if (iteratorDefinition != null
                                && iteratorDefinition.UsedParts.Any(p => p.PartKey ==
                                                                         allParts[partIndex].Key
                                                                         && p.OptionKey ==
                                                                         allOptions[optIndex].Key))
                            {
                                if (isGeneric)
                                {
                                    foreach (var signature in ProductData.OrderCode
                                                 .GetPart(allParts[partIndex].Key).GetOption(allOptions[optIndex].Key)
                                                 .GetSignatures())
                                    {
                                        CreateIterativeTestProject(allParts[partIndex], allOptions[optIndex],
                                            signature);
                                    }
                                }
                                else
                                {
                                    foreach (var signature in ((OrderCode) productData.Code.OriginalOrderCode)
                                                 .GetPart(allParts[partIndex].Key).GetOption(allOptions[optIndex].Key)
                                                 .GetSignatures().Where(x => x.State == AccessStateSignature.Enabled))
                                    {
                                        CreateIterativeTestProjectNonGeneric(allParts[partIndex], allOptions[optIndex],
                                            signature);
                                    }
                                }
                            }
                        }
                    }
                    catch (Exception)
                    {
                        Console.Write($"There is something wrong in Part:{allParts[partIndex].Key}");
                    }
                }

                // Items are created only after all recursion finishes, one per distinct order-code
                // presentation, with values cast to the branch's data type.
                var projectItem = projectService.GetProjectItem();
                if (isGeneric)
                {
                    foreach (GenericProductData generatedProduct in productsDictionary.Values)
                    {
                        projectService.CreateProductItem(projectItem.Id,
                            generatedProduct.OrderCodePresentation, 1,
                            generatedProduct, null);
                    }
                }
                else
                {
                    foreach (AbstractProductData generatedProduct in productsDictionary.Values)
                    {
                        projectService.CreateProductItem(projectItem.Id,
                            generatedProduct.OrderCodePresentation, 1,
                            generatedProduct, null);
                    }
                }
            }
        }
        /// <summary>
        /// Depth-first walk over order-code combinations for non-generic data. It sets the given
        /// signature as current on the shared order code and stores a clone under the resulting
        /// presentation unless one is already stored. From this part onward it tries the later
        /// options of this part and all options of later enabled parts listed in the iterator,
        /// recursing with each enabled signature. The order code is changed in place and not
        /// restored.
        /// </summary>
        private void CreateIterativeTestProjectNonGeneric(IOrderCodePart currentPart, IOrderCodeOption currentOption,
            ISignature currentSignature)
        {
            var orderCode = string.Empty;
            var projectService = ServiceLocator.Current.GetInstance<IProjectService>();
            var allParts = ((AbstractProductData) ProductDataNonGeneric).OrderCode.GetParts();
            var iteratorDefinition = _productIteratorRepository.GetProductIterator(2, ProductDataNonGeneric.OrderCode.SerieId);
            IProductData productData = null;
            if (currentSignature.State == AccessStateSignature.Enabled)
            {
                try
                {
                    ((AbstractProductData) ProductDataNonGeneric).OrderCode.GetPart(currentPart.Key)
                        .GetOption(currentOption.Key)
                        .SetCurrent(currentSignature.SignaturKey);
                    orderCode = ((AbstractProductData) ProductDataNonGeneric).OrderCode.CurrentPresentation;
                    productData = null;
                    productsDictionary.TryGetValue(orderCode, out productData);
                    // A presentation already in the dictionary is kept as is, so reaching the same
                    // combination again adds nothing.
                    if (productData == null)
                    {
                        var tmp = ((AbstractProductData) ProductDataNonGeneric).Clone();
                        orderCode = ((AbstractProductData) tmp).OrderCode.CurrentPresentation;
                        productsDictionary.Add(orderCode, (IProductData) tmp);
                    }
                }
                catch (Exception)
                {
                    // A failure while setting or cloning is logged, and the walk into later parts
                    // still runs.
                    Console.Write($"breakage in Part:{currentPart.Key}  Option{currentOption.Key}");
                }

                var partIndex = allParts.FindIndex(idx => idx.Key == currentPart.Key);
                // Starts at the current part so the remaining options of that part are also
                // combined.
                for (partIndex = partIndex; partIndex <= allParts.Count - 1; partIndex++)
                {
                    // Parts that are not enabled are skipped.
                    if (((AbstractProductData) ProductDataNonGeneric).OrderCode.GetPart(allParts[partIndex].Key).AccessState == AccessState.Enabled)
                    {
                        var allOptions = allParts[partIndex].GetOptions();
                        var optIndex = -1;
                        // On the current part the search continues after the current option; once
                        // currentOption is cleared, later parts start from their first option.
                        if (currentOption != null)
                        {
                            optIndex = allOptions.FindIndex(idx => idx.Key == currentOption.Key);
                        }

                        if (iteratorDefinition != null &&
                            iteratorDefinition.UsedParts.Any(p => p.PartKey == allParts[partIndex].Key))
                        {
                            for (optIndex = optIndex + 1; optIndex <= allOptions.Count - 1; optIndex++)
                            {
                                if (iteratorDefinition != null)
                                {
                                    if (iteratorDefinition.UsedParts.Any(p => p.PartKey ==
                                                                              allParts[partIndex].Key
                                                                              && p.OptionKey ==
                                                                              allOptions[optIndex].Key))
                                    {
                                        try
                                        {
                                            foreach (var signature in ((AbstractProductData) ProductDataNonGeneric).OrderCode
                                                         .GetPart(allParts[partIndex].Key)
                                                         .GetOption(allOptions[optIndex].Key)
                                                         .GetSignatures().Where(x => x.State == AccessStateSignature.Enabled))
                                            {
                                                ((AbstractProductData) ProductDataNonGeneric).OrderCode.GetPart(allParts[partIndex].Key)
                                                    .GetOption(allOptions[optIndex].Key)
                                                    .SetCurrent(signature);
                                                CreateIterativeTestProjectNonGeneric(allParts[partIndex], allOptions[optIndex],
                                                    signature);
                                            }
                                        }
                                        catch (Exception)
                                        {
                                            Console.Write(
                                                $"breakage in Part:{currentPart.Key}  Option{currentOption?.Key}");
                                            // A failure ends the remaining options of this part
                                            // only.
                                            break;
                                        }
                                    }
                                }
                            }

                            optIndex = 0;
                            // Clearing currentOption makes every later part start from its first
                            // option.
                            currentOption = null;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Generic counterpart of the non-generic walk, working on ProductData's order code. Parts
        /// are not checked for AccessState, and signatures are not filtered before recursing,
        /// though each call still ignores a signature that is not enabled. currentOption is cleared
        /// only after an option listed in the iterator definition has been walked.
        /// </summary>
        private void CreateIterativeTestProject(IOrderCodePart currentPart, IOrderCodeOption currentOption,
            ISignature currentSignature)
        {
            var orderCode = string.Empty;
            var projectService = ServiceLocator.Current.GetInstance<IProjectService>();
            var allParts = ProductData.OrderCode.GetParts();
            var iteratorDefinition = _productIteratorRepository.GetProductIterator(2, ProductData.SerieId);
            IProductData productData = null;
            // A signature that is not enabled ends this branch without storing or recursing.
            if (currentSignature.State == AccessStateSignature.Enabled)
            {
                try
                {
                    ProductData.OrderCode.GetPart(currentPart.Key).GetOption(currentOption.Key)
                        .SetCurrent(currentSignature.SignaturKey);
                    orderCode = ProductData.OrderCode.CurrentPresentation;
                    productData = null;
                    productsDictionary.TryGetValue(orderCode, out productData);
                    if (productData == null)
                    {
                        var tmp = ProductData.Clone();
                        orderCode = ((AbstractProductData) tmp).OrderCode.CurrentPresentation;
                        productsDictionary.Add(orderCode, (IProductData) tmp);
                    }
                }
                catch (Exception)
                {
                    Console.Write($"breakage in Part:{currentPart.Key}  Option{currentOption.Key}");
                }

                var partIndex = allParts.FindIndex(idx => idx.Key == currentPart.Key);
                for (partIndex = partIndex; partIndex <= allParts.Count - 1; partIndex++)
                {
                    var allOptions = allParts[partIndex].GetOptions();
                    var optIndex = -1;
                    if (currentOption != null)
                    {
                        optIndex = allOptions.FindIndex(idx => idx.Key == currentOption.Key);
                    }

                    if (iteratorDefinition != null &&
                        iteratorDefinition.UsedParts.Any(p => p.PartKey == allParts[partIndex].Key))
                    {
                        for (optIndex = optIndex + 1; optIndex <= allOptions.Count - 1; optIndex++)
                        {
                            if (iteratorDefinition != null)
                            {
                                if (iteratorDefinition.UsedParts.Any(p => p.PartKey ==
                                                                          allParts[partIndex].Key
                                                                          && p.OptionKey ==
                                                                          allOptions[optIndex].Key))
                                {
                                    try
                                    {
                                        foreach (var signature in ((AbstractProductData) ProductData).OrderCode
                                                     .GetPart(allParts[partIndex].Key)
                                                     .GetOption(allOptions[optIndex].Key)
                                                     .GetSignatures())
                                        {
                                            CreateIterativeTestProject(allParts[partIndex], allOptions[optIndex],
                                                signature);
                                        }
                                    }
                                    catch (Exception)
                                    {
                                        Console.Write($"breakage in Part:{currentPart.Key}  Option{currentOption?.Key}");
                                        // As in the non-generic walk, a failure stops the
                                        // remaining options of this part.
                                        break;
                                    }

                                    currentOption = null;
                                }
                            }
                        }
                    }
                }
            }
        }
    }
}
