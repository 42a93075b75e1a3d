Imports System.Collections.Concurrent
Imports System.Configuration
Imports System.IO
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.Text
Imports System.Xml
Imports CommonServiceLocator
Imports CYSADEX.Core.Exceptions
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Model.Constrain
Imports CYSADEX.Core.Model.Constrain.Interfaces
Imports CYSADEX.Core.Model.Enumeration
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.IOC.Strategy
Imports CYSADEX.Core.Model.IState
Imports CYSADEX.Core.Model.OC
Imports CYSADEX.Core.Model.State
Imports CYSADEX.Core.UI
Imports CYSADEX.Data
Imports CYSADEX.Data.DataAccess.Interfaces
Imports CYSADEX.Data.DataConditions.Implementations
Imports CYSADEX.Data.DataConditions.Interfaces
Imports CYSADEX.Data.Models
Imports NLog

Namespace Service

    Public Class OCService
        Implements IOCService

#Region "Fields"

        '########################################################################'
        'NLog item (logger instance) for the class type
        '########################################################################'
        Private Shared ReadOnly Log As ILogger = LogManager.GetLogger(GetType(OCService).FullName)
        ''' <summary>
        ''' Fixed prefix passed as the first format argument of every Log.Debug call, so log lines
        ''' from this class start with "OCService".
        ''' </summary>
        Private Shared ReadOnly LoggingName As String = "OCService"

        ''' <summary>
        ''' Formatter whose AdaptPresentation and AdaptSelection methods are bound to options as
        ''' delegates in CreateOrdercodeOptions and CheckOpt; when it is Nothing, options get no
        ''' delegates and no unit.
        ''' </summary>
        Private _OCFormatter As IOCFormatter
        ''' <summary>
        ''' Options are subscribed to SystemOfUnitsChangedMessage only while this is not Nothing;
        ''' both CreateOrdercodeOptions and CheckOpt test it before calling AddSubscriber.
        ''' </summary>
        Private _NotificationService As INotificationService

        ''' <summary>
        ''' One factory per service instance; every rule lookup and rule creation below goes through
        ''' it, passing the order code ID and a rule set name.
        ''' </summary>
        Private _RuleFactory As RuleFactory = New RuleFactory()

        ''' <summary>
        ''' Keyed by series text. Each value is a clone taken right after init rules and before the
        ''' NCALC re-selection step of GetOrdercode. GetOrdercode and
        ''' GetOrdercodeForRuleConditionFilter return further clones via CloneDefaultOC, so callers
        ''' can change what they receive without touching the cached copy; the state helpers read
        ''' the cached copy directly but only look up signatures. TryAdd keeps the first entry
        ''' stored for a series. ClearCache and MarketAreaChanged empty it, which forces a rebuild
        ''' from the repositories on the next request.
        ''' </summary>
        Private ReadOnly _DefaultOcCache As New ConcurrentDictionary(Of String, IOrderCode)

#End Region

