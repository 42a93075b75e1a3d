' Validates a requested order code against its series by loading the series with defaults, walking
' the requested option states and setting each requested signature on that target order code. Each
' requested value is first mapped to a signature key by presentation, value or key, and is then
' set directly, set dynamically through a numeric range or RAL lookup, or "penciled" into a
' dictionary for a later retry. A list with one reference for each part/option pair serves as an
' obligation list: entries leave it when their option is set or may be ignored, and whatever is
' left is finally reset to empty-presentation signatures. The outcome is true only when nothing
' stays penciled, the leftovers are handled and the series matches the presentation; the resulting
' state and presentation are also handed back. Market area and country are pushed to the rule
' parser first, so market-bound rules already apply while the series is loaded.
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.OC
Imports CYSADEX.Core.Model.State
Imports CYSADEX.Services.DataContracts
Imports CYSADEX.Data.DataAccess.Interfaces
Imports CYSADEX.Core.Service
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions
Imports CommonServiceLocator
Imports NLog

Public Class OCValidator

Private _converterHelper As Object
''' <summary>
''' One logger for the whole class, named after the type's full name.
''' </summary>
Private Shared ReadOnly Log As ILogger = LogManager.GetLogger(GetType(OCValidator).FullName)
Private Shared ReadOnly LogTypeName As String = "OCValidator"
''' <summary>
''' Shared by every instance; the property below hands out and replaces this very list reference
''' rather than a copy.
''' </summary>
Private Shared PARTOPTIONS_REFS As List(Of CYSADEX.Core.Model.OC.OrderCodeOptionReference) = New List(Of CYSADEX.Core.Model.OC.OrderCodeOptionReference)

Public Shared Property PARTOPTIONS_REFS1 As List(Of CYSADEX.Core.Model.OC.OrderCodeOptionReference)
  Get
    Return PARTOPTIONS_REFS
  End Get
  Set(value As List(Of CYSADEX.Core.Model.OC.OrderCodeOptionReference))
    PARTOPTIONS_REFS = value
  End Set
End Property


Public Sub New()
  _converterHelper = New OCValidatorHelper()
End Sub

''' <summary>
''' errorMessage is written only on the early return for a non-changeable part; that return also
''' leaves targetOCState and presentation unassigned.
''' </summary>
Public Function ValidateOrderCode(ordercodeRequest As OrdercodeValidationRequest, countryData As Country, ByRef targetOCState As CYSADEX.Core.Model.State.OrdercodeState, ByRef presentation As String, <Out> ByRef errorMessage As String) As Boolean

  Dim validationResult As Boolean = True

  ' Requires the service locator to be configured before the first validation call.
  Dim ocService As IOCService = ServiceLocator.Current.GetInstance(Of IOCService)()

  'SET TO CONTEXT TO BE ABLE TO CHECK THE MARKET BOUNDED RULES
  Dim parser = ServiceLocator.Current.GetInstance(Of Constrain.RuleParser)
  ' countryData must not be Nothing, because its names are read here before anything else happens.
  parser.SetMarketAreaAndCountry(countryData.EnglishName, countryData.IsoTwoLetterCode)

  'SERIE IS ALWAYS A TOP LEVEL PART
  Dim ordercodeSerie As IOrderCode = ocService.GetOrdercode(ordercodeRequest.SeriesId)

  'TARGET OC, SERIE WITH DEFAULTS
  'arr like LKP-G-S-S-M-S-S-/EN
  Dim targetOc As IOrderCode = ocService.GetOrdercode(ordercodeSerie.Serie, True, True, False)

  Dim serieCorrect = OCValidatorHelper.SerieMachesOrdercode(ordercodeRequest.SeriesId, ordercodeRequest.Presentation)
  ' The helper returns a pair: Item1 tells whether the series id fits the presentation, Item2 a
  ' series id to use instead. On a mismatch the target is reloaded from Item2, but the final
  ' result stays false because Item1 is part of the result formula.
  If Not serieCorrect.Item1 Then
    Dim serieId As Integer = serieCorrect.Item2
    'TARGET OC, SERIE WITH DEFAULTS
    'arr like LKP-G-S-S-M-S-S-/EN
    targetOc = ocService.GetOrdercode(serieId)
  End If


  ' Penciled options: each option that could not be set, mapped to the signature it should get.
  ' Entries are added only through PencilSignature or the exception handler.
  Dim notSetOptions As Dictionary(Of IOrderCodeOption, String) = New Dictionary(Of IOrderCodeOption, String)

  ' Collects the options that a later retry managed to set; they are removed from notSetOptions
  ' only after the main loop.
  Dim listOfOptionsReset As List(Of IOrderCodeOption) = New List(Of IOrderCodeOption)

  ' Starts on the first part of the series; with no parts the key is Nothing.
  Dim targetPart As IOrderCodePart = targetOc.GetPart(targetOc.GetParts.FirstOrDefault()?.Key)
  Dim signatureToSet As String

  Dim targetOption As IOrderCodeOption = Nothing

  signatureToSet = String.Empty

  ' Starts True so that an obligation list emptied during the loop counts as handled in the final
  ' check.
  Dim emptySignaturesSet As Boolean = True

  Dim targetOrderCodeReference As List(Of OrderCodeOptionReference)

  ' Any exception ends the loop at once; the handler below pencils the option in progress, which
  ' forces a false result.
  Try
    'CHANGED BEHAVIOUR 2013-10-01

    'TARGET PART IS ALWAYS THE FIRST PART OF SERIE
    'NO ORDERCODE PARTS NEED TO BE CONFIGURED
    OCValidatorHelper.PrepareOrderCodeForValidation(targetOc, ordercodeRequest)

    'SET ALL REFERENCES TO THE NOT-SET STATE
    targetOrderCodeReference = targetOc.GetParts().SelectMany(Function(part) part.GetOptions(), Function(part, opt) New OrderCodeOptionReference(part.Key, opt.Key)).ToList()

    ' Gives targetOption a value before the loop, so the exception handler can pencil something
    ' even when the first request state fails early.
    If targetPart.GetOptions().Count > 0 Then
      targetOption = targetPart.GetOption(targetPart.GetOptions().FirstOrDefault().Key)
    End If

    Log.Debug(" ==========================================================================================================================")
    Log.Debug($" Start validation Serie '{targetOc.Serie}'")

    'SET ALL SIGNATURES WITH VALUE
    For Each signaturState As OrdercodeOptionState In ordercodeRequest.State.OptionStates
      targetPart = targetOc.GetPart(signaturState.PartKey)
      targetOption = targetPart.GetOption(signaturState.OptionKey)
      ' A non-null SignatureValue is preferred over SignatureKey as the text to match.
      signatureToSet = If(signaturState.SignatureValue Is Nothing, signaturState.SignatureKey, signaturState.SignatureValue)


      'has default
      Dim defaultSignature As ISignature = targetOption.GetSignatures().FirstOrDefault(Function(s) s.Presentation = signatureToSet AndAlso s.State = Enumeration.AccessStateSignature.Selectable)
      'Check if the signature can be 'found' by the Presentation without any conversion
      If defaultSignature IsNot Nothing Then
        signatureToSet = defaultSignature.SignaturKey
      Else
        'Check if the signature can be 'found' by the Value without any conversion
        Dim valueSignature As ISignature = targetOption.GetSignatures().FirstOrDefault(Function(s) s.GetValue(Of String)() = signatureToSet AndAlso s.State = Enumeration.AccessStateSignature.Selectable)
        If valueSignature IsNot Nothing Then
          signatureToSet = valueSignature.SignaturKey
        Else
          'Check if the signature can be 'found' by the Signature without any conversion
          Dim keySignature As ISignature = targetOption.GetSignatures().FirstOrDefault(Function(s) s.SignaturKey = signatureToSet AndAlso s.State = Enumeration.AccessStateSignature.Selectable)
          If keySignature IsNot Nothing Then
            signatureToSet = keySignature.SignaturKey
          Else
            'handle the case that a signature has already been set automatically and his state is now set to UnSelectable, 
            'the target signature value is not in the orderCodeReference list any more
            'so treat as if there is no more obligation to treat it (for example a Unit)

            Dim unitOptions = {"m³/h", "m3_h"}
            ' Unit case: when both the requested text and the option's current presentation are
            ' one of the two unit spellings, the option is dropped from the obligation list and
            ' the state is skipped without penciling.
            If unitOptions.Contains(signatureToSet) AndAlso unitOptions.Contains(targetOption.CurrentPresentation) Then
              targetOrderCodeReference.RemoveAll(Function(ocr) ocr.PartKey = targetPart.Key AndAlso ocr.OptionKey = targetOption.Key)
              Log.Debug(" !!!!!  E X C E P T I O N A L   C A S E :     state of the already set unit is UnSelectable    !!!!!")
              Log.Debug(" !!!!!  this is o.k , order code still valid")
              Continue For
            Else
              ' No selectable match: the raw text is kept and may still be accepted later by the
              ' dynamic path.
              Log.Debug(" !!!!!  A T T E N T I O N: maybe dynamic signature, otherwise there is something wrong with the signature to set - cascade    !!!!!")
            End If
          End If
        End If
      End If


      Log.Debug($" ----- targetPart = '{targetPart}', targetOption = '{targetOption}'  ")
      Log.Debug($"      signature to set =  '{signatureToSet}' ")

      ' The part must be Changeable or NotRelevantChangeable; any other part state ends the whole
      ' validation with False.
      If IsPartRelevantChangeable(targetPart) OrElse {Enumeration.AccessState.NotRelevantChangeable}.Contains(targetPart.AccessState) Then
        ' Direct handling needs the option to still be on the obligation list, so an option
        ' already set by an earlier state falls to the similar-option branch below.
        If targetOrderCodeReference.Any(Function(ocr) ocr.PartKey = targetPart.Key AndAlso ocr.OptionKey = targetOption.Key) AndAlso (IsOptionRelevantChangeable(targetOption) OrElse {Enumeration.AccessState.NotRelevantChangeable}.Contains(targetOption.AccessState)) Then
          Dim setStateSignature As ISignature = targetOption.GetSignatures().FirstOrDefault(Function(x) x.SignaturKey = signatureToSet)
          If setStateSignature IsNot Nothing OrElse Not setStateSignature?.SignaturKey.Equals(signatureToSet) Then
            'change signature for the 'not selectable' case
            signatureToSet = If(setStateSignature IsNot Nothing, setStateSignature.SignaturKey, Nothing)
            Log.Debug(" -----")
            Log.Debug($"      signature to set changed to  '{signatureToSet}' ")
          End If

          ' True only when the option has a signature whose key equals signatureToSet; text that
          ' matched no key goes to the dynamic path instead.
          If signatureToSet.Equals(If(setStateSignature IsNot Nothing, setStateSignature.SignaturKey, Nothing)) Then
            'set state into default
            If targetOption.GetSignature(signatureToSet).State = Enumeration.AccessStateSignature.Selectable Then
              targetOption.SetCurrent(signatureToSet)
              targetOrderCodeReference.RemoveAll(Function(ocr) ocr.PartKey = targetPart.Key AndAlso ocr.OptionKey = targetOption.Key)
              Log.Debug(" Signature set ")
              Log.Debug($"      targetPart = '{targetPart}', targetOption = '{targetOption}', signature = '{signatureToSet}' ")
            ElseIf targetOption.AccessState = Enumeration.AccessState.NotRelevantChangeable Then
              targetOrderCodeReference.RemoveAll(Function(ocr) ocr.PartKey = targetPart.Key AndAlso ocr.OptionKey = targetOption.Key)
              'ELSE IF CAN BE IGNORED --> REMOVE IT FROM the obligation list
            ElseIf OCValidatorHelper.CanBeIgnored(targetOc, targetPart, targetOption) Then
              targetOrderCodeReference.RemoveAll(Function(ocr) ocr.PartKey = targetPart.Key AndAlso ocr.OptionKey = targetOption.Key)
            Else
              PencilSignature(notSetOptions, targetPart, targetOption, signatureToSet)
            End If
          Else
            ' A failed dynamic attempt may already have penciled the option; PencilSignature keeps
            ' the first recorded value, so the second call adds nothing.
            validationResult = TryToSetSignatureDynamically(targetPart, targetOption, signatureToSet, signaturState, notSetOptions, targetOrderCodeReference)
            If Not validationResult Then
              PencilSignature(notSetOptions, targetPart, targetOption, signatureToSet)
            End If
          End If

          ' Penciled options are retried after every state, because setting one option can make an
          ' earlier rejected signature selectable.
          TryToSetPenciledOptions(targetOc, notSetOptions, listOfOptionsReset, targetOrderCodeReference)
        Else
          ' The helper lists similar options for the series as (part key, option key, alternative
          ' option key); only entries for the current part and option are used.
          Dim serieIds = OCValidatorHelper.GetSimilarOptionToValidate(ordercodeRequest.SeriesId).Where(Function(m) m.Item1 = targetPart.Key AndAlso m.Item2 = targetOption.Key)
          If serieIds?.Count() = 0 Then
            ' With no alternative the option is penciled and the remaining states are not
            ' processed, so the result will be false.
            PencilSignature(notSetOptions, targetPart, targetOption, signatureToSet)

            Exit For
          Else
            Dim bDoPencilSignature As Boolean = False

            ' The first alternative that is neither NotRelevant nor Hidden and offers a selectable
            ' signature with that key is set, and both the original and the alternative leave the
            ' obligation list; if it has no signature with that key, the outcome of a dynamic
            ' attempt decides.
            For Each m As Tuple(Of String, String, String) In serieIds
              Dim option1 As IOrderCodeOption = targetPart.GetOption(m.Item3)
              Dim state As ISignature = option1.GetSignatures().Where(Function(x) x.SignaturKey = signatureToSet).FirstOrDefault

              If Not {Enumeration.AccessState.NotRelevant, Enumeration.AccessState.Hidden}.Contains(option1.AccessState) Then
                If state IsNot Nothing Then
                  If option1.GetSignature(signatureToSet).State = Enumeration.AccessStateSignature.Selectable Then
                    option1.SetCurrent(signatureToSet)
                    bDoPencilSignature = True
                    targetOrderCodeReference.RemoveAll(Function(ocr) ocr.PartKey = targetPart.Key AndAlso ocr.OptionKey = targetOption.Key)
                    targetOrderCodeReference.RemoveAll(Function(x) x.PartKey = targetPart.Key AndAlso x.OptionKey = option1.Key)
                    Exit For
                  End If
                Else
                  validationResult = TryToSetSignatureDynamically(targetPart, option1, signatureToSet, signaturState, notSetOptions, targetOrderCodeReference)
                  bDoPencilSignature = validationResult
                  Exit For
                End If
              End If
            Next
            ' Success moves on to the next requested state; otherwise the original option is
            ' penciled and the loop stops.
            If bDoPencilSignature Then
              Continue For
            End If

            If bDoPencilSignature Then
              Exit For
            End If

            PencilSignature(notSetOptions, targetPart, targetOption, signatureToSet)

            'This option cannot be set because the access state is unknown --> Collect for being handled later
            Exit For
          End If
        End If
      Else
        Log.Debug(" !!!!!    part is not RelevantChangeable          !!!!!!!")
        errorMessage = $"!!! part {targetPart.Key} is not RelevantChangeable"
        Return False
      End If

      Log.Debug($"                                                      ++++++++++   the order code is now:   '{targetOc.CurrentPresentation}' ")
    Next
  Catch ex As Exception
    Log.Debug(" !!!!!     An exception occured       !!!!!!!")
    Log.Debug("           ------------------------------------------------------------")
    Log.Debug(" ")

    ' The option being processed when the exception happened is recorded through the indexer,
    ' which overwrites any earlier penciled value for it.
    If targetOption IsNot Nothing Then
      notSetOptions(targetOption) = signatureToSet
      Log.Debug($"      Signature was pencilled: targetPart = '{targetPart}', targetOption = '{targetOption}', SetSignature = '{signatureToSet}' ")
    End If
  End Try


  'Now remove the penciled options from the obligation list and try to set them to empty presentation (not necessary for E5)
  For Each [option] As IOrderCodeOption In listOfOptionsReset
    ' Removal happens here, after the retries, because changing the dictionary while
    ' TryToSetPenciledOptions enumerates it would throw.
    notSetOptions.Remove([option])
    Log.Debug($"      Not set option '{[option]}' was able to be resetted ")
  Next

  'Now check if the options with not setAble signature can be set to empty presentation
  'Needed to handle the Unit case
  Log.Debug("           ------------------------------------------------------------")
  Log.Debug(" check whether all not treated options can be set to empty presentation: start ")
  ' Options still on the obligation list are given a last chance through empty-presentation
  ' signatures.
  emptySignaturesSet = SetOrderCodeReferencesToEmptySignature(targetOc, targetOrderCodeReference, emptySignaturesSet)

  ' Result rule, for example: one option still penciled gives false whatever else holds; no
  ' penciled options, two obligations left but emptySignaturesSet True, and a matching series give
  ' true.
  If serieCorrect.Item1 = False Then 'NOK
    Log.Debug(" ----------------")
    Log.Debug("      Order code is not valid (serie does not mach the order code ")
  End If

  'Check whether all not treated options can be ignored or SignaturState
  '    - Changeable
  '    - ChangeableNotReadOnly                
  ' NOTE: if emptySignaturesSet = False --> validation result could be NOK
  validationResult = (notSetOptions.Count = 0) AndAlso (targetOrderCodeReference.Count = 0 OrElse emptySignaturesSet = True) AndAlso (serieCorrect.Item1 = True)

  Log.Debug(" -----------")
  Log.Debug($"      Result = '{targetOc.CurrentPresentation}', validation result = '{validationResult}' ")
  Log.Debug(" ================================================================================")

  ' The state is built from the changed target even when validation failed, so callers see what
  ' could be set.
  targetOCState = ocService.GetState(targetOc, Nothing)

  presentation = targetOc.CurrentPresentation

  Return validationResult
End Function

''' <summary>
''' Collects every part/option pair of the target that no request state mentions and passes those to
''' the empty-signature reset. Example: pairs (P1,O1) and (P1,O2) with a request naming only (P1,O1)
''' leave (P1,O2) for the reset.
''' </summary>
Private Shared Sub SetEmptySignaturerAtNotProvidedOptions(ordercodeRequest As OrdercodeValidationRequest, targetOc As IOrderCode, emptySignaturesSet As Boolean)
  Dim targetOptionReferences As IList(Of Tuple(Of String, String)) =
      targetOc.GetParts().SelectMany(Function(part) part.GetOptions(), Function(part, opt) Tuple.Create(part.Key, opt.Key)).ToList()

  Dim optionStateTuples As List(Of Tuple(Of String, String)) =
    ordercodeRequest.State.OptionStates.Select((Function(optionState) Tuple.Create(optionState.PartKey, optionState.OptionKey))).
    ToList()


  Dim notTreatedTargetOrderCodeReferences As List(Of OrderCodeOptionReference) = New List(Of OrderCodeOptionReference)

  For Each targetOptionRef As Tuple(Of String, String) In targetOptionReferences
    If Not optionStateTuples.Any(Function(ost) targetOptionRef.Item1 = ost.Item1 AndAlso targetOptionRef.Item2 = ost.Item2) Then
      notTreatedTargetOrderCodeReferences.Add(New OrderCodeOptionReference(targetOptionRef.Item1, targetOptionRef.Item2))
    End If
  Next

  SetOrderCodeReferencesToEmptySignature(targetOc, notTreatedTargetOrderCodeReferences, emptySignaturesSet)

