/*
 * Converts the legacy product positions of a project to newer versions of their product series,
 * then shows the user the outcome and deletes or keeps the converted positions based on the
 * answer. ConvertProjectItems runs the per-item pipeline over every convertible item and collects
 * ConversionEvent records into _ConversionEvents. TreatConvwersionEvents then stamps each position
 * with its original order code, shows the errors, and shows a summary whose answer ShowDialog
 * turns into deletions. Per item, the pipeline resolves the chain of newer series versions, checks
 * with Is2BConverted whether the item needs converting, and rebuilds the full source order code.
 * It then lets the derived class fill one target position per version step, using
 * UpdateTargetOrdercode to map option signatures onto the target order code. The series properties
 * (SerieAlias, CurrentSerie, OrigSerie, CurrentVersion) are instance state shared by these calls:
 * they are reset for each item and advanced for each step.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using System.Xml.Linq;
using CommonServiceLocator;
using CYSADEX.Business.Product;
using CYSADEX.Core.Model.Enumeration;
using CYSADEX.Core.Model.IOC;
using CYSADEX.Core.Model.OC;
using CYSADEX.Core.Model.Positions;
using CYSADEX.Core.Model.Projects;
using CYSADEX.Core.Service;
using CYSADEX.Core.Services;
using CYSADEX.Core.Services.UI;
using CYSADEX.Core.Settings;
using CYSADEX.Core.Settings.Data;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;
using NLog;
using Microsoft.VisualBasic.Devices;


namespace CYSADEX.Core.Converter.ProjectConverter
{
    #region Classes

    /// <summary>
    /// Base class for all project converters
    /// </summary>
    public abstract class ConverterBase : AbstractProjectItemConverter
    {
        /// <summary>
        /// NLog logger used for the Debug tracing in GetCompleteSourceOrderCode.
        /// </summary>
        private static readonly Logger Log = LogManager.GetLogger(typeof(ConverterBase).FullName);

        // Name of type for logging
        private static readonly string LogTypeName = "ConverterBase";
        #region Constructors

        /// <summary>
        /// Initializes a new instance of the <see cref="ConverterBase"/> class.
        /// </summary>
        public ConverterBase()
        {
            // Starts as an empty list rather than null, so the ConverterHelpers property has a
            // list to return until someone assigns another one.
            _ConverterHelpers = new List<IConverterHelper>();
            // The modifier keys are read once, when the converter is constructed. Holding Shift at
            // that moment sets writeOutputData, and holding Shift and Ctrl together also sets
            // extendedOutputData. Pressing keys later has no effect on either flag.
            var virutalKeyboard = new Keyboard();
            writeOutputData = virutalKeyboard.ShiftKeyDown;
            extendedOutputData = virutalKeyboard.ShiftKeyDown && virutalKeyboard.CtrlKeyDown;
            // Sets the static unit-test flag. When it is set, ShowDialog returns before showing
            // anything and so deletes no positions.
            UnitTestDetector();
        }
        #endregion

        #region Public Properties

        /// <summary>
        /// Gets or sets the title.
        /// </summary>
        /// <value>The title.</value>
        public string Title { get; set; }

        /// <summary>
        /// Gets or sets the title_ error.
        /// </summary>
        /// <value>The title_ error.</value>
        public string TitleError { get; set; }

        /// <summary>
        /// Gets or sets the message_ decision.
        /// </summary>
        /// <value>The message_ decision.</value>
        public string MessageDecision { get; set; }

        /// <summary>
        /// Gets or sets the message_ confirm.
        /// </summary>
        /// <value>The message_ confirm.</value>
        public string MessageConfirm { get; set; }

        /// <summary>
        /// Gets or sets the message_ error.
        /// </summary>
        /// <value>The message_ error.</value>
        public string MessageError { get; set; }

        /// <summary>
        /// Gets or sets the action_ decision.
        /// </summary>
        /// <value>The action_ decision.</value>
        public string ActionDecision { get; set; }

        /// <summary>
        /// Gets or sets the action_ confirm.
        /// </summary>
        /// <value>The action_ confirm.</value>
        public string ActionConfirm { get; set; }

        /// <summary>
        /// Gets or sets the action_ error.
        /// </summary>
        /// <value>The action_ error.</value>
        public string ActionError { get; set; }
        #endregion

        #region Protected Properties
        /// <summary>
        /// List of converter helpers used for conversion
        /// </summary>
        protected List<IConverterHelper> _ConverterHelpers;

        /// <summary>
        /// Gets or sets the converter helpers.
        /// </summary>
        /// <value>The converter helpers.</value>
        protected List<IConverterHelper> ConverterHelpers
        {
            get { return _ConverterHelpers; }
            set { _ConverterHelpers = value; }
        } 

        /// <summary>
        /// Converted souvenir container object
        /// </summary>
        protected List<ConversionEvent> _ConversionEvents;

        /// <summary>
        /// Gets or sets the serie alias.
        /// </summary>
        /// <value>The serie alias.</value>
        protected string SerieAlias { get; set; }

        /// <summary>
        /// Gets or sets the current serie.
        /// </summary>
        /// <value>The current serie.</value>
        protected string CurrentSerie { get; set; }

        /// <summary>
        /// Gets or sets the orig serie.
        /// </summary>
        /// <value>The orig serie.</value>
        protected string OrigSerie { get; set; }

        /// <summary>
        /// Gets or sets the current version.
        /// </summary>
        /// <value>The current version.</value>
        protected string CurrentVersion { get; set; }

        /// <summary>
        /// Gets or sets the status of multiple version conversion
        /// versions more than one
        /// <value><c>true</c> if [multiple version conversion]; otherwise, <c>false</c>.</value>
        /// </summary>
        protected bool MultipleVersionConversion { get; set; }

        /// <summary>
        /// Order code of the item as it was stored before conversion. ConvertProjectItem and
        /// GetLastVersion2Convert set it, and it is reported as originalOrdercode in the error
        /// event built when the order code cannot be resolved.
        /// </summary>
        protected string OrigOrderCode { get; set; }

        /// <summary>
        /// Default separator between order code parts. For example "A-12/X" splits into "A-12" and
        /// "X". Derived classes can override OrigOCSeparator to split differently.
        /// </summary>
        private readonly char[] Myseperators = { '/' };
        protected virtual char[] OrigOCSeparator => Myseperators;

        /// <summary>
        /// Flags set once by the constructor from the modifier keys; they are protected, so derived
        /// converters can read them.
        /// </summary>
        protected bool writeOutputData;
        protected bool extendedOutputData;

        /// <summary>
        /// The order code object that GetCompleteSourceOrderCode filled with the resolved source
        /// option values; it is kept here so derived converters can read it.
        /// </summary>
        protected IOrderCode _origOrderCode;

        /// <summary>
        /// Static, so the value is shared by all converter instances. Once any constructor sets it
        /// to true, it stays true for the rest of the process.
        /// </summary>
        protected static bool _IsRunningUnitTest = false;
        protected static bool IsRunningUnitTest => _IsRunningUnitTest;

        #endregion

        #region Framework Converter Integration

        /// <summary>
        /// Entry point for a project item. It replaces _ConversionEvents with a new list, converts
        /// every convertible item, and goes on to the update and dialog phase only when at least
        /// one event was recorded.
        /// </summary>
        public override void ConvertProjectItems(ProjectItem projectItem, IDictionary<Guid, XDocument> convertibleItems)
        {

            bool IsInErrorState = false;
            // The decision texts are only starting values; TreatConvwersionEvents replaces them
            // with the error or confirm texts depending on the events.
            string dlgMessage = MessageDecision;
            string dlgAction = ActionDecision;
            _ConversionEvents = new List<ConversionEvent>();
            List<ConversionEvent> currentConversionEvents = new List<ConversionEvent>();
            List<ConversionEvent> element2Remove = new List<ConversionEvent>();


            // The ConvertProjectItem method group passed here is the virtual overload with the
            // same (item, document, bag) shape as RemoveProjectItem. It receives _ConversionEvents
            // as its bag, so every event recorded for any item ends up in that one list.
            VisitConvertibleProjectItems(projectItem, convertibleItems, ConvertProjectItem, _ConversionEvents);
            // With no events there is nothing to stamp or report, so no dialog is shown and no
            // position is deleted.
            if (!(_ConversionEvents.Count > 0))
                return;

            TreatConvwersionEvents(projectItem, convertibleItems, ref IsInErrorState, ref dlgMessage, ref dlgAction, ref currentConversionEvents, element2Remove);
        }


        /// <summary>
        /// Works in two phases. First every event's position is stamped, and error events are
        /// collected and shown in an Ok dialog. Then those error events are taken out of
        /// _ConversionEvents, so the summary dialog lists only the events that remain. errMsg,
        /// dlgMessage and dlgAction are ref parameters, so their final values are visible to the
        /// caller.
        /// </summary>
        protected void TreatConvwersionEvents(ProjectItem projectItem, IDictionary<Guid, XDocument> convertibleItems, ref bool errMsg, ref string dlgMessage, ref string dlgAction, ref List<ConversionEvent> currentConversionEvents, List<ConversionEvent> element2Remove)
        {
            var projectService = ServiceLocator.Current.GetInstance<IProjectService>();
            foreach (var ce in _ConversionEvents)
            {
                // A position whose id cannot be found is not stamped, but its event still goes
                // through the error check below.
                var conversionPosition = projectService.GetDataById<IData>(ce.id);
                if (conversionPosition != null)
                {
                    // IsConvertedFrom is written for every event whose position is found,
                    // including error events, and the change is saved at once.
                    conversionPosition.IsConvertedFrom = ce.originalOrdercode;
                    projectService.UpdateData(conversionPosition);
                }
                // An event counts as an error when its message contains the exact, case-sensitive
                // text "error", not only when it equals it.
                if (ce.message.Contains("error"))
                {
                    // HACK, currently no other system available ....
                    errMsg = true;
                    dlgMessage = MessageError;
                    dlgAction = ActionError;
                    // Error events are only collected here and removed after the dialog, because
                    // removing items from _ConversionEvents while the foreach enumerates it would
                    // throw InvalidOperationException.
                    element2Remove.Add(ce);
                }
            }
            if (errMsg)
            {
                var dlgType = ProjectItemConverterDialog.DialogType.Ok;
                // The same message filter builds the error list, so it holds exactly the events
                // collected in element2Remove. Because the dialog type is Ok, the answer is never
                // No. ShowDialog therefore takes its keep path, which deletes those error
                // positions whose event type is Conversion.
                currentConversionEvents = new List<ConversionEvent>(_ConversionEvents.Where(e => e.message.Contains("error")));
                // Under a unit test ShowDialog returns at once, so no error position is deleted
                // here.
                ShowDialog(projectItem, convertibleItems, currentConversionEvents, dlgType, this.TitleError, dlgMessage, dlgAction);
            }
            foreach (var ce in element2Remove)
            {
                _ConversionEvents.Remove(ce);
            }
            // pushToQuote turns the summary into a Yes/No decision with the decision texts when
            // any remaining event has an empty or whitespace message; otherwise it is an Ok dialog
            // with the confirm texts. For example, messages "note", "" and "x" give Yes/No.
            var pushToQuote = false;
            dlgMessage = MessageConfirm;
            dlgAction = ActionConfirm;
            foreach (var ce in _ConversionEvents)
            {
                if (String.IsNullOrWhiteSpace(ce.message))
                {
                    pushToQuote = true;
                    dlgMessage = MessageDecision;
                    dlgAction = ActionDecision;
                }
            }
            if (_ConversionEvents.Count > 0)
            {
                // With Yes/No, answering No deletes every listed position; any other answer goes
                // through RemoveProjectItem instead.
                var dlgType = pushToQuote ? ProjectItemConverterDialog.DialogType.YesNo : ProjectItemConverterDialog.DialogType.Ok;
                ShowDialog(projectItem, convertibleItems, _ConversionEvents, dlgType, this.Title, dlgMessage, dlgAction);
            }
        }


        /// <summary>
        /// Lists one line per event. A No answer deletes every position in the list. Any other
        /// result, such as Yes, Ok or closing the dialog, deletes only the listed positions that
        /// also have a Conversion-type event in _ConversionEvents.
        /// </summary>
        private void ShowDialog(ProjectItem projectItem, IDictionary<Guid, XDocument> convertibleItems, List<ConversionEvent> conversionEvents, ProjectItemConverterDialog.DialogType dialogType, string title, string dlgMessage, string dlgAction)
        {
            // Under a unit test no dialog is shown and neither visitor runs, so every position
            // stays in the project.
            if (IsRunningUnitTest)
                return;
            // For example, an event with title "Fan", original "A/01" and converted "B/01" is
            // shown as "Fan: A/01 -> B/01". For error events, the converted text is the translated
            // error message.
            var items = from e in conversionEvents select e.title + ": " + e.originalOrdercode + " -> " + e.convertedOrdercode;
            var dialog = new ProjectItemConverterDialog(title,
                dlgMessage, items, dlgAction, dialogType);
            if (dialog.ShowDialog() == DialogResult.No)
            {
                // remove all converted products
                var removeProjectItemsIds = new List<Guid>((from e in conversionEvents select e.id));
                // The ids are passed as a List<Guid>, which satisfies the IList constraint of the
                // visitor callbacks.
                VisitConvertibleProjectItems(projectItem, convertibleItems, RemoveAllProjectItems, removeProjectItemsIds);
            }
            else
            {
                // Save only the converted ones, remove all which are not converted
                var convertedKeepIds = new List<Guid>((from e in conversionEvents select e.id));
                // The list holds every listed id; RemoveProjectItem decides which of these items
                // are actually deleted.
                VisitConvertibleProjectItems(projectItem, convertibleItems, RemoveProjectItem, convertedKeepIds);
            }
            // The dialog is disposed after either branch has finished its deletions.
            dialog.Dispose();
        }

        /// <summary>
        /// Visitor callback. It deletes an item only when its id is in the bag and
        /// _ConversionEvents holds an event of type Conversion for that same id. Guid is a value
        /// type, so the non-generic Contains compares the boxed ids by value.
        /// </summary>
        private void RemoveProjectItem<T>(IItem item, XDocument xmlDocument, T souvenirBag) where T : IList
        {
            if (souvenirBag.Contains(item.Id) && _ConversionEvents.Any(ce => ce.id == item.Id && ce.eventType == ConversionEventType.Conversion))
                ((AbstractItem)item).Delete();
        }
        /// <summary>
        /// Deletes every visited item whose id is in the bag, whatever events it has. It is
        /// virtual, so derived converters can change what No removes.
        /// </summary>
        protected virtual void RemoveAllProjectItems<T>(IItem item, XDocument xmlDocument, T souvenirBag) where T : IList
        {
            if (souvenirBag.Contains(item.Id))
                ((AbstractItem)item).Delete();
        }

        /// <summary>
        /// Conversion of one step, implemented by the derived class from the source XML into the
        /// target product data. Changes it makes to sourceOrdercode through ref carry into the next
        /// version step and into later error events.
        /// </summary>
        protected abstract void ConvertProjectItem(IItem item, ref string sourceOrdercode, XDocument sourceXmlDocument, IProductData target, List<ConversionEvent> souvenirBag);

        /// <summary>
        /// Creates an empty position of the given target series. An exception thrown here is caught
        /// by the caller and recorded as an error event.
        /// </summary>
        protected abstract IProductData CreateProductData(IProductItem sourceProductItem, int targetSerieId);

        /// <summary>
        /// Per-item pipeline. It resolves the newer versions of the item's series and checks
        /// whether the item needs converting. It then rebuilds the full source order code and, for
        /// each version in ascending order, creates, converts and saves a target position. The new
        /// order code is written back to the source item each time, so each step starts from the
        /// previous result. This overload only records error events; other events come from the
        /// derived overload.
        /// </summary>
        protected virtual void ConvertProjectItem(IItem item, XDocument sourceXmlDocument, List<ConversionEvent> souvenirBag)
        {
            // The cast means every visited item must implement IProductItem; any other item throws
            // InvalidCastException here.
            var sourceProductItem = (IProductItem)item;
            // Test if position is convertable 
            string sourceOrdercode = OrigOrderCode = sourceProductItem.OrderCode;
            Dictionary<SerieLegacy, string> versionsToUpgrade = null;
            // Only a starting value: the first call below overwrites it, and the call inside the
            // next try block replaces it again before the steps run.
            IEnumerable<string> versionNumber = new[] { "1.0.0" };
            ITranslatingService oLanguageService = ServiceLocator.Current.GetInstance<ITranslatingService>();

            Version lastCalcNumber = null;
            try
            {
                // This first call only yields the highest newer version, because the list is
                // ascending and Last takes its end. An empty list makes Last throw, and the catch
                // then uses the application display version.
                versionNumber = GetVersionNumberToUpgrade(sourceProductItem, out versionsToUpgrade, sourceXmlDocument);
                if (versionNumber != null)
                {
                    // TryParse leaves lastCalcNumber null when the text is not a version.
                    Version.TryParse(versionNumber.Last(), out lastCalcNumber);
                }
            }
            catch (Exception)
            {
                // serie could not be resolved by ordercode, will take the last
                Version.TryParse(ServiceLocator.Current.GetInstance<IEnvironmentService>().DisplayVersion, out Version actVersion);
                // If DisplayVersion does not parse either, actVersion is null.
                // Version.CompareTo(null) returns 1, so Is2BConverted then reports that nothing
                // needs converting.
                lastCalcNumber = actVersion;
            }

            var targetSerie = String.Empty;
            // Clearing SerieAlias also sends the next GetVersionNumberToUpgrade call down its
            // branch that looks the series up by order code, unless something sets the alias again
            // before that call.
            OrigSerie = CurrentVersion = CurrentSerie = SerieAlias = String.Empty; //no reset results more then one iteration of position conversion
            // Worked case: a stored version of 1.2.0, newer versions 2.0.0 and 3.0.0, and a
            // display version of 3.1. Here 1.2.0 is below both 3.1 and 3.0.0, so the item is
            // converted.
            if (Is2BConverted(sourceXmlDocument, lastCalcNumber))
            {
                int serieId;
                try
                {
                    // Rebuilds the stored code with every relevant option resolved. The
                    // "TAKE_ORIGINAL" result leaves the item as it is and records no event at all.
                    var newSourceOrderCode = GetCompleteSourceOrderCode(sourceOrdercode, sourceXmlDocument);
                    if (!String.IsNullOrEmpty(newSourceOrderCode))
                    {
                        if (newSourceOrderCode.Equals("TAKE_ORIGINAL"))
                        {
                            return;
                        }
                        else
                            sourceOrdercode = newSourceOrderCode;
                    }
                    // Recomputes the version chain for the steps. As a side effect it sets
                    // CurrentSerie back to the series of the source version. If GetOrigSerie or
                    // GetCompleteSourceOrderCode set SerieAlias, this call reads the source
                    // version from the XML instead.
                    versionNumber = GetVersionNumberToUpgrade(sourceProductItem, out versionsToUpgrade, sourceXmlDocument);

                }
                catch (Exception ex)
                {
                    // Any failure while resolving the code or the chain becomes one error event,
                    // and the item gets no conversion step. Messages beginning with
                    // "CONVERTERTEXT:" are passed to Translate unchanged; any other exception is
                    // shown with a generic text. eventType is left at its default value.
                    var ceSouvenir = new ConversionEvent();
                    //error with message
                    var currentErrorText = ex.Message.StartsWith("CONVERTERTEXT:") ? oLanguageService.Translate(ex.Message) : oLanguageService.Translate("Text conversion failure 1");
                    ceSouvenir.id = item.Id;
                    ceSouvenir.title = ((IProductItem)item).Title;
                    ceSouvenir.originalOrdercode = OrigOrderCode;
                    ceSouvenir.convertedOrdercode = currentErrorText;
                    ceSouvenir.message = "error";
                    souvenirBag.Add(ceSouvenir);
                    return;
                }

                // The target series is the one whose version equals the highest version in the
                // chain. Single requires exactly one such entry, and this line lies outside every
                // try block, so an exception here leaves ConvertProjectItem.
                targetSerie = versionsToUpgrade.Where(version => Version.Parse(version.Value).Equals(Version.Parse(versionNumber.Last()))).Select(version => version.Key.SerieText).Single();
                // The id of the final target series is looked up once and used for every step's
                // CreateProductData, while CurrentSerie and CurrentVersion advance step by step.
                serieId = GetSerieIdBySerie(targetSerie);
                // Steps run in ascending version order. For example, with the chain 2.0.0, 3.0.0,
                // the item goes from its source version to 2.0.0, then to 3.0.0.
                foreach (var value in versionNumber)
                {
                    OrigSerie = CurrentSerie; // serie of previus conversion step or original OC
                    // The series of this step is the entry whose version numerically equals this
                    // step's version.
                    var newSerie = versionsToUpgrade.Where(version => Version.Parse(version.Value).Equals(Version.Parse(value))).Select(version => version.Key.SerieText).Single();
                    if (serieId != -1)
                    {
                        CurrentSerie = newSerie;
                        CurrentVersion = value;
                        // True for every step but the last. For the chain 2.0.0, 3.0.0 it is true,
                        // then false. Plain string equality is enough because both values come
                        // from the same sequence.
                        MultipleVersionConversion = !CurrentVersion.Equals(versionNumber.Last());
                        IProductData targetProductData = null;
                        try
                        {
                            // Create a new empty position of the target serie
                            targetProductData = CreateProductData(sourceProductItem, serieId);
                        }
                        catch (Exception)
                        {
                            // The failed step is recorded, and targetProductData stays null, so
                            // the conversion below is skipped. The loop still moves on to the next
                            // version.
                            souvenirBag.Add(new ConversionEvent
                            {
                                eventType = ConversionEventType.Conversion,
                                id = item.Id,
                                title = ((IProductItem)item).Title,
                                originalOrdercode = sourceOrdercode,
                                convertedOrdercode = oLanguageService.Translate("Creation of the product data failed, position will be removed"),
                                message = "error"
                            });
                        }
                        if (targetProductData != null)
                        {
                            try
                            {
                                // convert OC and other things from source xml to target xml
                                ConvertProjectItem(item, ref sourceOrdercode, sourceXmlDocument, targetProductData, souvenirBag);
                                // Save converted position
                                ServiceLocator.Current.GetInstance<IProjectService>().UpdateData(targetProductData);
                                // Writing the new presentation back means the next step and the
                                // saved source item both see the converted code.
                                sourceProductItem.OrderCode = targetProductData.OrderCodePresentation;
                            }
                            catch (ProductCalculationException)
                            {
                                // A calculation failure gets its own text. This catch must come
                                // before the general one, because C# rejects a specific catch
                                // clause placed after catch (Exception).
                                souvenirBag.Add(new ConversionEvent
                                {
                                    eventType = ConversionEventType.Conversion,
                                    id = item.Id,
                                    title = ((IProductItem)item).Title,
                                    originalOrdercode = sourceOrdercode,
                                    convertedOrdercode = oLanguageService.Translate("Conversion failed due to calculaction failure, position will be removed"),
                                    message = "error"
                                });
                            }
                            catch (Exception)
                            {
                                // Any other conversion failure is recorded as an error of type
                                // Conversion. The ShowDialog path taken for error dialogs deletes
                                // such positions.
                                souvenirBag.Add(new ConversionEvent
                                {
                                    eventType = ConversionEventType.Conversion,
                                    id = item.Id,
                                    title = ((IProductItem)item).Title,
                                    originalOrdercode = sourceOrdercode,
                                    convertedOrdercode = oLanguageService.Translate("Conversion failed, position will be removed"),
                                    message = "error"
                                });
                            }
                        }
                    }
                }
            } // :Is2BeConverted
        }


        /// <summary>
        /// Returns the versions of the series family that are strictly newer than the source
        /// version, in ascending order, and outputs the full series-to-version map. Worked case:
        /// map {A: 1.0.0, B: 2.0.0, C: 3.0.0} and source version 1.0.0. CurrentSerie becomes A and
        /// the result is 2.0.0, 3.0.0. Without SerieAlias, ocVersion stays "1.0.0".
        /// </summary>
        protected virtual IEnumerable<string> GetVersionNumberToUpgrade(IProductItem sourceProductItem, out Dictionary<SerieLegacy, string> versionsToUpgrade, XDocument sourceXmlDocument)
        {
            var ocVersion = "1.0.0";
            IEnumerable<string> lastCalcNummber = Array.Empty<string>();
            if (String.IsNullOrEmpty(SerieAlias))
            {
                // This local OrigSerie hides the property of the same name; the property is not
                // changed here.
                var OrigSerie = GetOrigSerie(sourceProductItem.OrderCode);

                var serie = ServiceLocator.Current.GetInstance<ISerieRepository>();
                IWhereCondition isValidSerie = new AndCondition(
                                            new LikeCondition(SerieLegacy.Column.Serie, OrigSerie, LikePlaceholder.Both),
                                            new NotNullCondition(SerieLegacy.Column.PlugInName));
                // The alias comes from the one series row that contains the original series name
                // and has a plug-in name. Zero or several such rows make Single throw, and the
                // calling ConvertProjectItem or GetLastVersion2Convert catches it.
                var origSerieAlias = serie.Where(isValidSerie).Select(s => s.SerieAlias).Single();
                versionsToUpgrade = TryGetSerieByAlias(origSerieAlias);
            }
            else
            {
                // GetOcVersion returns an empty string when the XML has no version, and
                // Version.Parse on the line below throws for an empty string.
                ocVersion = GetOcVersion(sourceXmlDocument);
                versionsToUpgrade = TryGetSerieByAlias(SerieAlias);
            }

            // Exactly one series of the family must carry the source version. The comparison is
            // numeric on all components, so "1.2" does not equal "1.2.0", because its Build part
            // is undefined.
            CurrentSerie = versionsToUpgrade.Where(vers => Version.Parse(vers.Value) == Version.Parse(ocVersion)).Select(vers => vers.Key.SerieText).Single();

            if (versionsToUpgrade.Count > 0)
            {
                // The query is deferred, so it is evaluated again, including every Version.Parse,
                // each time a caller runs Last or foreach over it.
                lastCalcNummber = versionsToUpgrade.OrderBy(vers => Version.Parse(vers.Value)).Where(vers => Version.Parse(vers.Value) > Version.Parse(ocVersion)).Select(vers => vers.Value);
            }
            return lastCalcNummber;
        }

		/// <summary>
		/// Looks for an exact series match. When none is found it throws InvalidOperationException
		/// without a message; when several are found, SingleOrDefault throws as well.
		/// </summary>
		protected int GetSerieIdBySerie(string serie)
		{
            var serieService = ServiceLocator.Current.GetInstance<ISerieRepository>();
            var serieResult = serieService.Where(new EqualCondition(SerieLegacy.Column.Serie, serie)).SingleOrDefault();
            if (serieResult == null)
            {
                throw new InvalidOperationException();
            }
            return (serieResult.SerieID);
		}

        /// <summary>
        /// Same as GetSerieIdBySerie, but matches the series alias column exactly.
        /// </summary>
        protected int GetSerieIdBySerieAlias(string serieAlias)
        {
            var serieService = ServiceLocator.Current.GetInstance<ISerieRepository>();
            var serieResult = serieService.Where(new EqualCondition(SerieLegacy.Column.SerieAlias, serieAlias)).SingleOrDefault();
            if (serieResult == null)
            {
                throw new InvalidOperationException();
            }
            return (serieResult.SerieID);
        }

        protected abstract int GetTargetSerieId(string sourceOrdercode);

        /// <summary>
        /// Maps a stored order code to the name of its source series. Returning "TAKE_ORIGINAL"
        /// stops the conversion of the item in GetCompleteSourceOrderCode.
        /// </summary>
        protected abstract string GetOrigSerie(string sourceOrdercode);


        /// <summary>
        /// Updates the target ordercode.
        /// </summary>
        /// <param name="sourceXmlDocument">Source xml document </param>
        /// <param name="targetOrdercode">The target ordercode.</param>
        /// <param name="infoText">Information message about occoured conversion problems.</param>
        /// <returns>
        /// Returns true for successful OC conversion, otherwise false.
        /// </returns>
        protected virtual bool UpdateTargetOrdercode(string sourceOrdercode, XDocument sourceXmlDocument, OrderCode targetOrdercode, out string infoText)
        {
            // Walks the source series' order code definition part by part and option by option and
            // finds the signature that matches the source text. It sets the mapped value on the
            // target order code, in the same part and option or wherever GenConvTargetReference
            // points. The result is remarkFlag, which turns false only when setting a value threw;
            // infoText is always returned empty.
            IOrderCode origOC;
            string origSerieLocal = infoText = string.Empty;
            bool setStatus = false;
            bool remarkFlag = true;

            var tgetOrdercode = targetOrdercode;

            // OrigSerie, which ConvertProjectItem sets on each step to the series the step starts
            // from, takes precedence over deriving the series from the order code.
            origSerieLocal = !String.IsNullOrEmpty(OrigSerie) ? OrigSerie : GetOrigSerie(sourceOrdercode);

            // Get the orginal ordercode for conversion
            origOC = ServiceLocator.Current.GetInstance<CYSADEX.Core.Service.IOCService>().GetOrdercode(origSerieLocal, true);

            // Strips the series prefix so that the parts start at index 0.
            sourceOrdercode = RemoveSerieNameFromOC(sourceOrdercode, origOC);

            // Split the ordercode
            var ocPartsList = new List<string>(sourceOrdercode.Split(OrigOCSeparator));
            // Iterate throug all ordercode parts (01, 02, ...)
            foreach (OrderCodePart origOCPart in origOC.GetParts())
            {
                // Ignore ordercode parts not relevant for conversion
                if (!origOCPart.GenConvRelevant)
                {
                    // Skipped parts still keep their place in ocPartsList, because the index below
                    // comes from the part key, not from a counter.
                    continue;
                }

                var service = new SyntaxParser();
                var targetOCPart = origOCPart.Key;
                var targetOCOption = string.Empty;

                // Part key "01" gives index 0 in the split list. A key that is not numeric makes
                // Convert.ToInt16 throw FormatException.
                int i = Convert.ToInt16(origOCPart.Key) - 1;

                // Iterate through part options
                foreach (OrderCodeOption origOCOption in origOCPart.GetOptions())
                {
                    if (!origOCOption.GenConvRelevant)
                    {    
                        continue;
                    }
                    // By default the value goes to the option with the same key in the same part
                    // of the target.
                    targetOCOption = origOCOption.Key;
                    setStatus = false;
                    // Iterate through the signaturs to find a valid one
                    foreach (Signature signature in origOCOption.GetSignatures())  // signature allwaye only one
                    {
                        // Reset for each signature, because ParseTargetPartAndOption may have
                        // redirected it while handling the previous signature.
                        targetOCOption = origOCOption.Key; // dirty hack for different layer textcodings
                        // Get target OC Part 
                        // Only if part is taken
                        if (!string.IsNullOrWhiteSpace(signature.GenConvTargetReference))
                        {
                            // The target reference can send the value to a different part and
                            // option of the target order code.
                            service.ParseTargetPartAndOption(signature.GenConvTargetReference, tgetOrdercode, out targetOCPart, out targetOCOption);
                        }

                        // Does pre character exist
                        string ssPreCharacter = origOCOption.PreCharacter;
                        List<string> optionParts = new List<string>();

                        // When the source code has fewer parts than this index, optionParts stays
                        // empty, nothing matches, and the option falls back to the default
                        // signature.
                        if (i < ocPartsList.Count)
                        {
                            if (!string.IsNullOrEmpty(ssPreCharacter))
                            {
                                // Only the first character of the pre-character is used for
                                // splitting. For example, "A-12" with pre-character "-" gives "A"
                                // and "12".
                                foreach (string st in ocPartsList[i].Split(ssPreCharacter[0]))
                                {
                                    optionParts.Add(st);
                                }
                            }
                            else
                            {
                                optionParts.Add(ocPartsList[i]);
                            }
                        }
                        for (int k = 0; k < optionParts.Count; k++)
                        {
                            // When the number of segments equals the part's option count, only the
                            // segment at this option's position is tested; option "02" tests k =
                            // 1. Otherwise every segment is tested. For example, "A-12" in a
                            // two-option part tests only "12" for option 02, while "A" alone is
                            // tested by every option.
                            if (optionParts.Count != ((OrderCodePart)origOCOption.Parent).OptionsCount ||
                                k + 1 == Convert.ToInt16(origOCOption.Key))
                            {
                                // A segment matches when it equals the key as written or the key
                                // in upper case. For key "ab", both "ab" and "AB" match.
                                if (optionParts[k].Equals(signature.SignaturKey) ||
                                    optionParts[k].Equals(signature.SignaturKey.ToUpper()))
                                {
                                    // Set the presentation to the target option
                                    {
                                        // The presentation formula is evaluated against the target
                                        // order code, so it can depend on options already set
                                        // earlier in these loops. The order of parts and options
                                        // therefore matters.
                                        var newSignatureValue = service.EvaluatePresentation(signature.GenConvPresentation, tgetOrdercode);
                                        // Re check for changed formula
                                        if(newSignatureValue.StartsWith("DYNAMIC"))
                                        {
                                            // The "DYNAMIC" marker flags a free value. Every
                                            // occurrence of the marker is removed and the rest is
                                            // stored directly; for example, "DYNAMIC250" stores
                                            // "250". The continue moves on to the next segment;
                                            // the option still counts as set.
                                            newSignatureValue = newSignatureValue.Replace("DYNAMIC", "");
                                            tgetOrdercode.GetPart(targetOCPart).GetOption(targetOCOption).SetCurrentSignatureValue(newSignatureValue);
                                            setStatus = true;
                                            continue;
                                        }
                                        // Check for hidden signatures
                                        try
                                        {

                                            // Only signatures whose state is Valid are selected. A
                                            // hidden or read-only signature leaves setStatus
                                            // false, so the option falls back to its default. The
                                            // break ends the segment loop either way.
                                            if (tgetOrdercode.GetPart(targetOCPart).GetOption(targetOCOption).
                                                GetSignature(newSignatureValue).State ==
                                                AccessStateSignature.Valid)
                                            {
                                                tgetOrdercode.GetPart(targetOCPart).GetOption(targetOCOption).
                                                    SetCurrent(newSignatureValue);
                                                setStatus = true;
                                            }
                                            else
                                            {
                                                // Jump over hidden or readonly signatures
                                                setStatus = false;
                                            }
                                            break;
                                        }
                                        catch (Exception)
                                        {
                                            // When the target part, option or signature cannot be
                                            // found, the option counts as handled so that no
                                            // default is tried, but the method's result becomes
                                            // false.
                                            remarkFlag = false;
                                            setStatus = true;
                                        }
                                    }
                                }

                                else if (signature.SignaturKey.StartsWith("Regex:"))
                                {
                                    // The pattern is the key with every "Regex:" removed, and it
                                    // is compiled again for each segment tested.
                                    var regex = new Regex(signature.SignaturKey.Replace("Regex:", string.Empty), RegexOptions.None);

                                    MatchCollection matches = regex.Matches(optionParts[k]);
                                    if (matches.Count > 0)
                                    {
                                        // Looks for a target signature whose key equals the first
                                        // match. SingleOrDefault throws if more than one does.
                                        ISignature presentationSignature = tgetOrdercode.GetPart(targetOCPart).GetOption(targetOCOption).GetSignatures().SingleOrDefault(sig => sig.SignaturKey == matches[0].Value);
                                        // When the presentation equals the key, the matched text
                                        // itself is used. For example, with key "Regex:\d+" and
                                        // segment "125", the value is "125". It is selected as a
                                        // signature if the target defines one, otherwise it is
                                        // stored as a free value.
                                        if (signature.GenConvPresentation.Equals(signature.SignaturKey))
                                        {
                                            if (presentationSignature != null)
                                            {
                                                tgetOrdercode.GetPart(targetOCPart).GetOption(targetOCOption).SetCurrent(matches[0].Value);
                                            }
                                            else
                                            {
                                                tgetOrdercode.GetPart(targetOCPart).GetOption(targetOCOption).SetCurrentSignatureValue(matches[0].Value);
                                            }

                                        }
                                        else
                                        {
                                            // Special signatures like 123 L/s for options with temperature or airvolume as option
                                            string presentationValue = service.EvaluatePresentation(signature.GenConvPresentation, tgetOrdercode);
                                            // presentationSignature was looked up by the matched
                                            // text, so whether SetCurrent or the free value is
                                            // used depends on that text, not on presentationValue.
                                            if (presentationSignature != null)
                                            {
                                                tgetOrdercode.GetPart(targetOCPart).GetOption(targetOCOption).SetCurrent(presentationValue);
                                            }
                                            else
                                            {
                                                tgetOrdercode.GetPart(targetOCPart).GetOption(targetOCOption).SetCurrentSignatureValue(presentationValue);
                                            }
                                        }
                                        // The first regex match ends the segment loop and marks
                                        // the option as set.
                                        setStatus = true;
                                        break;
                                    }
                                }
                            }
                        }
                        if (setStatus)
                        {
                            //Exit signature loop
                            break;
                        }
                    }

                    // set  to default signature
                    if (!setStatus)
                    {
                        // Falls back to the option's default signature, evaluated against the
                        // target. A missing default or target option throws; the catch then counts
                        // the option as handled and turns the result false.
                        try
                        {
                            var defaultSignature = origOCOption.GetSignatures().DefaultSignature;
                            string defaultValue = service.EvaluatePresentation(defaultSignature.GenConvPresentation, tgetOrdercode);
                            tgetOrdercode.GetPart(targetOCPart).GetOption(targetOCOption).SetCurrent(defaultValue);
                            setStatus = true;
                        }
                        catch (Exception)
                        {
                            // Do nothing 
                            remarkFlag = false;
                            setStatus = true;
                        }
                    }
                }
            }

            // False means at least one option could not be set on the target.
            return remarkFlag;
        }

        /// <summary>
        /// Determines whether source productItem is among the valid products for MarketArea of a destination OC
        /// </summary>
        /// <param name="ocSerie">Serie of the order code</param>
        /// <param name="serieAlias"></param>
        /// <returns></returns>
        protected virtual bool IsValidForMarketArea(string ocSerie, string serieAlias)
        {
            // No conversion of the blow tanks
            if (ocSerie == "DLQL-AB-2014")
            {
                // This series is reported valid without looking at the market area or the product
                // list.
                return true;
            }

            // Market area of the project's country settings; GetProjectCountry returns the same
            // value.
            string targetMarketArea = ServiceLocator.Current.GetInstance<ISettingsService>().GetSettings<SettingsUnitsData>().CountryObject.Marketarea4Country;
            // The market area "FENTARIO" uses the product list without market-area filtering;
            // every other area uses its own list.
            var result = (targetMarketArea.Equals("FENTARIO", StringComparison.InvariantCultureIgnoreCase) ? 
                    ServiceLocator.Current.GetInstance<INodeDescriptionRepository>().GetValidProducts() :
                    ServiceLocator.Current.GetInstance<INodeDescriptionByMarketAreaRepository>().GetValidProducts(targetMarketArea))
                        .Where(sa => !string.IsNullOrWhiteSpace(sa.SerieAlias) && sa.SerieAlias == serieAlias)
                            .FirstOrDefault(s => s.Serie == ocSerie);


            // True when the product list holds an entry whose series equals ocSerie and whose
            // non-blank alias equals serieAlias. Both comparisons are ordinal and case-sensitive.
            return result != null ? true : false;

        }

        /// <summary>
        /// The prefix is the series alias followed by the pre-character of option 01 in part 01.
        /// With alias "XY" and "-", "XY-12/3" becomes "12/3". A code without that prefix is
        /// returned unchanged.
        /// </summary>
        protected virtual string RemoveSerieNameFromOC(string sourceOrdercode, IOrderCode origOC)
        {
            var sstmp = origOC.GetPart("01").GetOption("01").PreCharacter;
            if (sourceOrdercode.StartsWith(origOC.SerieAlias + sstmp))
            {
                sourceOrdercode = sourceOrdercode.Substring((origOC.SerieAlias + sstmp).Length);
            }

            return sourceOrdercode;
        }

        /// <summary>
        /// Reads the text of the order code element's _State/_Version child. Returns an empty
        /// string when any level is missing or the text is empty.
        /// </summary>
        protected virtual string GetOcVersion(XDocument sourceXmlDocument)
        {
            var xmlElmtOc = GetOCElement(sourceXmlDocument);
            if (xmlElmtOc == null) return string.Empty;
            var xmlElemState = GetSubElementByName(xmlElmtOc, "_State");
            if (xmlElemState == null)
                return string.Empty;
            var xmlElemVersion = GetSubElementByName(xmlElemState, "_Version");
            if (xmlElemVersion == null)
                return string.Empty;
            if (!string.IsNullOrEmpty(xmlElemVersion.Value))
                return xmlElemVersion.Value;
            return string.Empty;
        }

        /// <summary>
        /// Takes the version from the "Version=" token of the first "Assembly" attribute found on
        /// any child of the order code element. The item needs converting only when that version is
        /// below both the application display version and lastVersion2Convert. A document without
        /// an order code element always counts as needing conversion.
        /// </summary>
        protected virtual bool Is2BConverted(XDocument sourceXmlDocument, Version lastVersion2Convert)
        {
            string sssource = string.Empty;
            var xmlElmtOc = GetOCElement(sourceXmlDocument);
            if (xmlElmtOc == null)
                return true;

            foreach (var attributes in xmlElmtOc.Elements().Attributes())
            {
                if (attributes.Name.LocalName == "Assembly")
                {
                    foreach (string splitting in attributes.Value.Split(','))
                    {
                        if (splitting.TrimStart(new char[] { }).StartsWith("Version="))
                        {
                            sssource = splitting.Replace("Version=", string.Empty);
                            break;
                        }
                    }
                    // Only the first Assembly attribute is examined, even when it carries no
                    // version.
                    break;
                }
            }
            if (string.IsNullOrEmpty(sssource))
            {
                // Without a stored version the item is treated as version 1.0.0.
                sssource = "1.0.0";
            }

            Version.TryParse(ServiceLocator.Current.GetInstance<IEnvironmentService>().DisplayVersion, out Version actVersion);
            Version.TryParse(sssource, out Version version);
            if (version.CompareTo(actVersion) >= 0)
            {
                return false;
            }
            // An item already at or above the highest version the chain reaches is left as it is.
            if (version.CompareTo(lastVersion2Convert) >= 0)
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// Element names are compared case-sensitively by local name, so three spellings are tried
        /// in turn; the first one found wins.
        /// </summary>
        protected XElement GetOCElement(XDocument sourceXmlDocument)
        {
            var xmlElmtOc = GetSubElementByName(sourceXmlDocument.Root, "_Ordercode");
            if (xmlElmtOc == null)
            {
                xmlElmtOc = GetSubElementByName(sourceXmlDocument.Root, "_orderCode");
            }
            if (xmlElmtOc == null)
            {
                xmlElmtOc = GetSubElementByName(sourceXmlDocument.Root, "_OrderCode");
            }
            return xmlElmtOc;
        }
        /// <summary>
        /// Joins the options of each part with their pre-characters, and the parts with "/". Every
        /// entry of ocPartsList must be a key of oc, because a missing key leaves the option list
        /// null. Worked case: parts ["01","02"], oc {01: [A, 12], 02: [X]}, all pre-characters "-".
        /// This gives "A-12-/X-/", then "A-12/X/", then "A-12/X". An empty oc returns an empty
        /// string.
        /// </summary>
        protected virtual string ComposeSourceOrderCode(string serie, List<string> ocPartsList, Dictionary<string, List<string>> oc)
        {
            string targetOrderCode = string.Empty;
            if (oc.Count > 0)
            {
                List<string> ocOptionsList = new List<string>();
                IOrderCode origOCSerie = ServiceLocator.Current.GetInstance<CYSADEX.Core.Service.IOCService>().GetOrdercode(serie, true);
                int ocPartsCounter = -1;
                int ocOptionsCounter = 0;
                string seperator = string.Empty;
                foreach (string ocPart in ocPartsList)
                {
                    ocPartsCounter++;
                    oc.TryGetValue(ocPart, out ocOptionsList);
                    string optPart = string.Empty;
                    ocOptionsCounter = 0;
                    foreach (string option in ocOptionsList)
                    {
                        ocOptionsCounter++;
                        try
                        {
                            // The counters are passed to the definition as they stand: the part
                            // counter starts at 0 and the option counter at 1. When a lookup
                            // throws, "-" is used as the separator.
                            seperator = origOCSerie.GetPart(ocPartsCounter).GetOption(ocOptionsCounter).PreCharacter;
                        }
                        catch
                        {
                            seperator = "-";
                        }
                        optPart = optPart + option + seperator;
                    }
                    // Collapses the doubled separators left by empty options; for example,
                    // "A--12-" becomes "A-12-".
                    optPart = optPart.Replace(seperator + seperator, seperator) + "/";
                    targetOrderCode = targetOrderCode + optPart;
                }
                // Only the separator from the last option processed is removed before each "/".
                targetOrderCode = targetOrderCode.Replace(seperator + "/", "/");
                targetOrderCode = targetOrderCode.TrimEnd('/');
            }
            return targetOrderCode;
        }

        /// <summary>
        /// Parses the stored code against the source series definition and sets each relevant
        /// option on that definition object, either to a matching signature or to its default. It
        /// returns the object's unmodified presentation, which is the complete code including
        /// defaulted options. targetOc is the same object as sourceOc, cast to OrderCode, and it is
        /// also kept in _origOrderCode.
        /// </summary>
        protected virtual string GetCompleteSourceOrderCode(string sourceProductItemOrderCode, XDocument sourceXmlDocument)
        {
            // The method name is used only in the log lines.
            string methodName = System.Reflection.MethodInfo.GetCurrentMethod().Name;
            Log.Debug<string, string, string>("  {0}.{1}: START {2}", LogTypeName, methodName, sourceProductItemOrderCode);

            string sourceOcSerie = GetOrigSerie(sourceProductItemOrderCode);
            if(sourceOcSerie == "TAKE_ORIGINAL")
            {
                // Passes the sentinel up so that ConvertProjectItem leaves the item unchanged.
                return "TAKE_ORIGINAL";
            }
            var sourceOc = ServiceLocator.Current.GetInstance<IOCService>().GetOrdercode(sourceOcSerie, true);
            OrderCode targetOc = (OrderCode)sourceOc;
            sourceProductItemOrderCode = RemoveSerieNameFromOC(sourceProductItemOrderCode, sourceOc);

            // Split the ordercode
            var ocPartsList = new List<string>(sourceProductItemOrderCode.Split(OrigOCSeparator));
            // Tracks whether the current option matched a signature; a match of any option of a
            // part decides below whether the part index advances.
            var partFound = false;
            // partIndex tracks the position in ocPartsList separately from the definition parts.
            // For example, take parts 01 and 02 relevant and 03 relevant, with the code "A/C".
            // Part 01 matches "A", so the index becomes 1. Part 02 does not match "C", so it stays
            // at 1 and uses its defaults. Part 03 then tests "C".
            int partIndex = 0;
            var parser = new SyntaxParser();
            foreach (OrderCodePart origOCPart in sourceOc.GetParts())
            {
                // Ignore ordercode parts not relevant for conversion
                if (!origOCPart.GenConvRelevant)
                {
                    // A part that is not relevant still uses up one segment of the code.
                    partIndex++;
                    continue;
                }
                var targetOCPart = origOCPart.Key;
                var targetOcOption = string.Empty;
                var optionFound = false;

                // Options that are not relevant are filtered out here, before any signature is
                // tried.
                foreach (OrderCodeOption origOCOption in origOCPart.GetOptions().Where(opt => opt.GenConvRelevant))
                {
                    targetOcOption = origOCOption.Key;
                    partFound = false;
                    Log.Debug<OrderCodeOption>("     Option:  {0}", origOCOption);
                    // Iterate through the signaturs to find a valid one
                    foreach (var signature in origOCOption.GetSignatures())
                    {
                        // Target Option has Key of source so far, error with Key siganture
                        targetOcOption = origOCOption.Key;
                        // Check for pre character of the options
                        string ssPreCharacter = origOCOption.PreCharacter;
                        List<string> options = new List<string>();
                        Log.Debug<string>("         Signature: {0}", signature.Presentation);
                        
                        // When the code has no segment at partIndex, nothing matches and the
                        // option falls back to its default.
                        if (partIndex < ocPartsList.Count)
                        {
                            if (!string.IsNullOrEmpty(ssPreCharacter))
                            {
                                foreach (string st in ocPartsList[partIndex].Split(ssPreCharacter[0]))
                                {
                                    options.Add(st);
                                }
                            }
                            else
                            {
                                options.Add(ocPartsList[partIndex]);
                            }
                        }

                        for (int k = 0; k < options.Count; k++)
                        {
                            // Same position filter as in UpdateTargetOrdercode: the segment at the
                            // option's position is tested only when the segment count equals the
                            // option count.
                            if (options.Count != ((OrderCodePart)origOCOption.Parent).OptionsCount || k + 1 == Convert.ToInt16(origOCOption.Key))
                            {
                                // Check for defined signatures
                                if (options[k].Equals(signature.SignaturKey))
                                {
                                    // Resolve doubled signatures in source oc, translate signature into display value
                                    var resolvedPresentation = parser.EvaluatePresentation(signature.Presentation, (OrderCode)sourceOc);
                                    sourceOc.GetPart(targetOCPart).GetOption(targetOcOption).SetCurrent(resolvedPresentation);
                                    partFound = true;
                                    Log.Debug<int, int, string>("     Presentation: {0} was set {1}", 0, 1, signature.Presentation);
                                    Log.Debug<string>("     TargetOC: {0}", signature.Presentation);

                                }// Check for dynamic signatures
                                else if (signature.SignaturKey.StartsWith("Regex:"))
                                {
                                    var regex = new Regex(signature.SignaturKey.Replace("Regex:", string.Empty), RegexOptions.None);
                                    var matches = regex.Matches(options[k]);
                                    if (matches.Count > 0)
                                    {
                                        // Resolve doubled signatures in source oc, translate signature into display value
                                        if (signature.Presentation != null)
                                        {
                                            // A raw regex presentation stores the matched text,
                                            // any other presentation stores its evaluated value,
                                            // and a null presentation stores an empty value.
                                            if (signature.Presentation.Equals(signature.SignaturKey))
                                            {
                                                sourceOc.GetPart(targetOCPart).GetOption(targetOcOption).SetCurrentSignatureValue(matches[0].Value);
                                                Log.Debug<string>("     TargetOC: {0}", sourceOc.CurrentPresentation);
                                            }
                                            else
                                            {
                                                var resolvedPresentation = parser.EvaluatePresentation(signature.Presentation, (OrderCode)sourceOc);
                                                sourceOc.GetPart(targetOCPart).GetOption(targetOcOption).SetCurrentSignatureValue(resolvedPresentation);
                                                Log.Debug<string>("     TargetOC: {0}", sourceOc.CurrentPresentation);
                                            }
                                        }
                                        else
                                        {

                                            sourceOc.GetPart(targetOCPart).GetOption(targetOcOption).SetCurrentSignatureValue(string.Empty);
                                            Log.Debug<string>("     TargetOC: {0}", sourceOc.CurrentPresentation);
                                        }
                                        partFound = true;
                                        break;
                                    }
                                }
                            }
                        }
                        if (partFound)
                        {
                            //Exit from signature loop
                            break;
                        }
                    }

                    // optionFound becomes true when any option of the part matched, and it decides
                    // whether the part uses up a segment.
                    optionFound |= partFound;
                    // default case no match found, set option to default
                    if (!partFound)
                    {
                        // Without a default signature the option keeps whatever value it already
                        // had.
                        var defaultSignature = origOCOption.GetSignatures().DefaultSignature;
                        if (defaultSignature != null)
                        {
                            sourceOc.GetPart(targetOCPart).GetOption(targetOcOption).SetCurrent(defaultSignature.SignaturKey);
                        }
                    }
                }
                // force part incrementation
                if (optionFound || partIndex == 0)
                {
                    partIndex++;
                }
            }
                
            Log.Debug<string, string, string>("     {0}.{1} successfull:  {2} ", LogTypeName, methodName, targetOc.CurrentPresentationUnmodified);
            // The same object as sourceOc, now holding every resolved option, is kept for the
            // derived converters.
            _origOrderCode = targetOc;
            return targetOc.CurrentPresentationUnmodified;
        }

        /// <summary>
        /// Matches child elements by local name only, ignoring any namespace. Returns null when
        /// there is no match and throws InvalidOperationException when several children share the
        /// name.
        /// </summary>
        protected virtual XElement GetSubElementByName(XElement element, string elmtName)
        {
            return element.Elements().Where(el => el.Name.LocalName == elmtName).SingleOrDefault();
        }

        /// <summary>
        /// Returns every child with that local name, lazily, in document order.
        /// </summary>
        protected virtual IEnumerable<XElement> GetSubElementsByName(XElement element, string elmtName)
        {
            return element.Elements().Where(el => el.Name.LocalName == elmtName);
        }

        /// <summary>
        /// Maps each series whose alias contains serieAlias and has a plug-in name to the version
        /// of its one valid order code. Because the match is a contains match, alias "AB" also
        /// matches "XABY". A series without a valid order code is left out. Any exception,
        /// including two valid versions for one series, is rethrown wrapped with the
        /// duplicate-version text.
        /// </summary>
        protected virtual Dictionary<SerieLegacy, string> TryGetSerieByAlias(string serieAlias)
        {
            Dictionary<SerieLegacy, string> series = new Dictionary<SerieLegacy, string>();

            var serie = ServiceLocator.Current.GetInstance<ISerieRepository>();
            IWhereCondition isValidSerie = new AndCondition(
                                    new LikeCondition(SerieLegacy.Column.SerieAlias, serieAlias, LikePlaceholder.Both),
                                    new NotNullCondition(SerieLegacy.Column.PlugInName));

            foreach (var variant in serie.Where(isValidSerie))
            {
                try
                {
                    var orderCode = ServiceLocator.Current.GetInstance<IOrderCodeRepository>();
                    IWhereCondition isValidVersion = new AndCondition(
                                                new EqualCondition(OrderCodeLegacy.Column.SerieID, variant.SerieID),
                                                new EqualCondition(OrderCodeLegacy.Column.Valid, true));

                    var version = orderCode.Where(isValidVersion).SingleOrDefault();
                    if (version != null)
                        series.Add(variant, version.Version);
                }
                catch (Exception ex)
                {
                    throw new Exception(string.Format("Duplicated Version of a serie alias {0}", serieAlias), ex);
                }
            }
            return series;
        }
        /// <summary>
        /// Computes the same highest target version that ConvertProjectItem derives. For a wizard
        /// item it uses the wizard's first child, and First throws when the wizard is empty. It
        /// also sets OrigOrderCode as a side effect, and returns null when neither version text
        /// parses.
        /// </summary>
        protected Version GetLastVersion2Convert(AbstractItem item, XDocument sourceXmlDocument)
        {
            IItem sourceProductItem = item;
            if (item is WizardItem)
            {
                sourceProductItem = item.Items.First();
            }
            IProductItem source = (IProductItem)sourceProductItem;
            OrigOrderCode = source.OrderCode;
            Dictionary<SerieLegacy, string> versionsToUpgrade = null;
            IEnumerable<string> lastCalcNummber = new[] { "1.0.0" };
            Version actLastCalcNummber = null;
            try
            {
                lastCalcNummber = GetVersionNumberToUpgrade(source, out versionsToUpgrade, sourceXmlDocument);
                if (lastCalcNummber != null)
                {
                    Version.TryParse(lastCalcNummber.Last(), out actLastCalcNummber);
                }
            }
            catch (Exception)
            {
                // serie could not be resolved by ordercode, will take the last
                Version.TryParse(ServiceLocator.Current.GetInstance<IEnvironmentService>().DisplayVersion, out Version actVersion);
                actLastCalcNummber = actVersion;
            }
            return actLastCalcNummber;
        }

        /// <summary>
        /// Compares the entry assembly name in lower case. When there is no entry assembly, the ?.
        /// chain yields null and the comparison with true is false, so the flag stays as it was.
        /// </summary>
        protected static void UnitTestDetector()
        {
            if (Assembly.GetEntryAssembly()?.GetName().Name.ToLowerInvariant().Equals("genericmodule.unittest") == true)
            {
                _IsRunningUnitTest = true;
            }
        }

        /// <summary>
        /// Market area of the project's country settings, the same value IsValidForMarketArea
        /// filters by.
        /// </summary>
        protected string GetProjectCountry()
        {
            return ServiceLocator.Current.GetInstance<ISettingsService>().GetSettings<SettingsUnitsData>().CountryObject.Marketarea4Country;
        }

        #endregion
    }
    #endregion


}