#Region "Methods"

        ''' <summary>
        ''' Resolves whatever implementation of IOCService the CommonServiceLocator container has
        ''' registered; the result is not necessarily this class or the same instance on each call.
        ''' </summary>
        Public Shared Function GetInstance() As IOCService
            Return ServiceLocator.Current.GetInstance(Of IOCService)()
        End Function

        ''' <summary>
        ''' Only the formatter is injected; _RuleFactory and the cache are created with each
        ''' instance, so two service instances share neither rules nor cached order codes.
        ''' </summary>
        Public Sub New(formatter As IOCFormatter)
            _OCFormatter = formatter
        End Sub

        ''' <summary>
        ''' These Friend helpers pass their arguments straight to _RuleFactory; the rule set name
        ''' selects which set of rules is returned for the given order code ID.
        ''' </summary>
        Friend Function GetRules(ocID As Integer, ruleSetName As String) As List(Of IRule)
            Return _RuleFactory.GetRules(ocID, ruleSetName)
        End Function

        Friend Function GetInitRules(ocID As Integer, ruleSetName As String) As List(Of IRule)
            Return _RuleFactory.GetInitRules(ocID, ruleSetName)
        End Function

        Friend Function GetSubRules(orderCodeID As Integer, ruleSetName As String) As List(Of IRule)
            Return _RuleFactory.GetSubRules(orderCodeID, ruleSetName)
        End Function

        Friend Function GetSubRuleByName(ruleName As String, orderCodeId As Integer, ruleSetName As String) As IRule
            Return _RuleFactory.GetSubRuleByName(ruleName, orderCodeId, ruleSetName)
        End Function

        Friend Function GetRuleByName(ruleName As String, orderCodeId As Integer,
                                      ruleSetName As String) As IRule
            Return _RuleFactory.GetRuleByName(ruleName, orderCodeId, ruleSetName)
        End Function

        ''' <summary>
        ''' Computes VDI data for the target without letting VDI rules act on it directly. The
        ''' target's VDI data is reset first; a second order code is rebuilt from the target's
        ''' current state (GetState, then GetOrdercode(state), which clones the cached default and
        ''' applies the state), switched to the rule set name "VDI", and run through every rule of
        ''' that set. Only the resulting main geometry ID and reference list are copied back onto
        ''' the target.
        ''' </summary>
        Public Function ExecuteVDIRule(targetOrdercode As IOrderCode) As Boolean Implements IOCService.ExecuteVDIRule
            Try
                Dim orderCodeImplementation As Model.OC.OrderCode = DirectCast(targetOrdercode, Model.OC.OrderCode)
                orderCodeImplementation.ResetVdi()

                ' GetOrdercode(state) starts from the cached default for the target's series and
                ' then applies the target's state, so the copy carries the same selections while
                ' rule actions stay confined to it.
                Dim orderCodeForVdi As Model.OC.OrderCode = DirectCast(Me.GetOrdercode(Me.GetState(targetOrdercode)), Model.OC.OrderCode)
                orderCodeForVdi.SetRuleSetNameVDI("VDI")

                ' Rules are fetched by the copy's OrdercodeID, which is the same order code ID as
                ' the target's because both come from the same series.
                Dim rules As List(Of IRule) = Me.GetRules(orderCodeForVdi.OrdercodeID, "VDI")
                For Each rule As IRule In rules
                    ' Rules run in the order the factory returns them, each seeing the changes
                    ' made by the previous ones on the copy.
                    rule.Apply(orderCodeForVdi)
                Next

                ' Abbildung
                orderCodeImplementation.SetVdiMainGeometryId(orderCodeForVdi.VdiMainGeo)
                ' ToList takes a snapshot, so the target receives its own list rather than a live
                ' sequence over the copy.
                orderCodeImplementation.AddVdiReferences(orderCodeForVdi.VdiReferences.ToList)

                Return True
            Catch ex As Exception
                ' Any failure, including an InvalidCastException when the target is not a
                ' Model.OC.OrderCode, gives False. Because ResetVdi may already have run, a False
                ' result can leave the target with its VDI data cleared.
                Return False
            End Try
        End Function

        Public Sub ClearCache() Implements IOCService.ClearCache
            ' After this, the next GetOrdercode call for each series rebuilds the order code from
            ' the repositories and stores a new clone.
            _DefaultOcCache.Clear()
        End Sub

        ''' <summary>
        ''' Walks every option of every part and re-wires formatter delegates only on options whose
        ''' Unit is not OptionUnit.None; the cast throws when oc is not a Model.OC.OrderCode.
        ''' </summary>
        Public Sub CheckSettingsOf(oc As IOrderCode) Implements IOCService.CheckSettingsOf
            Dim orderCodeImplementation As Model.OC.OrderCode = DirectCast(oc, Model.OC.OrderCode)
            For Each part As Model.OC.OrderCodePart In orderCodeImplementation.GetParts()
                For Each opt As Model.OC.OrderCodeOption In part.GetOptions()
                    If opt.Unit <> OptionUnit.None Then
                        CheckOpt(opt)
                    End If
                Next
            Next
        End Sub

        ''' <summary>
        ''' Re-evaluates every "NCALC" presentation on oc against oc itself. When the evaluation
        ''' differs from the stored text, the signature's presentation is replaced by the result
        ''' ("NULL" becomes empty) and that signature is made current. Since the stored text is
        ''' overwritten, a second call skips that signature unless the evaluated result itself
        ''' starts with "NCALC".
        ''' </summary>
        Public Sub AdaptDynamicalSignaturePresentations(oc As IOrderCode) _
            Implements IOCService.AdaptDynamicalSignaturePresentations
            ' Order codes without any "NCALC" presentation return here, before a parser is
            ' created.
            If OcContainsDynamicPresentation(oc) = False Then
                Exit Sub
            End If

            Dim parser As New SyntaxParser()
            ' workingoc is the same object as oc, so each evaluation sees selections already
            ' changed earlier in this loop.
            Dim workingoc As IOrderCode = oc
            For Each part As IOrderCodePart In workingoc.GetParts()
                For Each opt As IOrderCodeOption In part.GetOptions()
                    Dim curSig As ISignature = oc.GetPart(part.Key).GetOption(opt.Key).CurrentSignature
                    For Each dynamicSignature As ISignature In opt.GetSignatures().Where(
                        Function(s)
                            Return s IsNot Nothing AndAlso s.Presentation IsNot Nothing AndAlso
                                   s.Presentation.StartsWith("NCALC")
                        End Function)
                        Dim evaluatedPresentation As String = parser.EvaluatePresentation(dynamicSignature?.Presentation,
                                                                                          workingoc)
                        ' An expression that evaluates to its own text leaves the option
                        ' unchanged.
                        If evaluatedPresentation = dynamicSignature.Presentation Then
                            Continue For
                        End If
                        ' The parser's "NULL" result is stored as an empty presentation rather
                        ' than as the literal word.
                        Dim newPresentation As String = If(evaluatedPresentation = "NULL",
                                                           String.Empty,
                                                           evaluatedPresentation)
                        Me.GetState(oc).AddState(Me.GetLeafFromSignature(opt, opt.CurrentSignature, oc))
                        DirectCast(dynamicSignature, Model.OC.Signature).SetPresentation(newPresentation)
                        ' Every dynamic signature whose evaluation changed is made current in
                        ' turn, so when one option holds several, the last one in GetSignatures
                        ' order ends up selected.
                        opt.SetCurrent(dynamicSignature)
                    Next
                Next
            Next
        End Sub

        ''' <summary>
        ''' Evaluates the "NCALC" expressions of a default order code for the same series against oc
        ''' and copies the results into oc. First pass: for each default option, only the "NCALC"
        ''' signature whose key matches oc's current key for that option is evaluated; a changed
        ''' result is written onto the default's signature, rules are forced there, and the (part,
        ''' option) pair is recorded. Second pass: if any recorded option shows a different current
        ''' presentation in oc than in the default, every recorded option in oc gets the default's
        ''' presentation, the same signature selected, and ForceRules(True).
        ''' </summary>
        Public Sub AdaptDynamicalSignaturePresentationsByDefautOC(oc As IOrderCode) _
            Implements IOCService.AdaptDynamicalSignaturePresentationsByDefautOC

            Dim forceRules As Boolean = False
            ' Holds (part key, option key) pairs of options whose evaluated presentation changed
            ' in the first pass.
            Dim changedOptions As New List(Of Tuple(Of String, String))

            ' When the series is cached this is a clone, so the edits below to defaultOC never
            ' reach the cache.
            Dim defaultOC As IOrderCode = Me.GetOrdercodeForRuleConditionFilter(oc.Serie)
            If OcContainsDynamicPresentation(defaultOC) = True Then
                Dim parser As New SyntaxParser()
                Dim workingOC As IOrderCode = oc
                For Each partDefaultOc As IOrderCodePart In defaultOC.GetParts()
                    For Each OptDefaultOC As IOrderCodeOption In partDefaultOc.GetOptions()
                        ' oc must contain every part and option key of the default; a missing key
                        ' leaves GetPart or GetOption returning Nothing and the next member access
                        ' throws.
                        Dim curSig As ISignature = oc.GetPart(partDefaultOc.Key).GetOption(OptDefaultOC.Key).CurrentSignature
                        For Each dynamicSignature As ISignature In
                            OptDefaultOC.GetSignatures().Where(Function(s)
                                                                   Return s IsNot Nothing AndAlso s.Presentation IsNot Nothing _
                                                      AndAlso s.Presentation.StartsWith("NCALC")
                                                               End Function)
                            Dim OptWorkOC As IOrderCodeOption = oc.GetPart(partDefaultOc.Key).GetOption(OptDefaultOC.Key)
                            ' Only the signature that oc currently selects is evaluated; other
                            ' "NCALC" signatures in the same default option are left as they are.
                            If OptWorkOC.CurrentSignature.SignaturKey = dynamicSignature.SignaturKey Then
                                ' The expression comes from the default order code but is
                                ' evaluated against oc, so the result reflects oc's current
                                ' selections.
                                Dim evaluatedPresentation As String = parser.EvaluatePresentation(dynamicSignature?.Presentation,
                                                                                                  oc)
                                If evaluatedPresentation = dynamicSignature.Presentation Then
                                    Continue For
                                End If
                                Dim newPresentation As String = If(evaluatedPresentation = "NULL",
                                                                   String.Empty,
                                                                   evaluatedPresentation)

                                Dim origOcOption As IOrderCodeOption = defaultOC.GetPart(partDefaultOc.Key).GetOption(
                                    OptDefaultOC.Key)

                                Me.GetState(defaultOC).AddState(
                                    Me.GetLeafFromSignature(origOcOption, origOcOption.CurrentSignature, defaultOC))
                                ' The evaluated text is stored on the default option's signature
                                ' with the same key, so the default carries the result used in the
                                ' second pass.
                                DirectCast(origOcOption.GetSignature(dynamicSignature.SignaturKey), Model.OC.Signature).SetPresentation(newPresentation)

                                ' Selecting the changed signature and forcing rules lets the
                                ' default order code's rules react to the new presentation.
                                origOcOption.SetCurrent(dynamicSignature.SignaturKey)

                                DirectCast(defaultOC.GetPart(partDefaultOc.Key).GetOption(OptDefaultOC.Key),
                                           ISegmentView).ForceRules(True)
                                changedOptions.Add(New Tuple(Of String, String)(partDefaultOc.Key, OptDefaultOC.Key))

                                ' The restore uses oc's current key, which the check above made
                                ' equal to the evaluated signature's key, so the default option
                                ' ends on that signature carrying the new text.
                                origOcOption.SetCurrent(OptWorkOC.CurrentSignature.SignaturKey)
                            End If

                        Next
                    Next
                Next

                ' changedOptions sind die Optionen die geändert werden sollen 

                ' Änderung übernehmen
                If (Me.HasDynamicPresentationChanged(defaultOC, oc, changedOptions)) Then
                    ' Every recorded option is copied, not just the one that differed, once any of
                    ' them differ.
                    For Each IdPartOptInDefautoc As Tuple(Of String, String) In changedOptions
                        Dim ocOption As IOrderCodeOption = oc.GetPart(IdPartOptInDefautoc.Item1).GetOption(IdPartOptInDefautoc.Item2)
                        Dim defaultOption As IOrderCodeOption = defaultOC.GetPart(IdPartOptInDefautoc.Item1).GetOption(IdPartOptInDefautoc.Item2)
                        Me.GetState(oc).AddState(Me.GetLeafFromSignature(ocOption, ocOption.CurrentSignature, oc))

                        ' The signature is found in oc by the default's current key; that key must
                        ' exist in oc's option, otherwise the cast yields Nothing and
                        ' SetPresentation throws.
                        DirectCast(ocOption.GetSignature(defaultOption.CurrentSignature.SignaturKey),
                                   Model.OC.Signature).SetPresentation(defaultOption.CurrentPresentation)
                        ocOption.SetCurrent(defaultOption.CurrentSignature)
                        ' Regel anwenden
                        DirectCast(ocOption, ISegmentView).ForceRules(True)
                    Next
                End If

            End If
        End Sub

        ''' <summary>
        ''' Compares current presentations of each listed option between the two order codes and
        ''' returns True at the first difference; an empty list returns False. Equals is called on
        ''' oc's presentation, so that presentation must not be Nothing.
        ''' </summary>
        Private Function HasDynamicPresentationChanged(origOrderCode As IOrderCode, oc As IOrderCode,
                                                       optinsToUpdate As List(Of Tuple(Of String, String))) As Boolean
            Dim dynamicPresentationHasChanged As Boolean = False

            Log.Debug("{0}.{1} Check whether dynamic presentation has changed ", LoggingName,
                      MethodBase.GetCurrentMethod.Name)
            For Each optionPair As Tuple(Of String, String) In optinsToUpdate

                Dim ocOption As IOrderCodeOption = oc.GetPart(optionPair.Item1).GetOption(optionPair.Item2)
                Dim origOpt As IOrderCodeOption = origOrderCode.GetPart(optionPair.Item1).GetOption(optionPair.Item2)
                If (Not ocOption.CurrentPresentation.Equals(origOpt.CurrentPresentation)) Then
                    dynamicPresentationHasChanged = True
                    Log.Debug(
                        "{0} --->  Result: dynamic presentation has changed; ocOption: '{1}',origOCOption: '{2}'",
                        LoggingName, ocOption.CurrentPresentation, origOpt.CurrentPresentation)
                    Exit For
                End If
            Next
            Log.Debug("{0} --->  Result: No changes in dynamic presentation ", LoggingName)
            Return dynamicPresentationHasChanged
        End Function

        ''' <summary>
        ''' Returns True when any non-null signature presentation in any option starts with "NCALC".
        ''' Exit For leaves only the signature loop, and the flag, once True, is never reset, so
        ''' later options cannot change the result.
        ''' </summary>
        Public Function OcContainsDynamicPresentation(workingOC As IOrderCode) As Boolean
            Dim OcContainsPortalDynamicPresentation As Boolean = False
            For Each part As IOrderCodePart In workingOC.GetParts()
                For Each opt As IOrderCodeOption In part.GetOptions()
                    For Each sig As ISignature In opt.GetSignatures().Where(
                        Function(s)
                            Return s IsNot Nothing AndAlso s.Presentation IsNot Nothing
                        End Function)
                        If sig.Presentation.StartsWith("NCALC") Then
                            OcContainsPortalDynamicPresentation = True
                            Exit For
                        End If
                    Next
                Next
            Next
            Return OcContainsPortalDynamicPresentation
        End Function

        ''' <summary>
        ''' Builds a flat map for pricing. Each option that is relevant (changeable or not) inside a
        ''' relevant part contributes "part.option" → current presentation, plus "part.option.Min"
        ''' and "part.option.Max" when it has a range and the bound is not NaN. Example: part "05",
        ''' option "01", range 0 to 100 yields keys "05.01", "05.01.Min" and "05.01.Max". The bounds
        ''' are Doubles converted to strings on insertion. Add throws on a duplicate key, so part
        ''' and option keys must be unique within the order code.
        ''' </summary>
        Public Function GetPriceMapping(
            oc As IOrderCode) _
            As Dictionary(Of String, String) _
            Implements IOCService.GetPriceMapping
            Dim resultMapping As New Dictionary(Of String, String)

            For Each p In oc.GetParts()
                If p.AccessState = AccessState.RelevantChangeable _
                    OrElse p.AccessState = AccessState.RelevantNotChangeable Then
                    For Each o In p.GetOptions()
                        If o.AccessState = AccessState.RelevantChangeable _
                            OrElse o.AccessState = AccessState.RelevantNotChangeable _
                            Then
                            resultMapping.Add(String.Format("{0}.{1}", p.Key, o.Key), o.CurrentPresentation)
                            If o.Range IsNot Nothing Then
                                If Not Double.IsNaN(o.Range.Min) Then _
                                    resultMapping.Add(String.Format("{0}.{1}.Min", p.Key, o.Key), o.Range.Min)
                                If Not Double.IsNaN(o.Range.Max) Then _
                                    resultMapping.Add(String.Format("{0}.{1}.Max", p.Key, o.Key), o.Range.Max)
                            End If
                        End If
                    Next
                End If
            Next

            ' For the GENERIC_ADAPTER plug-in with product type LABCONTROL, part "08" is also
            ' mapped when option 05.01 currently shows "MVP", even if part "08" is not relevant.
            If oc.PlugInName = "GENERIC_ADAPTER" AndAlso
               oc.ProductType.ToUpperInvariant() = "LABCONTROL" Then

                If ExistsPartAndOption(oc, "05", "01") Then
                    ' Only part "05" and its option "01" are checked for existence; part "08" must
                    ' exist whenever "MVP" is selected, because its options are read next without
                    ' a check.
                    Dim showFlowValues As Boolean = oc.GetPart("05").GetOption("01").CurrentPresentation = "MVP"

                    If showFlowValues Then
                        Dim part08 As IOrderCodePart = oc.GetPart("08")
                        For Each option08 As IOrderCodeOption In part08.GetOptions()
                            Dim insertionKey As String = $"{part08.Key}.{option08.Key}"
                            ' ContainsKey skips options already added by the relevance loop above,
                            ' which keeps Add from throwing.
                            If Not resultMapping.ContainsKey(insertionKey) Then
                                resultMapping.Add(insertionKey, option08.CurrentPresentation)
                                If option08.Range IsNot Nothing Then
                                    If Not Double.IsNaN(option08.Range.Min) Then _
                                        resultMapping.Add($"{insertionKey}.Min", option08.Range.Min)
                                    If Not Double.IsNaN(option08.Range.Max) Then _
                                        resultMapping.Add($"{insertionKey}.Max", option08.Range.Max)
                                End If
                            End If
                        Next
                    End If
                End If
            End If

            ' For GENERIC_ADAPTER series whose name contains "LAB" in any letter case, part "08"
            ' is mapped even when it is not relevant; a relevant part "08" is already covered by
            ' the first loop.
            If oc.PlugInName = "GENERIC_ADAPTER" AndAlso oc.Serie.ToUpperInvariant().Contains("LAB") Then
                Dim part08 As IOrderCodePart = oc.GetPart("08")

                ' This block can run after the LABCONTROL block for the same order code; the
                ' ContainsKey check keeps the two from adding the same key twice.
                If Not IsNothing(part08) Then
                    Dim part08Visible As Boolean =
                            part08.AccessState = AccessState.RelevantChangeable OrElse
                            part08.AccessState = AccessState.RelevantNotChangeable

                    If Not part08Visible Then
                        For Each option08 As IOrderCodeOption In part08.GetOptions()
                            Dim insertionKey As String = $"{part08.Key}.{option08.Key}"
                            If Not resultMapping.ContainsKey(insertionKey) Then
                                resultMapping.Add(insertionKey, option08.CurrentPresentation)
                                If option08.Range IsNot Nothing Then
                                    If Not Double.IsNaN(option08.Range.Min) Then _
                                        resultMapping.Add($"{insertionKey}.Min", option08.Range.Min)
                                    If Not Double.IsNaN(option08.Range.Max) Then _
                                        resultMapping.Add($"{insertionKey}.Max", option08.Range.Max)
                                End If
                            End If
                        Next
                    End If
                End If
            End If


            Return resultMapping
        End Function

        ''' <summary>
        ''' Replacing the formatter affects only options built or checked afterwards, because
        ''' delegates are bound with AddressOf to the formatter instance present at that time.
        ''' </summary>
        Public Property OCFormatter As IOCFormatter Implements IOCService.OCFormatter
            Get
                Return _OCFormatter
            End Get
            Set(value As IOCFormatter)
                _OCFormatter = value
            End Set
        End Property

        ''' <summary>
        ''' Starts from the default order code of the string's series (init rules and dynamic
        ''' presentation adaptation on) and replays the string's modifications in their listed order
        ''' on that same object, so each one acts on the result of the earlier ones.
        ''' </summary>
        Public Function GetOrdercode(ocString As IOrderCodeString) _
            As IOrderCode _
            Implements IOCService.GetOrdercode

            Log.Debug("{0}.{1} enter. {2}", LoggingName, MethodBase.GetCurrentMethod.Name, "")
            Dim sw = Stopwatch.StartNew()

            Dim oc As IOrderCode = Me.GetOrdercode(ocString.Series, True, True, False)

            ' Apply modifications
            For Each modification As IOrderCodeString.IModification In ocString.Modifications
                ' A modification without an option key targets the part's own signature.
                If modification.OptionKey Is Nothing Then
                    oc.GetPart(modification.PartKey).SetCurrent(modification.SignatureKey)
                Else
                    ' Dynamic modifications pass the signature key to SetCurrentSignatureValue
                    ' with True instead of selecting an existing signature by key.
                    If modification.IsDynamicSignature Then
                        oc.GetPart(modification.PartKey).GetOption(modification.OptionKey).SetCurrentSignatureValue(
                            modification.SignatureKey, True)
                    Else
                        oc.GetPart(modification.PartKey).GetOption(modification.OptionKey).SetCurrent(
                            modification.SignatureKey)
                    End If
                End If
            Next

            '#################################################################################'
            'log
            '#################################################################################'
            Log.Debug("{0}.{1} return. {2}", LoggingName, MethodBase.GetCurrentMethod.Name, sw.Elapsed)
            Return oc
        End Function

        ''' <summary>
        ''' Looks up the series row by numeric ID and delegates to the series-text overload. Single
        ''' throws when zero or several rows match; that and any failure from the inner call are
        ''' wrapped as NoRowsException carrying the ID, so an OrderCodeException from the inner call
        ''' ends up nested inside another one.
        ''' </summary>
        Public Function GetOrdercode(serieId As Integer) As IOrderCode Implements IOCService.GetOrdercode
            Log.Debug("{0}.{1} enter. serieId = {2}.", LoggingName, MethodBase.GetCurrentMethod.Name, serieId)
            Dim sw = Stopwatch.StartNew()
            Try
                Dim serieCondition As IWhereCondition =
                        New EqualCondition(SerieLegacy.Column.SerieID, serieId)
                Dim serie As SerieLegacy =
                        ServiceLocator.Current.GetInstance(Of ISerieRepository)().Where(serieCondition).Single()

                Dim oc As IOrderCode = GetOrdercode(serie.SerieText, True, True, False)

                '#################################################################################'
                'log
                '#################################################################################'
                Log.Debug("{0}.{1} return. {2}", LoggingName, MethodBase.GetCurrentMethod.Name, sw.Elapsed)
                Return oc
            Catch e As Exception
                Log.Debug("{0}.{1}: {2}.", LoggingName, MethodBase.GetCurrentMethod.Name, e.ToString())
                Throw New OrderCodeException(OCExceptionType.NoRowsException, e, serieId.ToString())
            End Try
        End Function

        ''' <summary>
        ''' Returns a ready order code for a series. With a cached entry and no maintenance-tool
        ''' flag, a clone is returned and optionally adapted; doExecuteInitRule plays no part there,
        ''' so the cached content depends on the flags of the call that built it. Otherwise the code
        ''' is built from the repositories: series and order-code rows, parts with options and
        ''' signatures, rules, search strategies, technical-data infos, init rules. A clone is
        ''' cached, then options whose current signature had an "NCALC" presentation before init
        ''' rules are re-selected or re-evaluated.
        ''' </summary>
        Public Function GetOrdercode(
                                      serie As String,
                                      Optional doExecuteInitRule As Boolean = True,
                                      Optional doAdaptDynamicalPresentation As Boolean = True,
                                      Optional calledFromOrderCodeMaintenanceTool As Boolean = False) As IOrderCode Implements _
            IOCService.GetOrdercode

            Log.Debug("{0}.{1} enter. serie = '{2}'.", LoggingName, MethodBase.GetCurrentMethod.Name, serie)
            Dim sw = Stopwatch.StartNew()

            ' Maps each option to the key of the "NCALC" signature it had selected before init
            ' rules ran, so that selection can be restored or re-evaluated afterwards.
            Dim SignaturesToEvaluate As Dictionary(Of IOrderCodeOption, String) =
                    New Dictionary(Of IOrderCodeOption, String)()

            ' calledFromOrderCodeMaintenanceTool forces a rebuild from the repositories even when
            ' cached; TryAdd later keeps the existing entry, so the cache is not replaced.
            If Not calledFromOrderCodeMaintenanceTool AndAlso _DefaultOcCache.ContainsKey(serie) Then
                Dim oc1 As IOrderCode = Me.CloneDefaultOC(serie)

                ' On this path the clone gets the live dynamic-presentation pass; on the build
                ' path below doAdaptDynamicalPresentation is not read.
                If doAdaptDynamicalPresentation Then
                    Me.AdaptDynamicalSignaturePresentations(oc1)
                End If

                '#################################################################################'
                'log
                '#################################################################################'
                Log.Debug("{0}.{1} return. {2}", LoggingName, MethodBase.GetCurrentMethod.Name, sw.Elapsed)
                Return oc1
            End If

            Try
                Dim resultOC As IOrderCode = New Model.OC.OrderCode()
                Dim iWhereConditionSerie As IWhereCondition =
                        New EqualCondition(SerieLegacy.Column.Serie, serie)
                Dim serieCollection As IEnumerable(Of SerieLegacy) =
                        ServiceLocator.Current.GetInstance(Of ISerieRepository)().Where(iWhereConditionSerie)

                ' Both checks throw inside the Try, so the catch below rewraps them as
                ' NoRowsException with the key exception as inner; CheckDirection relies on that
                ' nesting to detect an unknown series.
                If serieCollection.Count > 1 Then
                    Throw New OrderCodeException(OCExceptionType.KeyIsNotUniqueException, serie)
                ElseIf serieCollection.Count = 0 Then
                    Throw New OrderCodeException(OCExceptionType.KeyNotFoundException, serie)
                End If

                Dim serieRow As SerieLegacy = serieCollection.Single()

                With DirectCast(resultOC, Model.OC.OrderCode)
                    .SetSerieId(serieRow.SerieID)
                    .SetSerie(serieRow.SerieText)
                    .SetSerieAlias(serieRow.SerieAlias)
                    .SetProductType(serieRow.ProductType)
                    .SetPlugInName(serieRow.PlugInName)
                End With

                Dim iWhereConditionOrderCode As IWhereCondition =
                        New EqualCondition(OrderCodeLegacy.Column.SERIEID,
                                           serieRow.SerieID)

                Dim ordercodeCollection As IEnumerable(Of OrderCodeLegacy) =
                        ServiceLocator.Current.GetInstance(Of IOrderCodeRepository)().Where(iWhereConditionOrderCode)


                If ordercodeCollection.Count > 1 Then
                    Throw New OrderCodeException(OCExceptionType.KeyIsNotUniqueException, "")
                ElseIf ordercodeCollection.Count = 0 Then
                    Throw New OrderCodeException(OCExceptionType.KeyNotFoundException, "")
                End If

                Dim ocLegacy As OrderCodeLegacy = ordercodeCollection.Single()

                With DirectCast(resultOC, Model.OC.OrderCode)
                    .SetVersion(ocLegacy.Version)
                    .OrdercodeID = ocLegacy.OrderCodeID
                    .SetVersion(ocLegacy.Version)
                    .SetVDI110Filename(If(String.IsNullOrWhiteSpace(ocLegacy.VDI110Filename), String.Empty,
                                           ocLegacy.VDI110Filename))
                    ' Enum.Parse needs the resolved text to be a member name of the enum; any
                    ' other text throws ArgumentException, which the catch wraps.
                    .SetVDIPart(
                        [Enum].Parse(
                                GetType(Model.Enumeration.VDIPart),
                                ocLegacy.VDIPartResolved))
                    .SetVDICategory(
                        [Enum].Parse(
                                GetType(Model.Enumeration.VDICategory),
                                ocLegacy.VDICategoryResolved))
                    .SetXBimCalculateSteps(ocLegacy.XBimCalculateSteps)
                End With

                ' Parts, options and signatures must exist before the strategy mapping below,
                ' which hands the order code to order-code-aware strategies.
                Me.CreateOrdercodeParts(ocLegacy.OrderCodeID, resultOC)
                ' Prepares this order code's rules in _RuleFactory with an empty rule set name;
                ' the Boolean result is not checked.
                Me.CreateRulesAndSubRulesWithActions(ocLegacy.OrderCodeID, String.Empty)

                Dim strategies As Dictionary(Of String, ISearchStrategy(Of String, String)) =
                        Me.GetStrategyMapping(resultOC)
                DirectCast(resultOC, Model.OC.OrderCode).SetSearchStrategies(strategies)

                ' Additional infos are emptied and then filled with one entry per technical-data
                ' name from the strategy mapping, using the value GetValue returns for that name
                ' and an empty third argument.
                resultOC.ClearOrderCodeAdditionalInfo()
                Dim technicalDataMappings As Dictionary(Of String, ISearchStrategy(Of String, String)).KeyCollection =
                        resultOC.GetTechnicalDataNames()
                For Each tdmKey As String In technicalDataMappings
                    Dim value As String = resultOC.GetValue(tdmKey)
                    resultOC.AddOrderCodeAdditionalInfo(tdmKey, value, "")
                Next

                ' Runs each option's AdaptSelection delegate when one is wired, then records
                ' options whose currently selected signature has an "NCALC" presentation.
                ' Dictionary.Add throws if an option is recorded twice, which only happens if one
                ' option holds two signatures with the same key.
                For Each p As IOrderCodePart In resultOC.GetParts()
                    For Each o As ISegmentView In p.GetOptions().Cast(Of ISegmentView)()
                        o.AdaptSelection?.Invoke(DirectCast(o, Model.OC.OrderCodeOption))
                        Dim currentSignatureKey As String = DirectCast(o, Model.OC.OrderCodeOption).CurrentSignature?.SignaturKey

                        For Each ncalcSignature As ISignature In
                            DirectCast(o, IOrderCodeOption).GetSignatures().Where(
                                Function(s)
                                    Return currentSignatureKey = s.SignaturKey AndAlso
                                           s.Presentation IsNot Nothing AndAlso
                                           s.Presentation.StartsWith("NCALC")
                                End Function)
                            SignaturesToEvaluate.Add(o, ncalcSignature.SignaturKey)
                            Log.Debug(
                                "{0}.{1} Signature {2} has been added to 'SignaturesToEvaluate' dictionary",
                                LoggingName, MethodBase.GetCurrentMethod.Name, ncalcSignature.SignaturKey)
                        Next
                    Next
                Next
                If doExecuteInitRule Then
                    ' Series ID 1477 gets "Unit" infos for "Flow" and "Pressure" from the
                    ' AppSettings keys of those names when it has no infos or none titled "Unit".
                    ' Or is not short-circuiting, so both sides are always evaluated.
                    If resultOC.SerieId = 1477 AndAlso
                       (resultOC.GetAdditionalInfos().Count <= 0 Or
                        Not resultOC.GetAdditionalInfos().Any(Function(x) x.Title = "Unit")) Then

                        Dim flow As String = ConfigurationManager.AppSettings("Flow")
                        Dim pressure As String = ConfigurationManager.AppSettings("Pressure")

                        resultOC.AddOrderCodeAdditionalInfo("Unit", "Flow",
                                                            flow)
                        resultOC.AddOrderCodeAdditionalInfo("Unit",
                                                            "Pressure",
                                                            pressure)
                    End If

                    ' Init rules run after the unit infos are added, so rules can read them.
                    resultOC.ApplyInitRules()
                End If

                ' The cached clone is taken after init rules but before the "NCALC" re-selection
                ' below, so later clones start without that step.
                _DefaultOcCache.TryAdd(serie, DirectCast(resultOC, ICloneable).Clone())

                ' If an option still holds the recorded signature, the whole order code's state is
                ' captured and reapplied, which sends its presentations through
                ' GetLeafFromSignature and SetSignature and so through the parser. Otherwise the
                ' recorded key is selected again. Example: option 02.03 held "X" with an "NCALC"
                ' presentation before init rules; if the rules moved it to "Y", SetCurrent("X")
                ' restores it. Each still-matching entry triggers its own full round trip.
                For Each signToEval As KeyValuePair(Of IOrderCodeOption, String) In SignaturesToEvaluate
                    If signToEval.Key.CurrentSignature.SignaturKey = signToEval.Value Then
                        SetState(resultOC, GetState(resultOC))
                        Continue For
                    End If
                    signToEval.Key.SetCurrent(signToEval.Value)
                Next
                ' The dictionary is local, so clearing it only releases references before
                ' returning.
                SignaturesToEvaluate.Clear()
                Log.Debug("{0}.{1} 'SignaturesToEvaluate' dictionary has been cleaned", LoggingName,
                          MethodBase.GetCurrentMethod.Name)

                Log.Debug("{0}.{1} return. {2}", LoggingName, MethodBase.GetCurrentMethod.Name, sw.Elapsed)
                Return resultOC
            Catch e As Exception
                ' Every failure, including the key exceptions thrown above, is rewrapped as
                ' NoRowsException with the series text.
                Log.Debug("{0}.{1}: {2}.", LoggingName, MethodBase.GetCurrentMethod.Name, e.ToString())
                Throw New OrderCodeException(OCExceptionType.NoRowsException, e, serie)
            End Try
        End Function

        ''' <summary>
        ''' Like the string overload of GetOrdercode but lighter: no VDI enums, no XBim steps, no
        ''' AdaptSelection and no "NCALC" re-selection, and init rules always run. It shares
        ''' _DefaultOcCache with GetOrdercode, so whichever of the two builds a series first decides
        ''' the content of later clones for it.
        ''' </summary>
        Public Function GetOrdercodeForRuleConditionFilter(serie As String) As IOrderCode _
            Implements IOCService.GetOrdercodeForRuleConditionFilter
            'only defautlOC
            If _DefaultOcCache.ContainsKey(serie) Then
                Return Me.CloneDefaultOC(serie)
            End If

            Try
                Dim resultOC As IOrderCode = New Model.OC.OrderCode()
                Dim iWhereConditionSerie As IWhereCondition =
                        New EqualCondition(
                         SerieLegacy.Column.Serie, serie)

                Dim serieCollection As IEnumerable(Of SerieLegacy) =
                        ServiceLocator.Current.GetInstance(Of ISerieRepository)().Where(iWhereConditionSerie)

                If serieCollection.Count > 1 Then
                    Throw New OrderCodeException(OCExceptionType.KeyIsNotUniqueException, serie)
                ElseIf serieCollection.Count = 0 Then
                    Throw New OrderCodeException(OCExceptionType.KeyNotFoundException, serie)
                End If

                Dim serieRow As SerieLegacy = serieCollection.Single()

                With DirectCast(resultOC, Model.OC.OrderCode)
                    .SetSerieId(serieRow.SerieID)
                    .SetSerie(serieRow.SerieText)
                    .SetSerieAlias(serieRow.SerieAlias)
                    .SetProductType(serieRow.ProductType)
                    .SetPlugInName(serieRow.PlugInName)
                End With


                Dim iWhereConditionOrderCode As IWhereCondition =
                        New EqualCondition(OrderCodeLegacy.Column.SERIEID,
                                           serieRow.SerieID)
                Dim ordercodeCollection As IEnumerable(Of OrderCodeLegacy) =
                        ServiceLocator.Current.GetInstance(Of IOrderCodeRepository)().Where(iWhereConditionOrderCode)
                ' With no order-code row for the series, a blank OrderCode is returned and nothing
                ' is cached, so the next call queries the repositories again.
                If ordercodeCollection.Count > 0 Then
                    If ordercodeCollection.Count > 1 Then
                        Throw New OrderCodeException(OCExceptionType.KeyIsNotUniqueException, "")
                    ElseIf ordercodeCollection.Count = 0 Then
                        Throw New OrderCodeException(OCExceptionType.KeyNotFoundException, "")
                    End If

                    Dim ocLegacy As OrderCodeLegacy = ordercodeCollection.Single()

                    With DirectCast(resultOC, Model.OC.OrderCode)
                        .SetVersion(ocLegacy.Version)
                        .OrdercodeID = ocLegacy.OrderCodeID
                        .SetVersion(ocLegacy.Version)
                        .SetVDI110Filename(If(String.IsNullOrWhiteSpace(ocLegacy.VDI110Filename), String.Empty,
                                               ocLegacy.VDI110Filename))
                    End With

                    Me.CreateOrdercodeParts(ocLegacy.OrderCodeID, resultOC)
                    Me.CreateRulesAndSubRulesWithActions(ocLegacy.OrderCodeID, String.Empty)

                    Dim strategies As Dictionary(Of String, ISearchStrategy(Of String, String)) =
                            Me.GetStrategyMapping(resultOC)
                    DirectCast(resultOC, Model.OC.OrderCode).SetSearchStrategies(strategies)

                    resultOC.ClearOrderCodeAdditionalInfo()
                    Dim technicalDataMappings As Dictionary(Of String, ISearchStrategy(Of String, String)).KeyCollection =
                            resultOC.GetTechnicalDataNames()
                    For Each tdmKey As String In technicalDataMappings
                        Dim value As String = resultOC.GetValue(tdmKey)
                        resultOC.AddOrderCodeAdditionalInfo(tdmKey, value, "")
                    Next

                    ' Init rules run before caching, so the cached clone and the returned object
                    ' both carry their effects.
                    resultOC.ApplyInitRules()

                    _DefaultOcCache.TryAdd(serie, DirectCast(resultOC, ICloneable).Clone())

                    Return resultOC
                End If
                Return New Model.OC.OrderCode()
            Catch ex As Exception
                ' Any failure, including the key exceptions above, is rewrapped as NoRowsException
                ' with the series text.
                Throw New OrderCodeException(OCExceptionType.NoRowsException, ex, serie)
            End Try
        End Function

        Private Function CreateRulesAndSubRulesWithActions(
                                                           ordercodeId As Integer,
                                                           ruleSetName As String) _
            As Boolean
            Return _RuleFactory.CreateRulesAndSubRulesWithActions(ordercodeId, String.Empty)
        End Function

        ''' <summary>
        ''' Both public rule builders pass the order code ID with an empty rule set name to
        ''' _RuleFactory and return its list of name-to-rules dictionaries unchanged.
        ''' </summary>
        Public Function CreateRulesAndSubRulesWithActionsForFilter(ordercodeId As Integer) _
            As List(Of Dictionary(Of String, List(Of IRule))) _
            Implements IOCService.CreateRulesAndSubRulesWithActionsForFilter
            Return _RuleFactory.CreateRulesAndSubRulesWithActionsForFilter(ordercodeId, String.Empty)
        End Function

        Public Function CreateRulesForOneOc(ordercodeId As Integer) As List(Of Dictionary(Of String, List(Of IRule))) _
            Implements IOCService.CreateRulesForOneOc
            Return _RuleFactory.CreateRulesForOneOc(ordercodeId, String.Empty)
        End Function

        ''' <summary>
        ''' Builds or clones the default order code for the series and lets _RuleFactory check it.
        ''' An unknown series reaches here as an OrderCodeException whose inner exception is the
        ''' KeyNotFoundException thrown inside GetOrdercode; that case returns an empty dictionary.
        ''' All other OrderCodeExceptions are rethrown with Throw, which keeps the original stack
        ''' trace.
        ''' </summary>
        Public Function CheckDirection(
                                        serie As String,
                                        checked As Boolean) _
            As Dictionary(Of String, List(Of List(Of String))) _
            Implements IOCService.CheckDirection

            Try
                Dim orderCodeForCheck As IOrderCode = Me.GetOrdercode(serie)
                Return _RuleFactory.CheckDirection(orderCodeForCheck, checked)
            Catch e As OrderCodeException
                If e.InnerException IsNot Nothing Then
                    Dim innerEx As OrderCodeException = TryCast(e.InnerException, OrderCodeException)
                    If innerEx IsNot Nothing AndAlso innerEx.ExceptionType = OCExceptionType.KeyNotFoundException Then
                        Return New Dictionary(Of String, List(Of List(Of String)))
                    End If
                End If
                Throw
            End Try
        End Function

        ''' <summary>
        ''' Clones the default for the state's series and writes the state onto it; SetState throws
        ''' ArgumentException when the state names a part or option the series does not have.
        ''' </summary>
        Public Function GetOrdercode(state As IOrdercodeState) As IOrderCode Implements IOCService.GetOrdercode
            Log.Debug(
                $"{LoggingName}.{MethodBase.GetCurrentMethod.Name} enter."
                )
            Dim sw = Stopwatch.StartNew()
            Dim oc As IOrderCode = Me.GetOrdercode(state.Serie)
            Me.SetState(oc, state)
            Log.Debug(
                $"{LoggingName}.{MethodBase.GetCurrentMethod.Name} return. {sw.Elapsed}"
                )
            Return oc
        End Function

        Public Function GetOrdercodeString(oc As IOrderCode) As IOrderCodeString Implements IOCService.GetOrdercodeString
            Return New OrderCodeString(oc)
        End Function

        ''' <summary>
        ''' Builds a state carrying the order code's header values plus one leaf per part (option
        ''' key Nothing, signature key or Nothing) and leaves per option. An option owning a
        ''' signature keyed DYNAMIC_SIGNATURE gets a leaf for it built without an order code, so its
        ''' raw presentation is stored. The current signature gets a leaf evaluated against oc
        ''' unless its IsDynamic is True; an option with no current signature gets a leaf with no
        ''' signature key. One option can therefore contribute two leaves.
        ''' </summary>
        Public Function GetState(oc As IOrderCode, Optional workOC As IOrderCode = Nothing) As IOrdercodeState _
            Implements IOCService.GetState
            Dim state As IOrdercodeState = New OrdercodeState(
                oc.MarketArea, oc.Serie, oc.SerieId, oc.RuleSetName, oc.Version, oc.ParentSeries, oc.ParentOrdercode)
            For partIndex As Integer = 0 To oc.PartsCount - 1
                Dim part As IOrderCodePart = oc.GetPart(partIndex)
                ' A part without a current signature still gets a leaf, so SetState can restore
                ' its access state.
                If part.CurrentSignature IsNot Nothing Then
                    state.AddState(
                        New OrdercodeStateLeaf(
                            part.Key,
                            Nothing,
                            part.CurrentSignature.SignaturKey,
                            part.AccessState,
                            String.Empty))
                Else
                    state.AddState(
                        New OrdercodeStateLeaf(
                            part.Key, Nothing, Nothing, part.AccessState,
                            String.Empty))
                End If

                For optionIndex As Integer = 0 To part.OptionsCount - 1
                    Dim opt As IOrderCodeOption = part.GetOption(optionIndex)
                    If opt.GetSignature(Model.OC.Signature.DYNAMIC_SIGNATURE) IsNot Nothing Then
                        state.AddState(Me.GetLeafFromSignature(opt, opt.GetSignature(Model.OC.Signature.DYNAMIC_SIGNATURE),
                                                               Nothing))
                    End If
                    If opt.CurrentSignature IsNot Nothing Then
                        If Not opt.CurrentSignature.IsDynamic Then
                            state.AddState(Me.GetLeafFromSignature(opt, opt.CurrentSignature, oc))
                        End If
                    Else
                        state.AddState(Me.GetLeafFromSignature(opt, Nothing, Nothing))
                    End If
                Next
            Next
            Return state
        End Function

        ''' <summary>
        ''' Writes the state as XML with DataContractSerializer, declaring OrdercodeStateLeaf as a
        ''' known type so leaves behind the interface can be written. The cast requires the concrete
        ''' OrdercodeState. An XmlWriter over a StringBuilder declares UTF-16 in its XML
        ''' declaration; GetDeserializedState reads it back with the same known types.
        ''' </summary>
        Public Function GetSerializedState(oc As IOrdercodeState) As String _
            Implements IOCService.GetSerializedState
            Dim serializer As New DataContractSerializer(
                GetType(OrdercodeState),
                New Type() {GetType(OrdercodeStateLeaf)})

            Dim sb As New StringBuilder()

            Using writer As XmlWriter = XmlWriter.Create(sb)
                serializer.WriteObject(writer, DirectCast(oc, OrdercodeState))
                writer.Flush()
            End Using

            Return sb.ToString()
        End Function

        ''' <summary>
        ''' Creates a leaf holding the option key, its parent part key, the signature key (Nothing
        ''' for no signature), the access state and the signature-state string from
        ''' CreateSigStateString, plus title, range values and LockUi. With oc given, the
        ''' presentation comes from evaluating the cached default's signature of the same key
        ''' against oc, "NULL" mapped to empty. Without oc, the signature's stored presentation is
        ''' copied as is. The signature's value is copied when not Nothing.
        ''' </summary>
        Private Function GetLeafFromSignature(
                                               opt As IOrderCodeOption,
                                               sig As ISignature,
                                               oc As IOrderCode) _
            As OrdercodeStateLeaf

            ' opt.Parent must be an IOrderCodePart; any other parent makes the cast throw.
            Dim partKey As String = DirectCast(opt.Parent, IOrderCodePart).Key
            Dim sigKey As String = If(sig Is Nothing, Nothing, sig.SignaturKey)

            Dim leaf As New OrdercodeStateLeaf(
                opt.Key, partKey, sigKey, opt.AccessState, CreateSigStateString(opt))

            If opt.Title IsNot Nothing Then
                leaf.OptionTitle = opt.Title
            End If

            If opt.Range IsNot Nothing Then
                leaf.Min = opt.Range.Min
                leaf.Max = opt.Range.Max
                leaf.StepWidth = opt.Range.StepWidth
                leaf.IsVisible = opt.Range.IsVisible
            End If


            If sig IsNot Nothing Then
                Dim defaultOC As IOrderCode = Nothing
                Dim signatureToEvaluate As ISignature = Nothing
                If oc IsNot Nothing Then
                    ' TryGetValue leaves defaultOC Nothing when the series is not cached, and then
                    ' Nothing is what reaches the parser as the expression.
                    _DefaultOcCache.TryGetValue(oc.Serie, defaultOC)

                    ' The cached default must contain this part and option; a missing one makes
                    ' GetPart or GetOption return Nothing and the next call throw.
                    signatureToEvaluate = If(defaultOC IsNot Nothing,
                        defaultOC.GetPart(partKey).GetOption(opt.Key).GetSignature(sigKey), Nothing)

                    Dim parser As New SyntaxParser()
                    Dim evaluatedPresentation As String = parser.EvaluatePresentation(signatureToEvaluate?.Presentation,
                                                                                      oc)

                    leaf.Presentation = If(evaluatedPresentation = "NULL",
                                           String.Empty,
                                           evaluatedPresentation)
                Else
                    If sig.Presentation IsNot Nothing Then
                        leaf.Presentation = sig.Presentation
                    End If
                End If

                If sig.GetValue(Of Object)() IsNot Nothing Then
                    leaf.Value = sig.GetValue(Of Object)()
                End If
            End If

            leaf.LockUi = opt.LockUi

            Return leaf
        End Function

        ''' <summary>
        ''' Writes a state onto an order code and raises a single change event. Every leaf's part
        ''' and option must exist first, otherwise ArgumentException is thrown before anything
        ''' changes. Option leaves update range, title, optionally the presentation from workOC,
        ''' signature, access state and signature states, in that order; part leaves update quiet
        ''' selection and access state. Leaf presentations are overwritten in place by the
        ''' evaluation steps, so the caller's state object carries evaluated text afterwards.
        ''' </summary>
        Public Sub SetState(oc As IOrderCode, state As IOrdercodeState, Optional workOC As IOrderCode = Nothing) _
            Implements IOCService.SetState
            ' Checking every leaf before touching oc means a mismatched state leaves the order
            ' code unchanged.
            If Not Me.OrdercodeMatchesState(oc, state) Then
                Throw New ArgumentException()
            End If

            Dim changes As New List(Of OrdercodeChangeInfo)()

            DirectCast(oc, Model.OC.OrderCode).SetStateValues(state)

            For Each leaf As IOrdercodeStateLeaf In state.GetStates()
                If leaf.KeyParent IsNot Nothing Then
                    Dim part As Model.OC.OrderCodePart = DirectCast(oc.GetPart(leaf.KeyParent), Model.OC.OrderCodePart)
                    Dim opt As Model.OC.OrderCodeOption = DirectCast(part.GetOption(leaf.KeyLeaf), Model.OC.OrderCodeOption)

                    ' get other changes
                    changes.AddRange(Me.SetRange(opt, leaf))
                    changes.AddRange(Me.SetTitle(opt, leaf))

                    If workOC IsNot Nothing Then
                        ' Adapting the presentation before SetSignature makes SetSignature compare
                        ' against, and store, the presentation evaluated against workOC.
                        AdaptLeafPresentation(opt, leaf, workOC)
                    End If

                    changes.AddRange(Me.SetSignature(opt, leaf, oc, workOC))

                    changes.AddRange(Me.SetState(opt, leaf))
                    ' Signature states are applied after SetSignature because
                    ' SetSigStatesFromString reads the option's current signature.
                    Me.SetSigStatesFromString(opt, leaf.SignatureStates)
                Else
                    Dim part As Model.OC.OrderCodePart = DirectCast(oc.GetPart(leaf.KeyLeaf), Model.OC.OrderCodePart)
                    ' A part leaf with no signature key keeps whatever signature the part already
                    ' has.
                    If leaf.KeySignature IsNot Nothing Then
                        ' don't change the part change time
                        part.SetCurrentQuiet(leaf.KeySignature)
                    End If
                    part.SetState(leaf.StateLeaf)
                End If
            Next

            ' All options' devices may change -> so check it
            For Each currentPart As IOrderCodePart In oc.GetParts()
                ' AdaptSelection runs only after all leaves are applied, so each formatter call
                ' sees the final selections.
                For Each currentOpt As ISegmentView In currentPart.GetOptions().Cast(Of ISegmentView)()
                    currentOpt.AdaptSelection?.Invoke(DirectCast(currentOpt, Model.OC.OrderCodeOption))
                Next
            Next

            ' The list can hold several entries for one option, one for each aspect (range, title,
            ' signature, state) that changed.
            DirectCast(oc, Model.OC.OrderCode).RaiseEventOnAllChanges(changes)
        End Sub

        ''' <summary>
        ''' Reads XML produced by GetSerializedState with the same known type; malformed or foreign
        ''' XML makes XmlReader or DataContractSerializer throw, and the exception propagates
        ''' unchanged.
        ''' </summary>
        Public Function GetDeserializedState(serializedState As String) As IOrdercodeState _
            Implements IOCService.GetDeserializedState
            Dim serializer As New DataContractSerializer(
                GetType(OrdercodeState),
                New Type() {GetType(OrdercodeStateLeaf)})
            Dim sr As New StringReader(serializedState)
            Dim oc As IOrdercodeState

            Using reader As XmlReader = XmlReader.Create(sr)
                oc = CType(serializer.ReadObject(reader), OrdercodeState)
            End Using

            Return oc
        End Function

        ''' <inheritdoc />
        Public Function GetFormOptionsLayoutParts(
                                                   initPart As IOrderCodePart,
                                                   orderCode As IOrderCode) _
            As IEnumerable(Of IOrderCodePart) Implements IOCService.GetFormOptionsLayoutParts
            ' Reads the order code's layout XML by OrdercodeID, finds every content element under
            ' formOption whose part attribute is "PART[" plus the initial part's key, and adds
            ' each part named by part elements nested in those contents. Parts missing from the
            ' order code or in NotRelevant state are left out. Example: initPart "03" and content
            ' part="PART[03]" listing "PART[05]" then "PART[04]" give 03, 04, 05 when both extra
            ' parts are relevant. An order code that is not a Model.OC.OrderCode yields only the
            ' initial part.
            Dim resultList As New List(Of IOrderCodePart)

            ' always add the initial part
            resultList.Add(initPart)

            ' Bestellschlüssel Form-Options
            Try
                Dim ocimi As Model.OC.OrderCode = TryCast(orderCode, Model.OC.OrderCode)

                If Not IsNothing(ocimi) Then
                    Dim o110ByOc As OrderCodeLegacy =
                            ServiceLocator.Current.GetInstance(Of IOrderCodeRepository) _
                                .GetByKey(ocimi.OrdercodeID)

                    Dim layoutText As String = o110ByOc.Layout
                    ' Für ordnungsgemäße Anzeige X111 Layout Fläche auslesen und parsen
                    Dim x111Layout As XDocument = XDocument.Load(New StringReader(layoutText))

                    Dim content As List(Of XElement) =
                            x111Layout.Root _
                                .Descendants(XName.Get("formOption")) _
                                .Descendants(XName.Get("content")) _
                                .Where(Function(layout) layout.@part = "PART[" & initPart.Key & "]") _
                                .Select(Function(layout) layout) _
                                .ToList()

                    If content.Count > 0 Then
                        Dim parts As List(Of String) =
                                content.Descendants(XName.Get("part")) _
                                    .Select(Function(p) p.@part) _
                                    .ToList()

                        If parts.Count > 0 Then
                            For Each s As String In parts
                                Dim layoutPartKey As String = Me.GetLayoutPartKey(s)
                                Dim additionalPart As IOrderCodePart = ocimi.GetPart(layoutPartKey)

                                ' don't add CUBE parts if they are not selected
                                If IsNothing(additionalPart) = False Then
                                    If additionalPart.AccessState <> AccessState.NotRelevant Then
                                        resultList.Add(additionalPart)
                                    End If
                                End If
                            Next
                        End If
                    End If
                End If
            Catch ex As Exception
                Throw New OrderCodeException(OCExceptionType.NoOrdercodeLayoutException, ex, orderCode.Serie)
            End Try

            ' Sorting uses string order on the keys, so "10" comes before "9"; the sort is
            ' deferred until the result is enumerated.
            Return resultList.OrderBy(Function(i) i.Key)
        End Function

        ''' <summary>
        ''' Returns one name per rule row of the order code, in repository order; names repeat when
        ''' several rows share a rule set.
        ''' </summary>
        Public Function GetAllRuleSetNames(oc As IOrderCode) As IEnumerable(Of String) _
            Implements IOCService.GetAllRuleSetNames
            Dim whereCondition As IWhereCondition =
                    New EqualCondition(RulesLegacy.Column.ORDERCODEID, oc.OrdercodeID)
            Dim rules As IEnumerable(Of RulesLegacy) =
                    ServiceLocator.Current.GetInstance(Of IRulesRepository)() _
                        .Where(whereCondition)

            Dim listOfRuleSets As New List(Of String)(rules.Select(Function(r) r.RuleSetName))

            Return listOfRuleSets
        End Function

        ''' <summary>
        ''' Resolves the series to its first order-code row and lets _RuleFactory create rules from
        ''' the file for that order code ID. No order-code row makes First throw
        ''' InvalidOperationException, which is not wrapped here.
        ''' </summary>
        Public Function CreateRulesFromFile(fullFilePath As String, serie As String, ruleSetName As String) As Boolean _
            Implements IOCService.CreateRulesFromFile
            Dim iWhereConditionSerie As IWhereCondition =
                    New EqualCondition(SerieLegacy.Column.Serie, serie)
            Dim serieCollection As IEnumerable(Of SerieLegacy) =
                    ServiceLocator.Current.GetInstance(Of ISerieRepository)().Where(iWhereConditionSerie)

            If serieCollection.Count > 1 Then
                Throw New OrderCodeException(OCExceptionType.KeyIsNotUniqueException, serie)
            ElseIf serieCollection.Count = 0 Then
                Throw New OrderCodeException(OCExceptionType.KeyNotFoundException, serie)
            End If

            Dim iWhereConditionOrderCode As IWhereCondition =
                    New EqualCondition(OrderCodeLegacy.Column.SERIEID,
                                       serieCollection.First().SerieID)
            Dim ordercodeCollection As IEnumerable(Of OrderCodeLegacy) =
                    ServiceLocator.Current.GetInstance(Of IOrderCodeRepository)().Where(iWhereConditionOrderCode)
            Return _RuleFactory.CreateRulesFromFile(fullFilePath, ordercodeCollection.First().OrderCodeID, ruleSetName)
        End Function

        ''' <summary>
        ''' Clears the cache first, so later GetOrdercode calls rebuild order codes with the
        ''' RuleParser already set to the new market area and country.
        ''' </summary>
        Private Sub MarketAreaChanged(message As MarketAreaChangedMessage)
            _DefaultOcCache.Clear()
            Dim RulePareser As RuleParser = ServiceLocator.Current.GetInstance(Of RuleParser)
            RulePareser.SetMarketAreaAndCountry(message.MarketArea, message.Country)
        End Sub

        ''' <summary>
        ''' Replaces the option's range with the leaf's bounds. Series starting with "&lt;" and
        ''' options without a range return no changes. A leaf compared with a missing Min or Max
        ''' yields Nothing for that comparison, which counts as no difference. Both Min and Max must
        ''' be present once either is, because both .Value calls run.
        ''' </summary>
        Private Function SetRange(
                                   opt As IOrderCodeOption,
                                   leaf As IOrdercodeStateLeaf) _
            As IEnumerable(Of OrdercodeChangeInfo)

            Dim changes As New List(Of OrdercodeChangeInfo)()

            If DirectCast(opt, SegmentView).Root.Serie.StartsWith("<") OrElse
               opt.Range Is Nothing Then
                Return changes
            End If

            If leaf.Min.HasValue OrElse leaf.Max.HasValue Then
                If opt.Range.Min <> leaf.Min OrElse
                   opt.Range.Max <> leaf.Max OrElse
                   opt.Range?.StepWidth <> leaf.StepWidth OrElse
                   opt.Range?.IsVisible <> leaf.IsVisible Then
                    ' The change info is recorded before SetRange so it still sees the option as
                    ' it was.
                    Me.AddOrdercodeChangeInfo(opt, leaf, changes)

                    ' A leaf without a step width keeps the option's existing one; ZeroAllowed is
                    ' always kept from the existing range. Example: range 0 to 10 step 1 and leaf
                    ' 2 to 8 with no step width give 2 to 8 step 1.
                    Dim stepWidth As Double =
                            If(leaf.StepWidth.HasValue, leaf.StepWidth.Value, opt.Range.StepWidth)

                    opt.SetRange(New Model.OC.Range(leaf.Min.Value, leaf.Max.Value, stepWidth, opt.Range.ZeroAllowed,
                                           leaf.IsVisible))
                End If
            End If

            Return changes
        End Function

        ''' <summary>
        ''' A leaf without a title never changes the option's title; an equal title produces no
        ''' change entry.
        ''' </summary>
        Private Function SetTitle(
                                   opt As Model.OC.OrderCodeOption,
                                   leaf As IOrdercodeStateLeaf) _
            As IEnumerable(Of OrdercodeChangeInfo)

            Dim changes As New List(Of OrdercodeChangeInfo)()

            If leaf.OptionTitle IsNot Nothing AndAlso
               opt.Title <> leaf.OptionTitle Then
                Me.AddOrdercodeChangeInfo(opt, leaf, changes)
                opt.SetTitle(leaf.OptionTitle)
            End If
            Return changes
        End Function

        ''' <summary>
        ''' The access state is only written and reported when it differs, while LockUi is copied
        ''' from the leaf every time.
        ''' </summary>
        Private Function SetState(
                                   opt As Model.OC.OrderCodeOption,
                                   leaf As IOrdercodeStateLeaf) _
            As IEnumerable(Of OrdercodeChangeInfo)

            Dim changes As New List(Of OrdercodeChangeInfo)()

            If opt.AccessState <> leaf.StateLeaf Then
                Me.AddOrdercodeChangeInfo(opt, leaf, changes)
                opt.SetState(leaf.StateLeaf)
            End If

            opt.LockUi = leaf.LockUi

            Return changes
        End Function

        ''' <summary>
        ''' Applies the leaf's signature to the option and returns the changes found. A leaf with no
        ''' signature key changes nothing. For the DYNAMIC_SIGNATURE key the signature is looked up
        ''' or created, and when the cached default's signature of that key starts with "NCALC" the
        ''' leaf presentation is re-evaluated against workOC, or oc when workOC is Nothing; value
        ''' and presentation are then stored. For other keys with a value the default's expression
        ''' is always evaluated and value and presentation stored. Finally the key is selected
        ''' quietly.
        ''' </summary>
        Private Function SetSignature(
                                       opt As Model.OC.OrderCodeOption,
                                       leaf As IOrdercodeStateLeaf,
                                       oc As IOrderCode,
                                       Optional workOC As IOrderCode = Nothing) _
            As IEnumerable(Of OrdercodeChangeInfo)

            Dim changes As New List(Of OrdercodeChangeInfo)()

            If leaf.KeySignature IsNot Nothing Then
                If leaf.KeySignature = Model.OC.Signature.DYNAMIC_SIGNATURE Then
                    Dim currentSignature As ISignature = opt.GetSignature(leaf.KeySignature)
                    If currentSignature Is Nothing Then
                        ' A created dynamic signature is selectable, not default, described as
                        ' "Dynamic signature for" plus the leaf value, and carries fixed
                        ' placeholder gen-conv texts.
                        currentSignature = New Model.OC.Signature(Model.OC.Signature.DYNAMIC_SIGNATURE, String.Empty, String.Empty,
                                                         String.Concat("Dynamic signature for ", leaf.Value), String.Empty,
                                                         AccessStateSignature.Selectable, False,
                                                         "DummySigGenConvPresentation",
                                                         "DummySigGenConvTargetReference", False)
                        currentSignature.SetValue(Of Object)(leaf.Value)
                        opt.AddSignature(currentSignature, False)
                    End If

                    If currentSignature.Presentation <> leaf.Presentation Then
                        AddOrdercodeChangeInfo(opt, leaf, changes)
                    End If

                    Dim defaultOC As IOrderCode = Nothing
                    Dim signatureToEvaluate As ISignature = Nothing
                    _DefaultOcCache.TryGetValue(oc.Serie, defaultOC)
                    Dim optionDefault As IOrderCodeOption = defaultOC?.GetPart(leaf.KeyParent)?.GetOption(leaf.KeyLeaf)
                    signatureToEvaluate = optionDefault?.GetSignature(leaf.KeySignature)

                    Dim ncalcSignature As ISignature =
                            DirectCast(optionDefault?.GetSignatures(), IEnumerable(Of ISignature))?.Where(
                                Function(x) x.SignaturKey = leaf.KeySignature).FirstOrDefault()

                    ' StartsWith through ?. yields a nullable Boolean; GetValueOrDefault turns a
                    ' missing signature or a Nothing presentation into False.
                    Dim _ncalc As Boolean = If(ncalcSignature IsNot Nothing,
                        ncalcSignature.Presentation?.StartsWith("NCALC"), New Boolean?(False)).GetValueOrDefault()
                    If signatureToEvaluate IsNot Nothing AndAlso _ncalc Then
                        Dim parser As New SyntaxParser()
                        Dim evaluatedPresentation As String = parser.EvaluatePresentation(
                            signatureToEvaluate?.Presentation, If(workOC Is Nothing, oc, workOC))

                        If evaluatedPresentation <> leaf.Presentation Then
                            leaf.Presentation = If(evaluatedPresentation = "NULL",
                                                   String.Empty,
                                                   evaluatedPresentation)

                            Log.Debug(
                                "{0}.{1} leaf Parent{2} Key{3}.Presentation is '{4}' due to dynamic NCALC value",
                                LoggingName, MethodBase.GetCurrentMethod.Name, leaf.KeyParent, leaf.KeyLeaf,
                                leaf.Presentation)


                            leaf.Presentation = If(evaluatedPresentation = "NULL",
                                                   String.Empty,
                                                   evaluatedPresentation)
                        End If
                    End If


                    ' Value and presentation are written after evaluation, so the signature ends
                    ' with the leaf's final, possibly evaluated, presentation.
                    DirectCast(currentSignature, Model.OC.Signature).SetValue(Of Object)(leaf.Value)
                    DirectCast(currentSignature, Model.OC.Signature).SetPresentation(leaf.Presentation)
                Else
                    ' Unlike the dynamic branch there is no "NCALC" test here: every default
                    ' presentation, plain text included, is passed to the parser.
                    If leaf.Value IsNot Nothing Then
                        Dim defaultOC As IOrderCode = Nothing
                        Dim signatureToEvaluate As ISignature = Nothing

                        _DefaultOcCache.TryGetValue(oc.Serie, defaultOC)

                        ' The cached default must contain the leaf's part and option, otherwise
                        ' GetOption is called on Nothing and throws.
                        signatureToEvaluate = If(defaultOC IsNot Nothing,
                            defaultOC.GetPart(leaf.KeyParent).GetOption(leaf.KeyLeaf).GetSignature(leaf.KeySignature),
                            Nothing)

                        Dim parser As New SyntaxParser()
                        Dim evaluatedPresentation As String = parser.EvaluatePresentation(signatureToEvaluate?.Presentation,
                                                                                          If(workOC Is Nothing, oc, workOC))
                        If evaluatedPresentation <> leaf.Presentation Then
                            leaf.Presentation = If(evaluatedPresentation = "NULL",
                                                   String.Empty,
                                                   evaluatedPresentation)
                            Log.Debug("{0}.{1} leaf Parent{2} Key{3}.Presentation is '{4}' due to dynamic NCALC value",
                                      LoggingName, MethodBase.GetCurrentMethod.Name, leaf.KeyParent, leaf.KeyLeaf, leaf.Presentation)
                        End If

                        ' opt must own a signature with the leaf's key; a missing key makes this
                        ' Presentation access throw.
                        If opt.GetSignature(leaf.KeySignature).Presentation <> leaf.Presentation Then
                            Me.AddOrdercodeChangeInfo_SigPresentation(opt, leaf, evaluatedPresentation, changes)
                        End If
                        DirectCast(opt.GetSignature(leaf.KeySignature), Model.OC.Signature).SetPresentation(leaf.Presentation)
                        ' Equals is called on the stored value, so it must not be Nothing;
                        ' signatures built from the repositories always hold at least an empty
                        ' string.
                        If Not opt.GetSignature(leaf.KeySignature).GetValue(Of Object)().Equals(leaf.Value) Then
                            Me.AddOrdercodeChangeInfo(opt, leaf, changes)
                        End If
                        opt.GetSignature(leaf.KeySignature).SetValue(Of Object)(leaf.Value)

                    End If
                End If

                ' Compared before SetCurrentQuiet, so the change entry records the old selection.
                If opt.CurrentSignature.SignaturKey <> leaf.KeySignature Then
                    Me.AddOrdercodeChangeInfo(opt, leaf, changes)
                End If

                ' do not change part/option-change time on set state -> in case of search!
                opt.SetCurrentQuiet(leaf.KeySignature)
            End If
            Return changes
        End Function

        ''' <summary>
        ''' Unlike AddOrdercodeChangeInfo, this always fills OldValue with the current signature and
        ''' NewValue with the leaf's signature, even when both are the same.
        ''' </summary>
        Private Sub AddOrdercodeChangeInfo_SigPresentation(
                                                               opt As IOrderCodeOption,
                                                               leaf As IOrdercodeStateLeaf, origPresentation As String,
                                                           changes As IList(Of OrdercodeChangeInfo))
            Dim change As New OrdercodeChangeInfo()
            change.InfoText = String.Empty
            change.ChangedOption = opt
            change.ChangedSegmentViews.Add(opt)
            change.OldValue = opt.CurrentSignature
            change.NewValue = opt.GetSignature(leaf.KeySignature)
            changes.Add(change)
        End Sub

        ''' <summary>
        ''' Re-evaluates the leaf's presentation against workOC from the cached default's signature
        ''' with the same key and writes the result into the leaf, "NULL" mapped to empty. Leaves
        ''' keyed "DYNAMIC" are skipped and handled by SetSignature instead.
        ''' </summary>
        Private Sub AdaptLeafPresentation(opt As Model.OC.OrderCodeOption, leaf As IOrdercodeStateLeaf, workOC As IOrderCode)

            If leaf.KeySignature = "DYNAMIC" Then
                Return
            End If

            Dim defaultOC As IOrderCode = Nothing
            Dim signatureToEvaluate As ISignature = Nothing

            _DefaultOcCache.TryGetValue(workOC.Serie, defaultOC)

            ' The cached default must contain the leaf's part and option; otherwise GetOption is
            ' called on Nothing and throws.
            signatureToEvaluate = If(defaultOC IsNot Nothing,
                            defaultOC.GetPart(leaf.KeyParent).GetOption(leaf.KeyLeaf).GetSignature(leaf.KeySignature),
                                     Nothing)


            Dim parser As New SyntaxParser()
            Dim evaluatedPresentation As String = parser.EvaluatePresentation(signatureToEvaluate?.Presentation,
                                                                              workOC)

            If evaluatedPresentation <> leaf.Presentation Then
                leaf.Presentation = If(evaluatedPresentation = "NULL",
                                       String.Empty,
                                       evaluatedPresentation)
                Log.Debug(
                    "{0}.{1} leaf Parent{2} Key{3}.Presentation is '{4}' due to dynamic NCALC value",
                    LoggingName, MethodBase.GetCurrentMethod.Name, leaf.KeyParent, leaf.KeyLeaf,
                    leaf.Presentation)
            End If
        End Sub

        ''' <summary>
        ''' OldValue and NewValue are only set when the leaf selects a different key, so range,
        ''' title or state changes yield entries without values.
        ''' </summary>
        Private Sub AddOrdercodeChangeInfo(
                                            opt As IOrderCodeOption,
                                            leaf As IOrdercodeStateLeaf,
                                            changes As IList(Of OrdercodeChangeInfo))

            Dim change As New OrdercodeChangeInfo()
            change.InfoText = String.Empty
            change.ChangedOption = opt
            change.ChangedSegmentViews.Add(opt)

            If opt.CurrentSignature.SignaturKey <> leaf.KeySignature Then
                change.OldValue = opt.CurrentSignature
                change.NewValue = opt.GetSignature(leaf.KeySignature)
            End If

            changes.Add(change)
        End Sub

        ''' <summary>
        ''' Reads the first technical-data mapping row for the order code and parses its XML. Each
        ''' technicalValue element gives a key and a full type name; a type in the executing
        ''' assembly with exactly that FullName is created with its parameterless constructor.
        ''' Order-code-aware strategies receive the order code; parameterized ones receive the text
        ''' of their param children in document order. Names matching no type, or more than one, are
        ''' skipped.
        ''' </summary>
        Private Function GetStrategyMapping(orderCodeToMap As IOrderCode) As Dictionary(Of String, ISearchStrategy(Of String, String))
            Dim ocStrategies As New Dictionary(Of String, ISearchStrategy(Of String, String))

            Try
                Dim pcocimi As Model.OC.OrderCode = TryCast(orderCodeToMap, Model.OC.OrderCode)

                If Not IsNothing(pcocimi) Then
                    Dim whereConditionOrderCode As IWhereCondition =
                            New EqualCondition(
                                TechnicalDataMappingLegacy.Column.ORDERCODEID, pcocimi.OrdercodeID)
                    Dim technicalDataMappingLegacies As IEnumerable(Of TechnicalDataMappingLegacy) =
                            ServiceLocator.Current.GetInstance(Of ITechnicalDataMappingRepository)().Where(whereConditionOrderCode)

                    ' No mapping row, like an order code that is not a Model.OC.OrderCode, gives
                    ' an empty dictionary.
                    If technicalDataMappingLegacies.Count = 0 Then
                        Return ocStrategies
                    End If

                    Dim layout As String = technicalDataMappingLegacies.First.Mapping
                    Dim layoutXDocument As XDocument = XDocument.Load(New StringReader(layout))

                    Dim technicaValuesList As List(Of XElement) =
                            layoutXDocument.Root.Descendants(XName.Get("technicalValue")).
                                Select(Function(tdv) tdv).ToList()

                    For Each technicaValue As XElement In technicaValuesList
                        ' A technicalValue without a key or strategy attribute throws
                        ' NullReferenceException, wrapped by the catch below.
                        Dim _key = technicaValue.Attribute(XName.Get("key")).Value
                        Dim _strategy = technicaValue.Attribute(XName.Get("strategy")).Value

                        ' GetTypes scans the whole executing assembly once per technicalValue
                        ' element.
                        Dim typeFound As List(Of Type) =
                                Assembly.GetExecutingAssembly().GetTypes().Where(Function(t) t.FullName = _strategy) _
                                    .Select(Function(t) t).ToList()

                        If typeFound.Count = 1 Then
                            Dim foundType As Type = typeFound.First()

                            Dim searchStrategyObj As ISearchStrategy(Of String, String) =
                                    DirectCast(Activator.CreateInstance(foundType), ISearchStrategy(Of String, String))

                            If TypeOf searchStrategyObj Is IOrdercodeSearchStrategy Then
                                DirectCast(searchStrategyObj, IOrdercodeSearchStrategy).SetOrdercode(
                                    orderCodeToMap)
                            End If

                            If TypeOf searchStrategyObj Is IParameterizedSearchStrategy Then
                                Dim paramlist As List(Of String) =
                                        technicaValue.Descendants(XName.Get("param")) _
                                            .Select(Function(t) t.Value) _
                                            .ToList()
                                For Each param As String In paramlist
                                    CType(searchStrategyObj, IParameterizedSearchStrategy).AddParam(param)
                                Next
                            End If

                            ' Two elements with the same key make Add throw, which surfaces as
                            ' NoOrdercodeTechnicalDataException.
                            ocStrategies.Add(_key, searchStrategyObj)
                        End If
                    Next
                End If

                Return ocStrategies
            Catch ex As Exception
                Throw New OrderCodeException(OCExceptionType.NoOrdercodeTechnicalDataException, ex, orderCodeToMap.Serie)
            End Try
        End Function

        ''' <summary>
        ''' Removes every "PART[" and every "]", so "PART[05]" becomes "05".
        ''' </summary>
        Private Function GetLayoutPartKey(partExpression As String) As String
            Return _
                partExpression.Replace(
                    "PART[",
                    String.Empty).Replace("]", String.Empty)
        End Function


        ''' <summary>
        ''' Performs the same text stripping as GetLayoutPartKey.
        ''' </summary>
        Private Function GetTechnicalValue(partExpression As String) As String
            Return _
                partExpression.Replace(
                    "PART[",
                    String.Empty).Replace("]", String.Empty)
        End Function

        ''' <summary>
        ''' True when every leaf's part, and for option leaves its option, exists in the order code;
        ''' stops at the first missing key. An empty state gives True.
        ''' </summary>
        Private Function OrdercodeMatchesState(
                                                oc As IOrderCode,
                                                state As IOrdercodeState) _
            As Boolean
            Dim result = True

            For Each leaf As IOrdercodeStateLeaf In state.GetStates()
                If leaf.KeyParent IsNot Nothing Then
                    Dim part As IOrderCodePart = oc.GetPart(leaf.KeyParent)

                    If part Is Nothing Then
                        result = False
                        Exit For
                    End If

                    Dim opt As IOrderCodeOption = part.GetOption(leaf.KeyLeaf)

                    If opt Is Nothing Then
                        result = False
                        Exit For
                    End If
                Else
                    Dim part As IOrderCodePart = oc.GetPart(leaf.KeyLeaf)

                    If part Is Nothing Then
                        result = False
                        Exit For
                    End If
                End If
            Next

            Return result
        End Function

        ''' <summary>
        ''' Loads the parts of an order code sorted by PartIndex. Each part is added to the order
        ''' code, configured, then filled with its own signatures and after that its options. A
        ''' separator is looked up only when the row has a SeparatorID. Any failure is wrapped as
        ''' NoOrderCodePartsException with the series text, so signature and option exceptions
        ''' arrive nested as inner exceptions.
        ''' </summary>
        Private Sub CreateOrdercodeParts(
                                          ordercodeId As Integer,
                                          oc As Model.OC.OrderCode)
            Dim iWhereConditionPart As IWhereCondition =
                    New EqualCondition(OrderCodePartLegacy.Column.ORDERCODEID,
                                       ordercodeId)
            Dim ordercodePartCollection As IEnumerable(Of OrderCodePartLegacy) =
                    ServiceLocator.Current.GetInstance(Of IOrderCodePartRepository)().Where(iWhereConditionPart)

            Dim ordercodePartList = ordercodePartCollection.OrderBy(Function(p) p.PartIndex).ToList()

            For Each partLegacy As OrderCodePartLegacy In ordercodePartList
                Try
                    Dim pclegacy As OrderCodePartLegacy = partLegacy
                    Dim part As New Model.OC.OrderCodePart()
                    oc.AddOrderCodePart(part)

                    With part
                        .SetRoot(oc)
                        .SetKey(pclegacy.PartKey)
                        .SetIndex(pclegacy.PartIndex)
                        .SetTitle(pclegacy.Title)
                        .SetState([Enum].Parse(GetType(AccessState), pclegacy.StateResolved))
                        If pclegacy.SeparatorID.HasValue Then
                            .SetPreCharacter(GetSeparator(pclegacy.SeparatorID.Value))
                        End If
                        .SetGenConvRelevant(pclegacy.GenConvRelevant)
                    End With

                    Me.CreateOrdercodePartSignatures(pclegacy.OrderCodePartID, part)
                    Me.CreateOrdercodeOptions(pclegacy.OrderCodePartID, part)
                Catch ex As Exception
                    Throw New OrderCodeException(OCExceptionType.NoOrderCodePartsException, ex, oc.Serie)
                End Try
            Next
        End Sub

        ''' <summary>
        ''' Part signatures are added in the order the repository returns them. Each default-flagged
        ''' signature is selected quietly, so with several flagged ones the last wins. A Nothing
        ''' value is stored as an empty string.
        ''' </summary>
        Private Sub CreateOrdercodePartSignatures(
                                                   partId As Integer,
                                                   part As Model.OC.OrderCodePart)
            Dim iWherePartSignatureProperties As IWhereCondition =
                    New EqualCondition(SignatureLegacy.Column.OrderCodePartID, partId)
            Dim partSignaturesRangeCollection As IEnumerable(Of SignatureLegacy) =
                    ServiceLocator.Current.GetInstance(Of ISignatureRepository)().Where(iWherePartSignatureProperties)

            For Each sigLegacy As SignatureLegacy In partSignaturesRangeCollection
                Try
                    Dim sig As New Model.OC.Signature(
                        sigLegacy.SignatureKey, sigLegacy.Presentation, sigLegacy.Title, sigLegacy.Description, "",
                        AccessStateSignature.Selectable,
                        sigLegacy.SignatureDefaultResolved, sigLegacy.GenConvPresentation,
                        sigLegacy.GenConvTargetReference, sigLegacy.RelevantCAD)
                    sig.SetState([Enum].Parse(GetType(AccessStateSignature), sigLegacy.StateResolved))
                    sig.SetValue(Of String)(If(sigLegacy.Value Is Nothing, String.Empty, sigLegacy.Value))
                    part.AddSignature(sig, False)

                    If sigLegacy.SignatureDefaultResolved Then
                        part.SetCurrentQuiet(sig.SignaturKey)
                    End If
                Catch ex As Exception
                    Throw New OrderCodeException(OCExceptionType.NoOrdercodeOptionSignaturesException, ex, part.Key)
                End Try
            Next
        End Sub

        ''' <summary>
        ''' Loads a part's options sorted by OptionIndex. A non-blank OptionUnitFormat is parsed
        ''' into a segment format; with a formatter present the delegates are bound and the unit
        ''' set. Control info is attached when the row has a control type. Key and index are set
        ''' next, then a range only when exactly one range row exists, and finally the option's
        ''' signatures. Failures are wrapped as NoOrdercodeOptionsException with the part key.
        ''' </summary>
        Private Sub CreateOrdercodeOptions(
                                            partId As Integer,
                                            part As Model.OC.OrderCodePart)
            Dim iWhereOptionProperties As IWhereCondition =
                    New EqualCondition(OrderCodeOptionLegacy.Column.OrderCodePartID, partId)
            Dim partOptionsRangeCollection As IEnumerable(Of OrderCodeOptionLegacy) =
                    ServiceLocator.Current.GetInstance(Of IOrderCodeOptionRepository)().Where(iWhereOptionProperties)

            Dim partOptionsRangeList = partOptionsRangeCollection.OrderBy(Function(o) o.OptionIndex)

            For Each partOptionRangElement As OrderCodeOptionLegacy In partOptionsRangeList
                Try
                    Dim pclegacy As OrderCodeOptionLegacy = partOptionRangElement
                    Dim partOption As New Model.OC.OrderCodeOption()
                    part.AddOrderCodeOption(partOption)

                    With partOption
                        .SetRoot(part.Root)
                        .SetTitle(pclegacy.Title)
                        .SetOptionType(pclegacy.OptionTypeResolved)
                        .SetState([Enum].Parse(GetType(AccessState), pclegacy.StateResolved))
                        .SetGenConvRelevant(pclegacy.GenConvRelevant)
                        .SetVDIRecord(
                            [Enum].Parse(
                                    GetType(VDIRecord),
                                    pclegacy.VDIRecordResolved))
                        .SetVDIColourRelevant(pclegacy.VdiIsColor)
                        .Set700Relevant(pclegacy.Vdi700Relevant)
                        .SetCheckboxGroupId(pclegacy.CheckboxGroupId)
                        .SetComment(pclegacy.Comment)

                        ' apply the segment (or option) format
                        If Not String.IsNullOrWhiteSpace(pclegacy.OptionUnitFormat) Then
                            .SetSementFormat(
                                [Enum].Parse(
                                    GetType(OptionUnitFormat),
                                    pclegacy.OptionUnitFormat))

                            If Me.OCFormatter IsNot Nothing Then
                                ' Set the format and selectionValue functions which formats the option presentations
                                .AdaptPresentation = New AdaptPresentationDelegate(AddressOf Me.OCFormatter.AdaptPresentation)
                                .AdaptSelection = New AdaptSelectionDelegate(AddressOf Me.OCFormatter.AdaptSelection)

                                'to check what the unitFormat is for volumen flow options
                                If (pclegacy.OptionUnitFormat = OptionUnitFormat.GenericUnitVolumflow.ToString()) OrElse
                                   (pclegacy.OptionUnitFormat = OptionUnitFormat.GenericUnitPressure.ToString()) Then
                                    .Unit = OptionUnit.CubicMeterPerHour
                                Else
                                    .Unit = OptionUnit.LiterPerSek
                                End If

                                If _NotificationService IsNot Nothing Then
                                    _NotificationService.AddSubscriber(Of SystemOfUnitsChangedMessage)(AddressOf partOption.SystemOfUnitsChanged)
                                End If
                            End If
                        End If

                        If Not String.IsNullOrWhiteSpace(pclegacy.ControlInfo) Then
                            Dim ci As IControlInfo = New ControlInfo()
                            If Not String.IsNullOrWhiteSpace(pclegacy.ControlInfoTitle) Then
                                ci.Title = pclegacy.ControlInfoTitle
                            Else
                                ci.Title = String.Empty
                            End If
                            ci.ControlType = pclegacy.ControlInfo
                            ci.SetControlDefinition(pclegacy.ControlInfoSettings)

                            .SetControlInfo(ci)
                        End If

                        .SetKey(pclegacy.OptionKey)
                        .SetIndex(pclegacy.OptionIndex)

                        If (pclegacy.SeparatorID.HasValue) Then
                            .SetPreCharacter(GetSeparator(pclegacy.SeparatorID.Value))
                        End If

                        Dim whereConditionRange As IWhereCondition =
                                New EqualCondition(RangeLegacy.Column.OrderCodeOptionID,
                                                   pclegacy.OrderCodeOptionID)
                        Dim rangeCollection As IEnumerable(Of RangeLegacy) =
                                ServiceLocator.Current.GetInstance(Of IRangeRepository)().Where(whereConditionRange)

                        ' Zero or several range rows leave the option without a range; a loaded
                        ' range always starts visible.
                        If (rangeCollection.Count = 1) Then
                            Dim rangeRow As RangeLegacy = rangeCollection.First()
                            Dim irangeInstance As IRange = New Model.OC.Range(
                                    rangeRow.MinRangeValue,
                                    rangeRow.MaxRangeValue,
                                    rangeRow.StepSize,
                                    rangeRow.ZeroAllowed,
                                    True)
                            .SetRange(irangeInstance)
                        Else
                            ' no range objects for current option
                        End If

                    End With

                    Me.CreateOrdercodeOptionSignatures(pclegacy.OrderCodeOptionID, partOption)
                Catch ex As Exception
                    Throw New OrderCodeException(OCExceptionType.NoOrdercodeOptionsException, ex, part.Key)
                End Try
            Next
        End Sub

        ''' <summary>
        ''' Fetches the separator text by ID; a missing separator row makes the property access
        ''' throw, which the calling loop wraps.
        ''' </summary>
        Private Function GetSeparator(separatorId As Integer) As String
            Dim separatorString As String =
                    ServiceLocator.Current.GetInstance(Of ISeparatorRepository).GetByKey(separatorId).SeparatorText
            Return separatorString
        End Function

        ''' <summary>
        ''' Option signatures are added sorted by SignatureIndex. Each default-flagged signature is
        ''' selected quietly, so the last flagged one wins. A Nothing value becomes an empty string.
        ''' </summary>
        Private Sub CreateOrdercodeOptionSignatures(
                                                     optionId As Integer,
                                                     opt As Model.OC.OrderCodeOption)
            Dim iWhereSignatureProperties As IWhereCondition =
                    New EqualCondition(SignatureLegacy.Column.OrderCodeOptionID, optionId)
            Dim partSignaturesRangeCollection As IEnumerable(Of SignatureLegacy) =
                    ServiceLocator.Current.GetInstance(Of ISignatureRepository)().Where(iWhereSignatureProperties)

            Dim partSignaturesRangeList = partSignaturesRangeCollection.OrderBy(Function(s) s.SignatureIndex)

            For Each optSigRangElement As SignatureLegacy In partSignaturesRangeList
                Try
                    Dim sigLegacy As SignatureLegacy = optSigRangElement
                    Dim signatureKey As String = sigLegacy.SignatureKey
                    Dim presentation As String = sigLegacy.Presentation
                    Dim sigLegacytitle As String = sigLegacy.Title
                    Dim description As String = sigLegacy.Description
                    Dim isDefault As Boolean = sigLegacy.SignatureDefaultResolved
                    Dim genConvPresentation As String = sigLegacy.GenConvPresentation
                    Dim genConvTargetReference As String = sigLegacy.GenConvTargetReference
                    Dim relevantCAD As Boolean = sigLegacy.RelevantCAD

                    Dim sig As New Model.OC.Signature(
                        signatureKey, presentation, sigLegacytitle, description, String.Empty,
                        AccessStateSignature.Selectable,
                        isDefault, genConvPresentation,
                        genConvTargetReference, relevantCAD)
                    sig.SetState(
                        [Enum].Parse(
                                GetType(AccessStateSignature),
                                sigLegacy.StateResolved))
                    sig.SetValue(Of String)(If(sigLegacy.Value Is Nothing, String.Empty, sigLegacy.Value))
                    opt.AddSignature(sig, False)

                    If sigLegacy.SignatureDefaultResolved Then
                        opt.SetCurrentQuiet(sig.SignaturKey)
                    End If
                Catch ex As Exception
                    Throw New OrderCodeException(OCExceptionType.NoOrdercodeOptionSignaturesException, ex, opt.Key)
                End Try
            Next
        End Sub

        ''' <summary>
        ''' Joins each signature as "key,state" with ";" between entries, using the enum name of the
        ''' state. Example: signatures A Selectable and B Hidden give "A,Selectable;B,Hidden". No
        ''' signatures give an empty string.
        ''' </summary>
        Private Function CreateSigStateString(
                                               opt As IOrderCodeOption) _
            As String
            Dim sigState As String = String.Empty

            For i As Integer = 1 To opt.GetSignatures().Count
                Dim sig As ISignature = opt.GetSignatures().Item(i - 1)
                If sigState <> String.Empty Then
                    sigState = $"{sigState};{sig.SignaturKey},{sig.State}"
                Else
                    sigState = $"{sig.SignaturKey},{sig.State}"
                End If
            Next

            Return sigState
        End Function

        ''' <summary>
        ''' Parses the string from CreateSigStateString and sets each named signature's state. A
        ''' string without a comma, the empty one included, does nothing. When the string mentions
        ''' DYNAMIC_SIGNATURE and the option is not on that signature, its entry is skipped. Keys
        ''' the option does not own are ignored. And is not short-circuiting, so the option's
        ''' current signature must not be Nothing here.
        ''' </summary>
        Private Sub SetSigStatesFromString(
                                            opt As IOrderCodeOption,
                                            states As String)
            If Not states.Contains(",") Then
                Return
            End If

            Dim changeSelectableSignature As Boolean = False
            If states.Contains(Model.OC.Signature.DYNAMIC_SIGNATURE) And
               opt.CurrentSignature.SignaturKey <> Model.OC.Signature.DYNAMIC_SIGNATURE Then
                changeSelectableSignature = True
            End If

            Dim sigStates As String() = states.Split(New [Char]() {";"c})
            For Each sigState As String In sigStates
                Dim keyState As String() = sigState.Split(New [Char]() {","c})
                If (Not changeSelectableSignature) Or (keyState(0) <> Model.OC.Signature.DYNAMIC_SIGNATURE) Then
                    If opt.GetSignature(keyState(0)) IsNot Nothing Then
                        DirectCast(opt.GetSignature(keyState(0)), Model.OC.Signature).SetState(
                            [Enum].Parse(GetType(AccessStateSignature), keyState(1)))
                    End If
                End If
            Next
        End Sub

        ''' <summary>
        ''' With a formatter present, binds both delegates to it, subscribes the option to unit
        ''' changes when a notification service exists, and calls SystemOfUnitsChanged(Nothing) at
        ''' once so presentations use the current unit without waiting for a message.
        ''' </summary>
        Private Sub CheckOpt(opt As Model.OC.OrderCodeOption)
            If Me.OCFormatter IsNot Nothing Then
                ' currently no leaf specific unit implemented
                ' - apply for all options the correct unit and format

                opt.AdaptSelection = New AdaptSelectionDelegate(AddressOf Me.OCFormatter.AdaptSelection)
                opt.AdaptPresentation = New AdaptPresentationDelegate(AddressOf Me.OCFormatter.AdaptPresentation)

                If _NotificationService IsNot Nothing Then
                    _NotificationService.AddSubscriber(Of SystemOfUnitsChangedMessage)(AddressOf opt.SystemOfUnitsChanged)
                End If

                ' update presentation
                opt.SystemOfUnitsChanged(Nothing)
            End If
        End Sub

        ''' <summary>
        ''' The indexer throws KeyNotFoundException for an uncached series; callers test ContainsKey
        ''' first.
        ''' </summary>
        Private Function CloneDefaultOC(key As String) As IOrderCode
            Return DirectCast(Me._DefaultOcCache(key), ICloneable).Clone()
        End Function

        ''' <summary>
        ''' True only when the part exists and that part has the option; the option is looked up
        ''' only after the part is found.
        ''' </summary>
        Private Shared Function ExistsPartAndOption(oc As IOrderCode, PartKey As String, OptionKey As String) As Boolean
            Dim part As IOrderCodePart = Nothing
            Dim option1 As IOrderCodeOption = Nothing
            Dim exists = True

            part = oc.GetPart(PartKey)

            If part IsNot Nothing Then
                option1 = oc.GetPart(PartKey).GetOption(OptionKey)
            End If

            If IsNothing(part) Or IsNothing(option1) Then
                exists = False
            End If

            Return exists
        End Function

        ''' <summary>
        ''' Relevant means RelevantChangeable or RelevantNotChangeable; the signature overload below
        ''' counts only UnSelectable.
        ''' </summary>
        Private Shared Function IsRelevant(state As AccessState) As Boolean
            Return {AccessState.RelevantChangeable, AccessState.RelevantNotChangeable}.Contains(state)
        End Function


        Private Shared Function IsRelevant(state As AccessStateSignature) As Boolean
            Return {AccessStateSignature.UnSelectable}.Contains(state)
        End Function

        ''' <summary>
        ''' Checks whether checkOrderCode can be reproduced from defaultOrderCode. For parts
        ''' relevant in both with differing presentations, each option relevant in both with a
        ''' differing presentation must have its current key among the default's Selectable or
        ''' Hidden signatures, must not be Hidden with a non-blank presentation, and must give equal
        ''' presentations once selected; then the part presentations must match. The result is
        ''' whole-code presentation equality. defaultOrderCode is changed by SetCurrent, so pass a
        ''' copy. Every failure becomes the same OrderCodeException without the original exception.
        ''' </summary>
        Public Shared Function Validate(defaultOrderCode As IOrderCode, checkOrderCode As IOrderCode) As Boolean
            Dim defaultPart As IOrderCodePart
            Dim defaultOption As IOrderCodeOption

            Try
                For Each checkPart As IOrderCodePart In checkOrderCode.GetParts()
                    defaultPart = defaultOrderCode.GetPart(checkPart.Key)

                    If IsRelevant(checkPart.AccessState) And IsRelevant(defaultPart.AccessState) Then
                        If IsRelevant(checkPart.AccessState) <> IsRelevant(defaultPart.AccessState) Then
                            Throw New InvalidOperationException()
                        End If

                        If checkPart.CurrentPresentation = defaultPart.CurrentPresentation Then
                            Continue For
                        End If

                        For Each checkOption As IOrderCodeOption In checkPart.GetOptions()
                            defaultOption = defaultPart.GetOption(checkOption.Key)

                            If IsRelevant(checkOption.AccessState) And IsRelevant(defaultOption.AccessState) Then
                                If IsRelevant(checkOption.AccessState) <> IsRelevant(defaultOption.AccessState) Then
                                    Throw New InvalidOperationException()
                                End If

                                If checkOption.CurrentPresentation = defaultOption.CurrentPresentation Then
                                    Continue For
                                End If

                                If checkOption.CurrentSignature.SignaturKey <> defaultOption.CurrentSignature.SignaturKey Then
                                    Dim availableSignatures As List(Of ISignature) =
                                            defaultOption.GetSignatures(New AccessStateSignature() {AccessStateSignature.Selectable, AccessStateSignature.Hidden}).ToList()
                                    ' Single throws when the key is absent from the default's
                                    ' Selectable and Hidden signatures, which the catch turns into
                                    ' the Validate error.
                                    Dim matchingSignature As ISignature =
                                            availableSignatures.Single(Function(s) s.SignaturKey = checkOption.CurrentSignature.SignaturKey)

                                    If matchingSignature.State = AccessStateSignature.Hidden AndAlso
                                       Not String.IsNullOrWhiteSpace(matchingSignature.Presentation) Then
                                        Throw New InvalidOperationException()
                                    End If

                                    defaultOption.SetCurrent(matchingSignature)
                                End If

                                If checkOption.CurrentSignature.Presentation <> defaultOption.CurrentSignature.Presentation Then
                                    Throw New InvalidOperationException()
                                End If
                            End If
                        Next

                        If checkPart.CurrentPresentation <> defaultPart.CurrentPresentation Then
                            Throw New InvalidOperationException()
                        End If
                    End If
                Next

                Return checkOrderCode.CurrentPresentation = defaultOrderCode.CurrentPresentation
            Catch ex As Exception
                Throw New OrderCodeException(OCExceptionType.NoOrdercodePartSignaturesException, "Validate Error")
            End Try
        End Function

        ''' <summary>
        ''' Describes parts, options and signatures as text: "P key" and "O key" with NR, NRC or RC
        ''' (no code for other states), then "index key S, H or U" per signature. The index counts
        ''' across the whole order code and also advances for the skipped "DYNAMIC" key. Example:
        ''' part 01 RC, option 02 NR, signatures A Selectable and B Hidden give "P 01 RC;  O 02 NR;
        ''' 0 A S; 1 B H; ".
        ''' </summary>
        Private Shared Function BuildStateString(sourceOrdercode As IOrderCode) As String
            Dim stateString As String = Nothing
            Dim signatures As New List(Of ISignature)
            Dim signatureCounter As Integer = 0

            For Each part As IOrderCodePart In sourceOrdercode.GetParts()
                stateString = stateString & "P " & part.Key & " "
                If part.AccessState = AccessState.NotRelevant Then
                    stateString &= "NR; "
                ElseIf part.AccessState = AccessState.NotRelevantChangeable Then
                    stateString &= "NRC; "
                ElseIf part.AccessState = AccessState.RelevantChangeable Then
                    stateString &= "RC; "
                End If

                For Each opt As IOrderCodeOption In part.GetOptions()
                    stateString = stateString & " O " & opt.Key & " "
                    If opt.AccessState = AccessState.NotRelevant Then
                        stateString &= "NR; "
                    ElseIf opt.AccessState = AccessState.NotRelevantChangeable Then
                        stateString &= "NRC; "
                    ElseIf opt.AccessState = AccessState.RelevantChangeable Then
                        stateString &= "RC; "
                    End If

                    signatures = opt.GetSignatures().ToList()
                    For index As Integer = 0 To signatures.Count - 1
                        If Not signatures(index).SignaturKey.Equals("DYNAMIC") Then
                            If signatures(index).State = AccessStateSignature.Hidden Then
                                stateString = stateString & signatureCounter.ToString() & " " & signatures(index).SignaturKey & " H; "
                            ElseIf signatures(index).State = AccessStateSignature.Selectable Then
                                stateString = stateString & signatureCounter.ToString() & " " & signatures(index).SignaturKey & " S; "
                            ElseIf signatures(index).State = AccessStateSignature.UnSelectable Then
                                stateString = stateString & signatureCounter.ToString() & " " & signatures(index).SignaturKey & " U; "
                            Else
                                stateString = stateString & signatureCounter.ToString() & " " & signatures(index).SignaturKey & " " & signatures(index).State.ToString() & "; "
                            End If
                        End If
                        signatureCounter += 1
                    Next
                Next
            Next

            Return stateString
        End Function

        ''' <summary>
        ''' Produces the identity string of the selections used as dictionary key in the consistency
        ''' walk: each part is preceded by a space and the previous part's PostCharacter; options
        ''' follow with their state code and current key, joined by "-". Example: part 01 RC with
        ''' option 01 RC on A and option 02 NR on B gives " P 01 RC;  O 01 RC; A O 02 NR--B". Every
        ''' option needs a current signature.
        ''' </summary>
        Private Shared Function BuildOcStringWithKeys(sourceOrdercode As IOrderCode) As String
            Dim ocString As String = Nothing
            Dim separator As String = Nothing
            Dim postCharacter As String = String.Empty

            For Each part As IOrderCodePart In sourceOrdercode.GetParts()
                ocString = ocString & " " & postCharacter
                ocString = ocString & "P " & part.Key & " "
                If part.AccessState = AccessState.NotRelevant Then
                    ocString &= "NR-"
                ElseIf part.AccessState = AccessState.NotRelevantChangeable Then
                    ocString &= "NRC-"
                ElseIf part.AccessState = AccessState.RelevantChangeable Then
                    ocString &= "RC; "
                End If

                separator = String.Empty
                For Each opt As IOrderCodeOption In part.GetOptions()
                    ocString = ocString & " O " & opt.Key & " "
                    If opt.AccessState = AccessState.NotRelevant Then
                        ocString &= "NR-"
                    ElseIf opt.AccessState = AccessState.NotRelevantChangeable Then
                        ocString &= "NRC-"
                    ElseIf opt.AccessState = AccessState.RelevantChangeable Then
                        ocString &= "RC; "
                    End If
                    ocString &= separator
                    ocString &= opt.CurrentSignature.SignaturKey
                    separator = "-"
                Next

                postCharacter = part.PostCharacter
            Next

            Return ocString
        End Function

        ''' <summary>
        ''' Lists, for relevant options of relevant parts, signature keys whose state differs in
        ''' tempWorkOc; for other options or parts it lists keys whose access state differs.
        ''' tempWorkOc must hold the same parts, options and signature keys. No difference returns
        ''' Nothing, not an empty string.
        ''' </summary>
        Private Shared Function CheckOcDifference(sourceOrdercode As IOrderCode, tempWorkOc As IOrderCode) As String
            Dim difference As String = Nothing
            Dim signatures As New List(Of ISignature)

            For Each part As IOrderCodePart In sourceOrdercode.GetParts()
                If part.AccessState <> AccessState.NotRelevant And part.AccessState <> AccessState.NotRelevantChangeable Then
                    For Each opt As IOrderCodeOption In part.GetOptions()
                        If opt.AccessState <> AccessState.NotRelevant And opt.AccessState <> AccessState.NotRelevantChangeable Then
                            signatures = opt.GetSignatures().ToList()
                            For index As Integer = 0 To signatures.Count - 1
                                If signatures(index).State <> tempWorkOc.GetPart(part.Key).GetOption(opt.Key).GetSignature(signatures(index).SignaturKey).State Then
                                    difference = difference & signatures(index).SignaturKey & " " & signatures(index).State.ToString() & " "
                                End If
                            Next
                        Else
                            If tempWorkOc.GetPart(part.Key).GetOption(opt.Key).AccessState <> opt.AccessState Then
                                difference = difference & opt.Key.ToString() & " " & opt.AccessState.ToString() & " "
                            End If
                        End If
                    Next
                Else
                    If tempWorkOc.GetPart(part.Key).AccessState <> part.AccessState Then
                        difference = difference & part.Key.ToString() & " " & part.AccessState.ToString() & " "
                    End If
                End If
            Next

            Return difference
        End Function

        ''' <summary>
        ''' Splits both strings on ";" without trimming and pairs each entry of the first that is
        ''' missing from the second with the second's entry at the same position. Example: "a;b"
        ''' against "a;x" gives "[FP]b [SP]x ". The second string needs at least as many entries as
        ''' the first, and an entry missing twice would be added twice to the dictionary.
        ''' </summary>
        Private Shared Function CheckOcDifferenceOfStateString(ByRef stateString As String, ByRef KeyValuePair_Key As String) As String
            Dim differences As IDictionary(Of String, String) = New Dictionary(Of String, String)
            Dim counter As Integer = 0
            Dim separators As String() = New String() {";"}
            Dim result As String = String.Empty
            Dim firstString As String = stateString
            Dim secondString As String = KeyValuePair_Key
            Dim firstEntries As String() = firstString.Split(separators, StringSplitOptions.RemoveEmptyEntries)
            Dim secondEntries As String() = secondString.Split(separators, StringSplitOptions.RemoveEmptyEntries)

            For Each entry As String In firstEntries
                If secondEntries.Contains(entry) Then
                    counter += 1
                Else
                    counter += 1
                    differences.Add(entry.ToString(), secondEntries(counter - 1))
                End If
            Next

            For Each difference As KeyValuePair(Of String, String) In differences
                result = result & "[FP]" & difference.Key & " [SP]" & difference.Value
                result &= " "
            Next

            Return result
        End Function

        ''' <summary>
        ''' Appends one line of "&lt;"-separated fields with the labels "reachable way" and
        ''' "unreachable way", ending with the order code string, to the given list; always returns
        ''' True.
        ''' </summary>
        Private Shared Function CreateLogfilesForConsistencyTool(ByRef _LogDict As List(Of String), ByRef LogState_1 As String,
                                                                 LogState_2 As String, LogState_3 As String,
                                                                 LogState_4 As String, LogState_5 As String,
                                                                 LogState_6 As String, oc As IOrderCode) As Boolean
            Dim logLine As String = String.Format("{0}<{1}{3}<reachable way<{4}<unreachable way<{5}<{6}",
                                                  LogState_1, LogState_2, LogState_3, LogState_4, LogState_5,
                                                  LogState_6, New OrderCodeString(oc).ToString())
            _LogDict.Add(logLine)
            Return True
        End Function

        ''' <summary>
        ''' True only when at least one option that is RelevantChangeable inside a
        ''' RelevantChangeable part exists and every such option's current signature is CAD
        ''' relevant; the first one that is not returns False. Options in RelevantNotChangeable
        ''' parts pass the part test but never the option test.
        ''' </summary>
        Private Shared Function CheckOcRelevantForCAD(ByRef orderCodeToCheck As IOrderCode) As Boolean
            Dim relevant As Boolean = False

            For Each part As IOrderCodePart In orderCodeToCheck.GetParts()
                If part.AccessState = AccessState.RelevantChangeable Or part.AccessState = AccessState.RelevantNotChangeable Then
                    For Each opt As IOrderCodeOption In part.GetOptions()
                        If opt.AccessState = AccessState.RelevantChangeable And
                           orderCodeToCheck.GetPart(part.Key).AccessState = AccessState.RelevantChangeable Then
                            If opt.CurrentSignature.RelevantCAD Then
                                relevant = True
                            Else
                                Return False
                            End If
                        End If
                    Next
                End If
            Next

            Return relevant
        End Function

        ''' <summary>
        ''' Expands one order code of a breadth-first walk. For each changeable option listed in the
        ''' first key and value dictionaries of _AllPrtOpt, every non-current signature is tried on
        ''' a clone. Selectable ones in a changeable part are selected with rules and recorded as
        ''' reachable; others are set without rules and recorded as unreachable, and duplicates
        ''' across the two groups are logged. New reachable selections go into _workDict and onto
        ''' _queue; a known selection with different signature states is written to
        ''' queueOcFinalPath. In CAD mode only CAD-relevant presentations are collected besides
        ''' queueing.
        ''' </summary>
        Public Shared Function CheckConsistency(myDelegateToCallPrices As IOCService.getPricesDelegate,
                                                ByRef pathOcPair As KeyValuePair(Of IOrderCode, List(Of String)),
                                                ByRef _queue As Queue(Of KeyValuePair(Of IOrderCode, List(Of String))),
                                                ByRef _workDict As Dictionary(Of String, KeyValuePair(Of String, List(Of String))),
                                                ByRef _goodDict As Dictionary(Of String, String),
                                                ByRef _notGoodDict As Dictionary(Of String, String),
                                                ByRef _duplicateGoodList As List(Of String),
                                                ByRef _duplicateNotGoodList As List(Of String),
                                                ByRef queueOcFinalPath As List(Of String),
                                                ByRef _queueOcCounter As Integer,
                                                ByRef LogCheck As Boolean,
                                                ByRef CAD_relevant As Boolean,
                                                ByRef cad_relevant_list As List(Of String),
                                                ByRef _AllPrtOpt As Dictionary(Of Dictionary(Of String, String), Dictionary(Of String, String))) As String
            Dim elapsedTime As String
            Dim signatures As New List(Of ISignature)
            Dim alreadyHandled As Boolean = False
            Dim cadRelevant As Boolean = False
            Dim tempOc As IOrderCode
            Dim currentOc As IOrderCode = pathOcPair.Key
            ' The current code's string is appended to this list, which is shared with the
            ' caller's pair; enqueued entries get copies via ToList so sibling branches do not
            ' share one path.
            Dim path As List(Of String) = pathOcPair.Value
            Dim currentOcString As String = BuildOcStringWithKeys(currentOc)
            Dim goodOcs As New Dictionary(Of String, IOrderCode)
            Dim notGoodOcs As New Dictionary(Of String, IOrderCode)
            Dim goodOcStrings As New Dictionary(Of String, String)
            Dim notGoodOcStrings As New Dictionary(Of String, String)
            path.Add(BuildOcStringWithKeys(currentOc))
            Dim pathText As String = String.Empty

            Try
                Dim sw As New Stopwatch()
                sw.Start()

                For Each part As IOrderCodePart In currentOc.GetParts()
                    ' _AllPrtOpt must contain at least one entry; ElementAtOrDefault(0) returns
                    ' Nothing otherwise, and the resulting exception is wrapped below.
                    If _AllPrtOpt.Keys.ElementAtOrDefault(0).ContainsKey(part.Key) Then
                        If part.AccessState <> AccessState.RelevantChangeable And part.AccessState <> AccessState.NotRelevantChangeable Then
                            Continue For
                        End If

                        For Each opt As IOrderCodeOption In part.GetOptions()
                            If _AllPrtOpt.Values.ElementAtOrDefault(0).ContainsKey(opt.Key) Then
                                If opt.AccessState <> AccessState.RelevantChangeable And opt.AccessState <> AccessState.NotRelevantChangeable Then
                                    Continue For
                                End If

                                signatures = opt.GetSignatures().ToList()
                                For index As Integer = 0 To signatures.Count - 1
                                    ' The current signature is not expanded; in CAD mode it only
                                    ' adds the current code's presentation if
                                    ' CheckOcRelevantForCAD accepts it.
                                    If opt.CurrentSignature.SignaturKey = signatures(index).SignaturKey Then
                                        If CAD_relevant Then
                                            cadRelevant = CheckOcRelevantForCAD(currentOc)
                                            If cadRelevant And Not cad_relevant_list.Contains(currentOc.CurrentPresentation) Then
                                                cad_relevant_list.Add(currentOc.CurrentPresentation)
                                            End If
                                        End If
                                    Else
                                        tempOc = DirectCast(currentOc.CloneOnlyForTools(), Model.OC.OrderCode)

                                        If (opt.AccessState = AccessState.RelevantChangeable Or opt.AccessState = AccessState.NotRelevantChangeable) And
                                           signatures(index).State = AccessStateSignature.Selectable And
                                           (tempOc.GetPart(part.Key).AccessState = AccessState.RelevantChangeable Or tempOc.GetPart(part.Key).AccessState = AccessState.NotRelevantChangeable) Then
                                            ' SetCurrent on the clone selects with the normal
                                            ' selection path, so the recorded string reflects the
                                            ' state reached through it.
                                            tempOc.GetPart(part.Key).GetOption(opt.Key).SetCurrent(signatures(index))
                                            Dim goodOcString As String = New String(CType(BuildOcStringWithKeys(tempOc), Char()))

                                            If Not CAD_relevant Then
                                                If Not goodOcs.ContainsKey(tempOc.CurrentPresentation) Then
                                                    goodOcs.Add(tempOc.CurrentPresentation, tempOc)
                                                    goodOcStrings.Add(tempOc.CurrentPresentation, goodOcString)
                                                End If
                                            End If

                                            If CAD_relevant Then
                                                cadRelevant = CheckOcRelevantForCAD(tempOc)
                                                If cadRelevant And Not cad_relevant_list.Contains(tempOc.CurrentPresentation) Then
                                                    cad_relevant_list.Add(tempOc.CurrentPresentation)
                                                End If
                                            End If

                                            If Not CAD_relevant Then
                                                If path.Count > 0 Then
                                                    pathText = String.Empty
                                                    For pathIndex As Integer = 0 To path.Count - 1
                                                        pathText &= path(pathIndex)
                                                        pathText &= Environment.NewLine
                                                    Next
                                                End If

                                                ' The first path that reaches a selection string is
                                                ' kept; later paths to the same string are not
                                                ' stored here.
                                                If Not _goodDict.ContainsKey(goodOcString) Then
                                                    _goodDict.Add(goodOcString, pathText)
                                                End If

                                                ' A string already known as unreachable that turns
                                                ' out reachable is logged together with both paths.
                                                If _notGoodDict.ContainsKey(goodOcString) Then
                                                    CreateLogfilesForConsistencyTool(_duplicateNotGoodList, tempOc.CurrentPresentation, goodOcString,
                                                                                     _goodDict(goodOcString), String.Empty, pathText,
                                                                                     _notGoodDict(goodOcString), tempOc)
                                                End If
                                            End If
                                        Else
                                            If CAD_relevant Then
                                                Continue For
                                            End If

                                            pathText = String.Empty
                                            If path.Count > 0 Then
                                                For pathIndex As Integer = 0 To path.Count - 1
                                                    pathText &= path(pathIndex)
                                                    pathText &= Environment.NewLine
                                                Next
                                            End If

                                            Dim notGoodOc As IOrderCode = DirectCast(currentOc.CloneOnlyForTools(), Model.OC.OrderCode)
                                            ' The unreachable variant is set without rules, so its
                                            ' string shows the raw selection that could not be
                                            ' reached normally.
                                            notGoodOc.GetPart(part.Key).GetOption(opt.Key).SetCurrentwithoutRulesOnlyForTools(signatures(index))
                                            Dim notGoodOcString As String = BuildOcStringWithKeys(notGoodOc)

                                            If Not notGoodOcs.ContainsKey(notGoodOc.CurrentPresentation) Then
                                                notGoodOcs.Add(notGoodOc.CurrentPresentation, tempOc)
                                                notGoodOcStrings.Add(notGoodOc.CurrentPresentation, notGoodOcString)
                                            End If

                                            If _goodDict.ContainsKey(notGoodOcString) Then
                                                CreateLogfilesForConsistencyTool(_duplicateGoodList, notGoodOc.CurrentPresentation, notGoodOcString,
                                                                                 currentOcString, String.Empty, pathText,
                                                                                 _goodDict(notGoodOcString), notGoodOc)
                                            End If

                                            If Not _notGoodDict.ContainsKey(notGoodOcString) Then
                                                _notGoodDict.Add(notGoodOcString, pathText)
                                            End If
                                            ' Unreachable variants are never queued, so the walk
                                            ' only continues from reachable order codes.
                                            Continue For
                                        End If

                                        alreadyHandled = False
                                        Dim workKey As String = New String(CType(BuildOcStringWithKeys(tempOc), Char()))

                                        If _workDict.ContainsKey(workKey) Then
                                            Dim workEntry As KeyValuePair(Of String, List(Of String)) = _workDict(workKey)

                                            ' Equal selection strings with different state strings
                                            ' mean the same selections were reached with different
                                            ' signature states; that case is written as a
                                            ' diagnostic instead of being queued again.
                                            If workEntry.Key <> BuildStateString(tempOc) Then
                                                Dim finalPath As String = String.Empty
                                                Dim stateDifference As String = CheckOcDifferenceOfStateString(BuildStateString(tempOc), workEntry.Key)

                                                ' The diagnostic starts with the current _workDict
                                                ' size, then the current path, the key and both
                                                ' state strings with their difference, the earlier
                                                ' path, and the presentation and order code string,
                                                ' separated by "<".
                                                finalPath = finalPath & _workDict.Count.ToString() & "<"
                                                For Each pathEntry As String In path
                                                    finalPath &= pathEntry.ToString()
                                                    finalPath &= Environment.NewLine
                                                Next
                                                finalPath = finalPath & workKey & "<"
                                                finalPath = finalPath & BuildStateString(tempOc) & "<"
                                                finalPath = finalPath & stateDifference & "<"
                                                For Each workPathEntry As String In workEntry.Value
                                                    finalPath &= workPathEntry.ToString()
                                                    finalPath &= Environment.NewLine
                                                Next
                                                finalPath = finalPath & "<" & workKey
                                                finalPath = finalPath & "<" & workEntry.Key
                                                finalPath = finalPath & "<" & tempOc.CurrentPresentation
                                                finalPath = finalPath & "<" & New OrderCodeString(tempOc).ToString()
                                                queueOcFinalPath.Add(finalPath)
                                                alreadyHandled = True
                                            Else
                                                alreadyHandled = True
                                            End If
                                        Else
                                            ' The state string and a copy of the path are stored,
                                            ' so a later arrival at the same selection can be
                                            ' compared against them.
                                            Dim workValue As New KeyValuePair(Of String, List(Of String))(BuildStateString(tempOc), path.ToList())
                                            _workDict.Add(workKey, workValue)
                                        End If

                                        If Not alreadyHandled Then
                                            Dim queueEntry As New KeyValuePair(Of IOrderCode, List(Of String))(tempOc, path.ToList())
                                            _queue.Enqueue(queueEntry)
                                            ' _queueOcCounter is ByRef, so the caller sees the
                                            ' count of enqueued order codes.
                                            _queueOcCounter += 1
                                            alreadyHandled = False
                                        End If
                                    End If
                                Next
                            End If
                        Next
                    End If
                Next

                sw.Stop()
                Dim elapsed As TimeSpan = sw.Elapsed
                ' Milliseconds are divided by ten and rounded by the "00" format. Example: 1 h 2
                ' min 3 s 456 ms gives "01:02:03.46".
                elapsedTime = String.Format("{0:00}:{1:00}:{2:00}.{3:00}", elapsed.Hours, elapsed.Minutes, elapsed.Seconds, elapsed.Milliseconds / 10)
            Catch ex As Exception
                ' Only the message text is kept; the original exception is not attached as inner
                ' exception.
                Throw New OrderCodeException(OCExceptionType.NoOrdercodePartSignaturesException, ex.Message)
            End Try

            Return elapsedTime
        End Function

        Public Shared Function IterCheckConsistency(defaultOrderCode As IOrderCode) As Boolean
            Return False
        End Function


#End Region

    End Class


End Namespace