End Sub

''' <summary>
''' Walks the references in order and returns the flag of the last one handled; it stops at the
''' first changeable option that cannot be emptied or ignored, and at any reference whose states fit
''' none of the branches.
''' </summary>
Private Shared Function SetOrderCodeReferencesToEmptySignature(targetOc As IOrderCode, notTreatedTargetOrderCodeReferences As List(Of OrderCodeOptionReference), emptySignaturesSet As Boolean) As Boolean
  For Each targetOrderCodeReference As OrderCodeOptionReference In notTreatedTargetOrderCodeReferences
    Dim targetPart As IOrderCodePart = targetOc.GetPart(targetOrderCodeReference.PartKey)
    Dim targetOption As IOrderCodeOption = targetPart.GetOption(targetOrderCodeReference.OptionKey)

    ' Only options that are changeable (or NotRelevantChangeable) on both part and option level
    ' and that the helper will not ignore must be emptied; the flag drops to False until that
    ' succeeds.
    If {Enumeration.AccessState.Changeable, Enumeration.AccessState.NotRelevantChangeable}.Contains(targetPart.AccessState) AndAlso {Enumeration.AccessState.Changeable, Enumeration.AccessState.NotRelevantChangeable}.Contains(targetOption.AccessState) AndAlso Not OCValidatorHelper.CanBeIgnored(targetOc, targetPart, targetOption) Then
      Log.Debug($"      Option must be resetted to empty presentation: Part = '{targetPart}', Option = '{targetOption}'")
      emptySignaturesSet = False

      ' Candidates are the signatures with a null or empty presentation.
      Dim currentlyNotSetableSignatures As List(Of ISignature) = targetOption.GetSignatures.Where(Function(s) String.IsNullOrEmpty(s.Presentation)).ToList()

      ' Every selectable empty signature is set in turn, so the last one applied stays current;
      ' setting any of them counts as success.
      For Each notSelectableSignature As ISignature In currentlyNotSetableSignatures.Where(Function(s) s.State = Enumeration.AccessStateSignature.Selectable)
        targetOc.GetPart(targetPart.Key).GetOption(targetOption.Key).SetCurrent(notSelectableSignature)
        emptySignaturesSet = True
        Log.Debug($"          Option has been resetted to empty presentation: Part = '{targetPart}', Option = '{targetOption}', SetEmptySignature = '{notSelectableSignature}' ")
      Next

      ' Ignorability is checked again after the reset, since changing the current signature can
      ' change the helper's verdict.
      Dim canBeIgnored As Boolean = OCValidatorHelper.CanBeIgnored(targetOc, targetPart, targetOption)

      If (targetOption.CurrentPresentation.Equals(String.Empty) OrElse canBeIgnored) Then
        emptySignaturesSet = True
        Log.Debug(" ----------------")
        Log.Debug($"      Order code is still valid (option has already empty presentation or can be ignored): Part = '{targetPart}', Option = '{targetOption}' ")

      End If

      ' Still not emptied and not ignorable: the reference fails and the walk stops, returning
      ' False.
      If (Not emptySignaturesSet AndAlso Not targetOption.CurrentPresentation.Equals(String.Empty)) And Not canBeIgnored Then
        Log.Debug(" !!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!!")
        Log.Debug($"      Order code is not valid (option has NOT been resetted to empty presentation): Part = '{targetPart}', Option = '{targetOption}' ")
        Exit For
      End If


    ElseIf {Enumeration.AccessState.NotRelevant, Enumeration.AccessState.Hidden}.Contains(targetPart.AccessState) OrElse {Enumeration.AccessState.NotRelevant, Enumeration.AccessState.Hidden}.Contains(targetOption.AccessState) Then
      ' Options that are not relevant or hidden, on part or option level, need no value and count
      ' as handled.
      emptySignaturesSet = True
    ElseIf OCValidatorHelper.CanBeIgnored(targetOc, targetPart, targetOption) Then
      'Ok
    Else
      ' Any other state combination stops the walk and keeps the flag as it stands.
      Exit For
    End If
  Next
  Return emptySignaturesSet
End Function

''' <summary>
''' Records an option only when it has no non-empty signature yet, so the first failed request for
''' an option wins. TryGetValue leaves value as Nothing for a missing key, which counts as empty.
''' </summary>
Private Shared Sub PencilSignature(notSetOptions As Dictionary(Of IOrderCodeOption, String), targetPart As IOrderCodePart, targetOption As IOrderCodeOption, signatureToSet As String)
  Dim value = String.Empty
  notSetOptions.TryGetValue(targetOption, value)
  If String.IsNullOrEmpty(value) Then
    notSetOptions.Add(targetOption, signatureToSet)
  End If

  Log.Debug(" -----------------------------------------")
  Log.Debug(" ")
  Log.Debug(" !!!!!     Not able to set signature, option was penciled for later try       !!!!!!!")
  Log.Debug("           ------------------------------------------------------------")
  Log.Debug(" ")
  Log.Debug($"      Signature was pencilled: targetPart = '{targetPart}', targetOption = '{targetOption}', SetSignature = '{signatureToSet}' ")
End Sub

''' <summary>
''' Three paths: an option with a range accepts a numeric value within it or a request value
''' starting with "RAL"; an option without a range accepts a text starting with "RAL" through the
''' RAL lookup; all else returns False without penciling, leaving that to the caller.
''' </summary>
Private Shared Function TryToSetSignatureDynamically(targetPart As IOrderCodePart, targetOption As IOrderCodeOption, signatureToSet As String, currentStateOption As OrdercodeOptionState, notSetOptions As Dictionary(Of IOrderCodeOption, String), targetOrderCodeReference As List(Of OrderCodeOptionReference)) As Boolean
  Dim validationOk As Boolean = True

  If targetOption.Range IsNot Nothing Then
    'RANGE IS GIVEN ONLY FOR DYNAMICAL OPTIONS LIKE VOLUME_FLOW. THE PRESENTATE VALUE IS Set
    'HERE HAPPENS THE AUTOMATICAL NEW GENERATED VALUE
    'the signatureToSet value is now unit dependent, example 2.33 m³/h (1.38 cfm)
    '-->the dynamic value comparison must be unit dependend here
    '-->switched of by the E5-feature deletion of all unit depedent coding functions:

    'WE NOW ASSUME THAT THE SIGNTUREVALUE (DYNAMICAL PARAMETER VALUE AND ORDER CODE PRESENTATION PARAMETER VALUE) 
    'ARE IDENTICAL (NO CONVERSION NECESSARY)
    'to define the min max values for comparison the old conversion is used
    Dim definedRangeMin = targetOption.Range?.Min
    Dim definedRangeMax = targetOption.Range?.Max
    Dim dblSignatureValue As Double = Double.NaN
    ' If parsing fails, TryParse sets the value to 0, not NaN, so non-numeric text passes the
    ' range test exactly when 0 lies in the range. Example: range 0 to 10 and "2.5" gives 2.5,
    ' which is accepted.
    Double.TryParse(signatureToSet, dblSignatureValue)

    If (definedRangeMin <= dblSignatureValue AndAlso dblSignatureValue <= definedRangeMax) OrElse currentStateOption.SignatureValue.StartsWith("RAL") Then

      Log.Debug(" -----------------------------------------")
      ' The request's raw SignatureValue is stored, not the parsed number.
      targetOption.SetCurrentSignatureValue(currentStateOption.SignatureValue, True)

      'Remove from OrderCodeReference list
      targetOrderCodeReference.RemoveAll(Function(ocr) ocr.PartKey = targetPart.Key AndAlso ocr.OptionKey = targetOption.Key)

      Log.Debug($"      Signature was set dynamically: targetPart = '{targetPart}', targetOption = '{targetOption}', signatureSet = '{signatureToSet}' ")

    Else
      validationOk = False
      Log.Debug(" -----------------------------------------")
      Log.Debug(" ")
      Log.Debug(" !!!!!     V A L U E   N O T   I N   R A N G E         !!!!!!!")
      Log.Debug("           ------------------------------------")
      Log.Debug(" ")
      Log.Debug($"      targetPart = '{targetPart}', targetOption = '{targetOption}', signatureToSet = '{signatureToSet}' ")

      ' Out of range: the option is penciled here and the caller is told False.
      PencilSignature(notSetOptions, targetPart, targetOption, signatureToSet)
    End If

  ElseIf signatureToSet.StartsWith("RAL") Then
    ' Text such as "ral 12" becomes "RAL 12" so it can be compared with repository numbers.
    Dim ral = FormatRALString(signatureToSet)
    ' Loads all RAL entries and takes the first with exactly that number.
    Dim enteredRAl = CType(ServiceLocator.Current.GetInstance(Of IRALRepository)(), IRepository(Of CYSADEX.Data.Models.RALLegacy)).GetAll().Where(Function(r) r.Number = ral).FirstOrDefault()

    targetOption.SetCurrentSignatureValue(enteredRAl.Number, True)

    'Remove from OrderCodeReference list
    targetOrderCodeReference.RemoveAll(Function(ocr) ocr.PartKey = targetPart.Key AndAlso ocr.OptionKey = targetOption.Key)

    Log.Debug($"      RAL signature was set dynamically: targetPart = '{targetPart}', targetOption = '{targetOption}', signatureSet = '{signatureToSet}' ")
  Else
    validationOk = False
  End If

  Return validationOk
End Function

''' <summary>
''' Retries each penciled option without touching the dictionary; success sets the value, removes
''' the option from the obligation list and records it in optionsReset so the caller can remove it
''' from the dictionary afterwards.
''' </summary>
Private Shared Sub TryToSetPenciledOptions(targetOc As IOrderCode, notSetOptions As Dictionary(Of IOrderCodeOption, String), optionsReset As List(Of IOrderCodeOption), targetOrderCodeReference As List(Of OrderCodeOptionReference))
  'handle not set optionsTry to set the not set state options again
  If notSetOptions.Count > 0 Then
    For Each optionPart As KeyValuePair(Of IOrderCodeOption, String) In notSetOptions
      Log.Debug($" -- try to set penciled option '{optionPart}' --")
      'If not set option is a dynamic Option
      If optionPart.Value.StartsWith("DYNAMIC") Then
        Dim targetPartKey As String = optionPart.Key.Parent.Key
        Dim targetOptionKey As String = optionPart.Key.Key
        Dim strVal As String = optionPart.Value.Replace("DYNAMIC", "")
        ' The option is fetched again through the target by its part and option keys, so the value
        ' is set on the target's own instance.
        Dim OTargetOption As IOrderCodeOption = targetOc.GetPart(targetPartKey).GetOption(targetOptionKey)

        If OTargetOption.Range IsNot Nothing Then
          'WE NOW ASSUME THAT THE SIGNTUREVALUE (DYNAMICAL PARAMETER VALUE AND ORDER CODE PRESENTATION PARAMETER VALUE) 
          'ARE IDENTICAL (NO CONVERSION NECESSARY)
          'to define the min max values for comparison the old conversion is used
          Dim definedRangeMin As Double = OTargetOption.Range.Min
          Dim definedRangeMax As Double = OTargetOption.Range.Max
          Dim dblSignatureValue As Double = Double.NaN
          ' As in TryToSetSignatureDynamically, unparsable text becomes 0 and passes only if 0
          ' lies in the range; no range means the entry stays penciled.
          Double.TryParse(strVal, dblSignatureValue)
          If definedRangeMin <= dblSignatureValue AndAlso dblSignatureValue <= definedRangeMax Then
            targetOc.GetPart(targetPartKey).GetOption(targetOptionKey).SetCurrentSignatureValue(strVal, True)

            'Remove from OrderCodeReference list
            targetOrderCodeReference.RemoveAll(Function(ocr) ocr.PartKey = targetPartKey AndAlso ocr.OptionKey = targetOptionKey)

            ' Duplicates are recognised by option key alone.
            If optionsReset.Where(Function(o) o.Key.Equals(optionPart.Key.Key)).FirstOrDefault() Is Nothing Then
              optionsReset.Add(optionPart.Key)
            End If

            Log.Debug($"       previously not set signature '{strVal}' was set to opt['{targetOptionKey}'] ")
            Log.Debug($"       TargetOC is now: '{targetOc.CurrentPresentation}'")
          End If
        End If
      Else    'if not set option is a simple option
        ' A key with no matching signature yields Nothing here, the comparison is not true, and
        ' the entry stays penciled.
        If optionPart.Key.GetSignature(optionPart.Value)?.State = Enumeration.AccessStateSignature.Selectable Then
          'if the not set option has a default state --> try to set to that value
          Dim targetPartKey As String = optionPart.Key.Parent.Key
          Dim targetOptionKey As String = optionPart.Key.Key
          targetOc.GetPart(targetPartKey).GetOption(targetOptionKey).SetCurrent(optionPart.Value)
          'Remove from OrderCodeReference list
          targetOrderCodeReference.RemoveAll(Function(ocr) ocr.PartKey = targetPartKey AndAlso ocr.OptionKey = targetOptionKey)
          If optionsReset.Where(Function(o) o.Key.Equals(optionPart.Key.Key)).FirstOrDefault() Is Nothing Then
            optionsReset.Add(optionPart.Key)
          End If
        End If

      End If

    Next
  End If
End Sub

''' <summary>
''' Only Changeable counts; callers test NotRelevantChangeable separately.
''' </summary>
Private Function IsPartRelevantChangeable(targetPart As IOrderCodePart) As Boolean
Return {Enumeration.AccessState.Changeable}.Contains(targetPart.AccessState)
End Function

''' <summary>
''' Same rule as for parts: only Changeable counts.
''' </summary>
Private Function IsOptionRelevantChangeable(targetOption As IOrderCodeOption) As Boolean
Return {Enumeration.AccessState.Changeable}.Contains(targetOption.AccessState)
End Function


''' <summary>
''' Accepts "RAL", in any case, followed by optional whitespace and digits only, and returns "RAL "
''' plus the digits. Example: " ral12 " gives "RAL 12", while "RAL-12" comes back unchanged and
''' untrimmed.
''' </summary>
Private Shared Function FormatRALString(input As String) As String
  Dim pattern = "^RAL\s*(\d+)$"
  Dim match = Regex.Match(input.Trim(), pattern, RegexOptions.IgnoreCase)
  If match.Success Then
    Return String.Format("RAL {0}", match.Groups(1).Value)
  End If

  Return input
End Function

End Class
