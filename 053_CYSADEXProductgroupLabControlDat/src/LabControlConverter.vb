' Converts a stored lab-control project item into the current order-code model. GetOrigSerie and
' GetTargetSerieId pick the converter helper that recognises the order code.
' GetCompleteSourceOrderCode deserialises the stored data and caches the original order code and
' data in fields. ConvertProjectItem then maps options onto the target code, refills the
' volume-flow part "08" from the XML and the module's facade code, and applies wizard-specific
' selections. It records each changed or failed conversion as a ConversionEvent.
' GetVersionNumberToUpgrade lists the newer versions of the alias series to step through.
Imports System.Text
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Core.CYSADEXGlobalization
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Model.Enumeration
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.OC
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Model.Projects
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Services.Prices
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Data.DataAccess.Interfaces
Imports CYSADEX.Data.DataConditions.Implementations
Imports CYSADEX.Data.DataConditions.Interfaces
Imports CYSADEX.Data.Models
Imports CYSADEX.Productgroup.LabControl.Data.[Operator]
Imports Tools.OrderCode

''' <summary>
''' Represents the Lab-Control Converter
''' </summary>
Public Class LabControlConverter
    Inherits ProjectConverter.ConverterBase

    Public Marketareas As String
    ''' <summary>
    ''' Holds the helper that last recognised an order code in GetOrigSerie or GetTargetSerieId;
    ''' GetCompleteSourceOrderCode calls it, so one of those must run first or it is Nothing.
    ''' </summary>
    Protected CurrentConverterHelper As IConverterHelper
    ''' <summary>
    ''' Set by GetCompleteSourceOrderCode from the deserialised data; when it is not Nothing,
    ''' UpdateTargetOrdercode uses the per-option mapping instead of the base logic.
    ''' </summary>
    Private _origOrderCode As IOrderCode
    ''' <summary>
    ''' Deserialised source data cached by GetCompleteSourceOrderCode and handed to
    ''' AssignLabControlData in RetrieveDataObject.
    ''' </summary>
    Private _origData As LabControlData

    ''' <summary>
    ''' Registers the lab-control helper in ConverterHelpers, the list that GetOrigSerie and
    ''' GetTargetSerieId search in order.
    ''' </summary>
    Public Sub New()
        ConverterHelpers.Add(New LabControlConverterHelper)
    End Sub


    ''' <summary>
    ''' Converts the given ProjectItem
    ''' </summary>
    Protected Overrides Sub ConvertProjectItem(ByVal item As IItem, ByRef sourceOrdercode As String, ByVal sourceXmlDocument As XDocument, ByVal target As IProductData, ByVal souvenirBag As List(Of ConversionEvent))
        ' Filled ByRef by UpdateTargetOrdercode, then becomes the message of a successful
        ' conversion event.
        Dim infoText As String

        Dim translatorservice As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        ' The target's original order code is cast to the concrete OC.OrderCode, so every later
        ' edit of parts "05", "07" and "08" changes the target directly.
        Dim origOc As OC.OrderCode = DirectCast(target.Code.GetOriginalOrderCode(Of IOrderCode), OC.OrderCode)

        Dim projectservice As IProjectService = ServiceLocator.Current.GetInstance(Of IProjectService)()
        Dim dataservice As IDataService
        Dim settingService As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)
        Dim iLabControlData As LabControlData = Nothing
        Dim isWizardSubItem As Boolean = False

        ' A failed lookup is swallowed here, so iLabControlData stays Nothing; later code then
        ' skips the save at the end of this block and the wizard sub-item handling.
        Try
            iLabControlData = projectservice.GetDataById(Of LabControlData)(item.Id)

            If iLabControlData IsNot Nothing Then
                ' Only items in the VariableExtractSupplyAirControllers membership get the part
                ' "05" air-flow mapping further down.
                If iLabControlData.IsMemberOf.Equals(LabControlData.Membership.VariableExtractSupplyAirControllers) Then
                    isWizardSubItem = True
                End If
            End If

        Catch ex As Exception

        End Try

        'Step 1: Update target ordercode
        Dim isUpdateTargetOrdercode As Boolean = UpdateTargetOrdercode(sourceOrdercode, sourceXmlDocument, origOc, infoText)

        ' Writes the volume-flow options and part states found in the source XML into part "08",
        ' after the option mapping above has run.
        CompleteOrderCode(origOc, sourceXmlDocument)

        ' Overwrites the three part "08" values with those of the module's facade order code. Any
        ' exception, including a missing facade code or an unparsable value, ends this block
        ' silently and leaves the values written by CompleteOrderCode.
        Try
            dataservice = ServiceLocator.Current.GetInstance(Of IDataService)()
            Dim refOC As IOrderCode = dataservice.GetModulByData(iLabControlData, origOc.PlugInName).GetFacadeOrderCode

            ' The facade values are divided by this factor, so under SI units a facade value of
            ' 360 is written as 100; in other unit systems it is written unchanged.
            Dim factor As Double = If(settingService.GetSettings(Of SettingsUnitsData)(Nothing).SystemOfUnitsEnum = CYSADEXSystemOfUnits.SI, 3.6, 1)

            ' An empty presentation becomes NaN instead of failing in Double.Parse, so that option
            ' receives the text of NaN.
            Dim oldMin As Double = If(refOC?.GetPart("08").GetOption("01").CurrentPresentation = String.Empty, Double.NaN, Double.Parse(refOC?.GetPart("08").GetOption("01").CurrentPresentation))
            Dim oldVoldOcw As Double = If(refOC?.GetPart("08").GetOption("02").CurrentPresentation = String.Empty, Double.NaN, Double.Parse(refOC?.GetPart("08").GetOption("02").CurrentPresentation))
            Dim oldMax As Double = If(refOC?.GetPart("08").GetOption("03").CurrentPresentation = String.Empty, Double.NaN, Double.Parse(refOC?.GetPart("08").GetOption("03").CurrentPresentation))

            origOc.GetPart("08").GetOption("01").SetCurrentSignatureValue((oldMin / factor).ToString, True)
            origOc.GetPart("08").GetOption("02").SetCurrentSignatureValue((oldVoldOcw / factor).ToString, True)
            origOc.GetPart("08").GetOption("03").SetCurrentSignatureValue((oldMax / factor).ToString, True)

        Catch ex As Exception

        End Try

        If iLabControlData IsNot Nothing Then
            projectservice.AddOrUpdateProductdata(iLabControlData.Id, iLabControlData)
        End If

        'Step 2: Retrieve data object
        infoText = String.Empty
        ' Fills the target from the XML and the cached _origData and saves it, then stores it
        ' under the item's id for the later steps.
        RetrieveDataObject(item, sourceXmlDocument, CType(target, LabControlData))
        projectservice.AddOrUpdateProductdata(item.Id, target)

        Dim firstAirFlowOption As IOrderCodeOption = origOc.GetPart("05").GetOptions.FirstOrDefault
        ' The air-flow mapping applies only when the first option of part "05" has key "01"; with
        ' no options, firstAirFlowOption is Nothing and the mapping is skipped.
        Dim airFlowIsSelected As Boolean = If(firstAirFlowOption IsNot Nothing AndAlso firstAirFlowOption.Key.Equals("01"), True, False)

        Dim airFlowSignature As ISignature = If(airFlowIsSelected, firstAirFlowOption.CurrentSignature, Nothing)

        'Muster: TVR112mit2PrnSProgLonWOExD-160-00/Lab-DLR-2P/1XM/50HzK-TMA07050404-ELABTMA

        If TypeOf item Is ProductSubItem Then
            If TypeOf DirectCast(item, ProductSubItem).Parent Is WizardItem Then
                If isWizardSubItem = True Then
                    If airFlowIsSelected = True Then
                        ' The signature text is split on "-" and only the second segment is
                        ' compared; for example "A-3P|'FH-B" yields "3P|'FH", which sets option
                        ' "03" to "EC" and option "04" to "3P".
                        Dim splitSignature As String() = airFlowSignature.ToString.Split("-")
                        If splitSignature.Count > 1 Then
                            Dim splitsign = splitSignature(1).ToString
                            Select Case splitsign
                                Case "2P|'FH"
                                    origOc.GetPart("05").GetOption("03").SetCurrent("EC")
                                    origOc.GetPart("05").GetOption("04").SetCurrent("2P")
                                Case "3P|'FH"
                                    origOc.GetPart("05").GetOption("04").SetCurrent("3P")
                                    origOc.GetPart("05").GetOption("03").SetCurrent("EC")
                                Case "F|'FH"
                                    origOc.GetPart("05").GetOption("03").SetCurrent("EC")
                                    origOc.GetPart("05").GetOption("04").SetCurrent("F")

                            End Select
                        End If

                    End If

                End If

                ' A TAM code shown exactly as "TAM/LAB-RMF" selects "LabRmf" in part "07"; any
                ' other TAM code leaves part "07" as it is.
                If DirectCast(target, LabControlData).TamOrderCode IsNot Nothing AndAlso DirectCast(target, LabControlData).TamOrderCode.CurrentPresentation.Equals("TAM/LAB-RMF") Then
                    origOc.GetPart("07").GetOption("01").SetCurrent("LabRmf")
                End If

                ' Runs the XML completion again, so the XML volume flows and part states apply on
                ' top of the wizard selections just made.
                CompleteOrderCode(origOc, sourceXmlDocument)
            End If

            projectservice.UpdateData(target)

        End If

        'Step 3: Add converted item to the converted items object
        Dim souvenir As ConversionEvent = New ConversionEvent

        ' An event is written only when the spaces-free original code differs from the new
        ' presentation and no multi-version run is active. It is a Conversion event when the
        ' option update succeeded and an Error event otherwise; an unchanged code produces no
        ' event.
        If isUpdateTargetOrdercode AndAlso Not MultipleVersionConversion AndAlso Not String.Equals(Me.OrigOrderCode.Replace(" ", ""), origOc.CurrentPresentation) Then
            souvenir.eventType = ConversionEventType.Conversion
            souvenir.id = item.Id

            If TypeOf item Is ProductItem Then
                souvenir.title = DirectCast(item, ProductItem).Title
            ElseIf TypeOf item Is ProductSubItem Then
                souvenir.title = DirectCast(item, ProductSubItem).Title
            End If

            souvenir.originalOrdercode = Me.OrigOrderCode
            souvenir.convertedOrdercode = origOc.CurrentPresentation
            souvenir.message = infoText

            souvenirBag.Add(souvenir)

        ElseIf Not MultipleVersionConversion AndAlso Not String.Equals(Me.OrigOrderCode.Replace(" ", ""), origOc.CurrentPresentation) Then
            souvenir.eventType = ConversionEventType.Error
            souvenir.id = item.Id

            If TypeOf item Is ProductItem Then
                souvenir.title = DirectCast(item, ProductItem).Title
            ElseIf TypeOf item Is ProductSubItem Then
                souvenir.title = DirectCast(item, ProductSubItem).Title
            End If

            souvenir.originalOrdercode = Me.OrigOrderCode
            ' On failure, the converted-code field carries a translated notice that the position
            ' will be removed, and the message "confirm" goes to whoever reads the bag.
            souvenir.convertedOrdercode = translatorservice.Translate("conversion not possible, position will be removed")
            souvenir.message = "confirm"
            souvenirBag.Add(souvenir)
        End If

        ' Returns the final presentation to the caller through the ByRef parameter.
        sourceOrdercode = origOc.CurrentPresentation
    End Sub

    ''' <summary>
    ''' The first helper that recognises the code supplies the series and becomes
    ''' CurrentConverterHelper. OrigSerie is used only when no helper matches and CurrentSerie is
    ''' empty; if the result is still empty, an exception stops the conversion.
    ''' </summary>
    Protected Overrides Function GetOrigSerie(ByVal sourceOrdercode As String) As String
        Dim serie As String = String.Empty
        Dim tmpSerie As String = String.Empty

        For Each helper As IConverterHelper In ConverterHelpers
            If helper.TryGetOrigSerieBySerie(sourceOrdercode, tmpSerie) Then
                serie = tmpSerie
                CurrentConverterHelper = helper
                Exit For
            End If
        Next

        If serie = String.Empty AndAlso String.IsNullOrEmpty(CurrentSerie) Then
            serie = OrigSerie
        End If

        If serie = String.Empty Then
            Throw New Exception("get original serie failed")
        End If

        Return serie
    End Function

    ''' <summary>
    ''' Returns the id for the series name from the first matching helper and stores that helper. If
    ''' no helper matches, the Integer default 0 is returned and CurrentConverterHelper is left
    ''' unchanged.
    ''' </summary>
    Protected Overrides Function GetTargetSerieId(ByVal sourceOrdercode As String) As Integer
        Dim serieName As String = String.Empty
        Dim serieId As Integer

        For Each helper As IConverterHelper In ConverterHelpers
            If helper.TryGetSerieNameBySerie(sourceOrdercode, serieName) Then
                serieId = GetSerieIdBySerie(serieName)
                CurrentConverterHelper = helper
                Exit For
            End If
        Next

        Return serieId
    End Function


    ''' <summary>
    ''' With a cached original order code, every option marked GenConvRelevant is mapped onto the
    ''' target. Its GenConvPresentation is evaluated against the target to get the value, and by
    ''' default it goes to the same part and option key. Any exception makes the result False, but
    ''' the changes made before it stay in targetOrdercode.
    ''' </summary>
    Protected Overrides Function UpdateTargetOrdercode(ByVal sourceOrdercode As String, ByVal sourceXmlDocument As XDocument, ByVal targetOrdercode As OC.OrderCode, ByRef infoText As String) As Boolean
        Dim success As Boolean = False
        Dim targetOptionPresentation As String = String.Empty

        infoText = String.Empty

        'Neue Logik wenn Regelbarkeit in ENG vorgegeben wird
        If _origOrderCode IsNot Nothing Then
            Dim parser As SyntaxParser = New SyntaxParser()
            Dim targetPartId As String = String.Empty
            Dim targetOptionKey As String = String.Empty

            Try
                For Each part As IOrderCodePart In _origOrderCode.GetParts().Where(Function(x) x.GenConvRelevant)
                    Dim partId As String = part.Key
                    For Each origOption As IOrderCodeOption In _origOrderCode.GetPart(partId).GetOptions().Where(Function(x) x.GenConvRelevant)
                        Dim optionKey As String = origOption.Key

                        targetPartId = partId
                        targetOptionKey = origOption.Key

                        targetOptionPresentation = parser.EvaluatePresentation(_origOrderCode.GetPart(partId).GetOption(optionKey).CurrentSignature.GenConvPresentation, targetOrdercode)

                        Dim targetReference As String = _origOrderCode.GetPart(partId).GetOption(optionKey).CurrentSignature.GenConvTargetReference

                        If Not String.IsNullOrWhiteSpace(targetReference) Then
                            ' A non-blank GenConvTargetReference redirects the write to the part
                            ' and option that the parser finds, overriding the default keys set
                            ' above.
                            parser.ParseTargetPartAndOption(targetReference, targetOrdercode, targetPartId, targetOptionKey)
                        End If

                        ' werden hier (ENG-Regelarkeit) gerade ersetzt falls vorgesehen da zuvor fest irgendein Wert selektiert war ansonsten wird auch die Regeln nicht greifen 
                        If Not targetOptionPresentation.StartsWith("DYNAMIC") AndAlso targetOrdercode.GetPart(targetPartId).GetOption(targetOptionKey).GetSignature(targetOptionPresentation).State = AccessStateSignature.Hidden Then
                            targetOrdercode.GetPart(targetPartId).GetOption(targetOptionKey).SetCurrent(targetOptionPresentation)

                        ElseIf targetOptionPresentation.StartsWith("DYNAMIC") Then
                            ' Replace removes every "DYNAMIC" in the text, so "DYNAMIC250" is
                            ' written as the free value "250" instead of being selected as a
                            ' signature.
                            targetOptionPresentation = targetOptionPresentation.Replace("DYNAMIC", "")

                            targetOrdercode.GetPart(targetPartId).GetOption(targetOptionKey).SetCurrentSignatureValue(targetOptionPresentation, True)
                        End If

                    Next
                Next

                success = True

            Catch ex As Exception
                success = False
            End Try

        Else
            ' Without a cached original order code, the base logic runs; its result is not kept,
            ' and success stays False.
            Call MyBase.UpdateTargetOrdercode(sourceOrdercode, sourceXmlDocument, targetOrdercode, infoText)
        End If

        Return success
    End Function

    Protected Overrides Function GetOcVersion(ByVal sourceXmlDocument As XDocument) As String
        Dim ocVersion As String = MyBase.GetOcVersion(sourceXmlDocument)

        If String.IsNullOrEmpty(ocVersion) Then
            ' Sources with no version are treated as version 1.0.0, which is the same default that
            ' GetVersionNumberToUpgrade compares against.
            ocVersion = "1.0.0"
        End If

        Return ocVersion
    End Function

    ''' <summary>
    ''' Builds fresh product data from the default order code of the target series and gives it the
    ''' source item's id, so later lookups by item.Id in ConvertProjectItem find it.
    ''' </summary>
    Protected Overrides Function CreateProductData(ByVal sourceProductItem As IProductItem, ByVal targetSerieId As Integer) As IProductData
        Dim dataservice As IDataService = ServiceLocator.Current.GetInstance(Of IDataService)()
        Dim serieRepository As ISerieRepository = ServiceLocator.Current.GetInstance(Of ISerieRepository)()
        Dim serieData As SerieLegacy = serieRepository.GetByKey(targetSerieId)
        Dim defaultOrderCode As ICode = dataservice.GetDefaultOrderCodeBySerie(serieData.SerieText, serieData.PlugInName)
        Dim newData As IProductData = dataservice.GetDataBySerie(Of IProductData)(defaultOrderCode, serieData.PlugInName)

        newData.Id = sourceProductItem.Id

        Return newData
    End Function


    Private Sub RetrieveDataObject(ByVal item As IItem, ByVal xmlDocument As XDocument, ByRef data As LabControlData)
        Dim projectService As IProjectService = ServiceLocator.Current.GetInstance(Of IProjectService)()
        Dim observedLabControldata As LabControlData = data

        ' AssignLabControlData fills observedLabControldata, which refers to the same object as
        ' data, from the item, the XML and the cached _origData; UpdateData then saves it.
        LabControlData.AssignLabControlData(item, xmlDocument, observedLabControldata, _origData)

        projectService.UpdateData(observedLabControldata)
    End Sub


    Protected Overrides Function RemoveSerieNameFromOC(ByVal sourceOrdercode As String, ByVal origOC As IOrderCode) As String
        Dim presentationOfTVA As String = String.Empty

        ' The prefixes are checked in this order so that "TVRK" is matched before "TVR" would
        ' catch it. "TVA", "TVJ", "TVR", "TVT" and "TVZ" take the pre-character of part "01"
        ' option "01"; "VMLK" and "TVRK" take that of option "02".
        If sourceOrdercode.StartsWith("TVA") Then
            presentationOfTVA = origOC.GetPart("01").GetOption("01").PreCharacter
            ' Replace removes every occurrence of the prefix text in the code, not only the
            ' leading one.
            sourceOrdercode = sourceOrdercode.Replace("TVA", "")
        ElseIf sourceOrdercode.StartsWith("VMLK") Then
            presentationOfTVA = origOC.GetPart("01").GetOption("02").PreCharacter
            sourceOrdercode = sourceOrdercode.Replace("VMLK", "")
        ElseIf sourceOrdercode.StartsWith("TVJ") Then
            presentationOfTVA = origOC.GetPart("01").GetOption("01").PreCharacter
            sourceOrdercode = sourceOrdercode.Replace("TVJ", "")
        ElseIf sourceOrdercode.StartsWith("TVRK") Then
            presentationOfTVA = origOC.GetPart("01").GetOption("02").PreCharacter
            sourceOrdercode = sourceOrdercode.Replace("TVRK", "")
        ElseIf sourceOrdercode.StartsWith("TVR") Then
            presentationOfTVA = origOC.GetPart("01").GetOption("01").PreCharacter
            sourceOrdercode = sourceOrdercode.Replace("TVR", "")
        ElseIf sourceOrdercode.StartsWith("TVT") Then
            presentationOfTVA = origOC.GetPart("01").GetOption("01").PreCharacter
            sourceOrdercode = sourceOrdercode.Replace("TVT", "")
        ElseIf sourceOrdercode.StartsWith("TVZ") Then
            presentationOfTVA = origOC.GetPart("01").GetOption("01").PreCharacter
            sourceOrdercode = sourceOrdercode.Replace("TVZ", "")
        End If

        ' After the series prefix is gone, a leading pre-character is removed once. With no
        ' matching prefix, presentationOfTVA is the empty string, and removing it leaves the code
        ' unchanged.
        If sourceOrdercode.StartsWith(presentationOfTVA) Then
            sourceOrdercode = sourceOrdercode.Substring(presentationOfTVA.Length)
        End If

        Return sourceOrdercode
    End Function

    ''' <summary>
    ''' Returns Nothing for a missing item or a dummy-series lab item. Otherwise it lists the
    ''' versions of the series alias above the source version, in ascending order; with versions
    ''' 1.0.0, 1.2.0 and 2.0.0 and a source at 1.0.0, the result is 1.2.0 then 2.0.0.
    ''' </summary>
    Protected Overrides Function GetVersionNumberToUpgrade(ByVal sourceProductItem As IProductItem, ByRef versionsToUpgrade As Dictionary(Of SerieLegacy, String), ByVal sourceXmlDocument As XDocument) As IEnumerable(Of String)
        Dim versionsToUpgradeCollection As IEnumerable(Of String) = {}

        Dim sourceOcVersion As String = "1.0.0"


        If sourceProductItem Is Nothing Then Return Nothing

        Dim productdata As IData = ServiceLocator.Current.GetInstance(Of IProjectService).GetDataById(Of IData)(sourceProductItem.Id)
        Dim lab As LabControlData = TryCast(productdata, LabControlData)

        If lab IsNot Nothing AndAlso lab.NewOrdercode.Serie = "DummySerieLab" Then Return Nothing

        ' Without a preset alias, the alias is found from the series of the item's order code, and
        ' the source version stays at the default 1.0.0.
        If String.IsNullOrEmpty(SerieAlias) Then
            Dim origSerie As String = GetOrigSerie(sourceProductItem.OrderCode)
            Dim serieRepository As ISerieRepository = ServiceLocator.Current.GetInstance(Of ISerieRepository)()

            ' For "TAKE_ORIGINAL", versionsToUpgrade is left as passed in, so a non-empty
            ' dictionary from the caller still reaches the query below.
            If Not origSerie.Equals("TAKE_ORIGINAL") Then

                Dim whereCondSerierule As IWhereCondition = New AndCondition(New LikeCondition(SerieLegacy.Column.Serie, origSerie, LikePlaceholder.Right), New NotNullCondition(SerieLegacy.Column.SerieAlias))
                Dim serieAliass As String = serieRepository.Where(whereCondSerierule).Select(Function(s) s).SingleOrDefault.SerieAlias
                Dim versionsOfAlias As Dictionary(Of SerieLegacy, String) = TryGetSerieByAlias(serieAliass)
                Dim serieTextFilter As String = String.Empty

                ' The order-code text chooses the variant: "ELAB", "TMA" or "TMB" selects
                ' "<alias>-Lab", "Easy" selects "<alias>-Easy", and anything else selects
                ' "<alias>-Vari". Only versions whose series text contains that string are kept.
                If sourceProductItem.OrderCode.Contains("ELAB") OrElse sourceProductItem.OrderCode.Contains("TMA") OrElse sourceProductItem.OrderCode.Contains("TMB") Then
                    serieTextFilter = String.Format("{0}-{1}", serieAliass, "Lab")
                ElseIf sourceProductItem.OrderCode.Contains("Easy") Then
                    serieTextFilter = String.Format("{0}-{1}", serieAliass, "Easy")
                Else
                    serieTextFilter = String.Format("{0}-{1}", serieAliass, "Vari")
                End If

                versionsToUpgrade = New Dictionary(Of SerieLegacy, String)

                For Each vers In versionsOfAlias.Where(Function(x) x.Key.SerieText.Contains(serieTextFilter))
                    versionsToUpgrade.Add(vers.Key, vers.Value)
                Next
            Else
                versionsToUpgradeCollection = Nothing
            End If
        Else
            ' With a preset alias, the source version comes from the XML and every version of that
            ' alias is considered, without a variant filter.
            sourceOcVersion = GetOcVersion(sourceXmlDocument)

            versionsToUpgrade = TryGetSerieByAlias(SerieAlias)
        End If

        If versionsToUpgrade IsNot Nothing Then
            If versionsToUpgrade.Count > 0 Then
                ' The query is deferred and sorts with Version.Parse, so it runs when the caller
                ' enumerates it, and a value that is not a valid version fails only then.
                versionsToUpgradeCollection = (From vers In versionsToUpgrade Order By Version.Parse(vers.Value) Where Version.Parse(vers.Value) > Version.Parse(sourceOcVersion) Select vers.Value)
            End If
        End If

        Return versionsToUpgradeCollection

    End Function

    ''' <summary>
    ''' Returns True only when the source's assembly version is below both the running environment's
    ''' version and lastVersion2Convert. For example, a source at 1.0.0 with environment 2.0 and
    ''' limit 1.5 gives True, and a source at 1.6 gives False.
    ''' </summary>
    Protected Overrides Function Is2BConverted(ByVal sourceXmlDocument As XDocument, ByVal lastVersion2Convert As Version) As Boolean
        Dim asp2ConvAttributeStr As String = String.Empty

        For Each assemblyAttribute In sourceXmlDocument.Root.Attributes.Where(Function(a) a.Name.LocalName = "Assembly")
            Dim asmElem As String() = assemblyAttribute.Value.Split(",")

            ' The "Version=" entry of the comma-separated Assembly attribute supplies the version;
            ' if several Assembly attributes match, the last one wins.
            asp2ConvAttributeStr = (From x In asmElem Where Trim(x).StartsWith("Version=")).FirstOrDefault().Replace("Version=", String.Empty)
        Next

        If String.IsNullOrEmpty(asp2ConvAttributeStr) Then
            asp2ConvAttributeStr = "1.0.0"
        End If

        Dim asp2Conv As Version = Nothing
        Dim environmentVer As Version = ServiceLocator.Current.GetInstance(Of IEnvironmentService)().Version

        Version.TryParse(asp2ConvAttributeStr, asp2Conv)

        If asp2Conv.CompareTo(environmentVer) < 0 Then
            Return asp2Conv.CompareTo(lastVersion2Convert) < 0
        Else
            Return False
        End If
    End Function


    ''' <summary>
    ''' Rebuilds a complete order-code text from the stored data and, as side effects, caches the
    ''' original order code and data for the later conversion steps.
    ''' </summary>
    Protected Overrides Function GetCompleteSourceOrderCode(ByVal sourceProductItemOrderCode As String, ByVal sourceXmlDocument As XDocument) As String
        Dim projectservice As IProjectService = ServiceLocator.Current.GetInstance(Of IProjectService)()

        Dim ocElement As XElement = GetOCElement(sourceXmlDocument)

        If ocElement IsNot Nothing Then
            If ocElement IsNot Nothing Then
                Dim stateElement As XElement = GetSubElementByName(ocElement, "_State")

                If stateElement IsNot Nothing Then
                    Dim serieElement As XElement = GetSubElementByName(stateElement, "_Serie")
                    ' _txtSerieText-Property: {TVR112 NS mit 2P rnS ProgLon WO ExD}.NewOrdercode.Serie
                    Dim serieOrigOc As String = serieElement.Value
                    ' Value: {TVR 112 NS mit 2P rnS ProgLon WO ExD}
                    Dim serieName As String = String.Empty

                    ' If the current helper maps the order code to a series, the stored series
                    ' element is rewritten before deserialising; "TAKE_ORIGINAL" keeps the stored
                    ' series.
                    CurrentConverterHelper.TryGetOrigSerieBySerie(sourceProductItemOrderCode, serieName)

                    If Not serieName.Equals("TAKE_ORIGINAL") Then
                        serieElement.SetValue(serieName)
                    End If
                End If
            End If
        End If

        ' Daten deserialisieren
        Dim data As LabControlData = Nothing

        ' A failed deserialisation is swallowed; data stays Nothing, the method returns an empty
        ' string, and the cached fields keep their earlier values.
        Try
            data = projectservice.Load(Of LabControlData)(sourceXmlDocument)
            _origData = data

        Catch ex As Exception

        End Try

        Dim sb As StringBuilder = New StringBuilder

        If data IsNot Nothing Then
            sb.Append($"{data.OrderCode.DisplaySerie}x")

            Dim origOrderCode As IOrderCode = CType(data.OrderCode, OrdercodeAdapter).NewOrdercode
            _origOrderCode = origOrderCode

            ' Parts 0 to 6 are appended as option presentations, each followed by "x", with "/"
            ' after each part. For example, series "S" with options "A" and "B" in part 0 gives
            ' "SxAxBx/", which becomes "SxAxB/" below.
            For i As Integer = 0 To 6 Step 1
                For Each option1 In origOrderCode.GetPart(i).GetOptions()
                    sb.Append(option1.CurrentSignature.Presentation)
                    sb.Append("x")
                Next

                sb.Append("/")
            Next

            ' Repeated replacing also removes runs of "x" before a slash, so "xx/" becomes "/"
            ' over two passes.
            While sb.ToString.Contains("x/")
                sb.Replace("x/", "/")
            End While

        End If

        Return sb.ToString
    End Function

    ''' <summary>
    ''' Walks the stored leaf states under _State/_leafStates/_items. The root leaf with a nil
    ''' parent and key "08" sets the state of part "08" and the parent key. Later leaves with that
    ''' parent key fill the part "08" options with values and states. Top-level volume-flow elements
    ''' then override options "01" to "03".
    ''' </summary>
    Private Sub CompleteOrderCode(ByRef targetOC As OC.OrderCode, ByVal sourceXmlDocument As XDocument)
        Dim volume As Double
        Dim ocElement As XElement = GetOCElement(sourceXmlDocument)
        Dim state1 As AccessState = AccessState.NotRelevant
        Dim state2 As AccessState = AccessState.NotRelevant

        Try

            If ocElement IsNot Nothing Then
                Dim stateElement As XElement = GetSubElementByName(ocElement, "_State")

                If stateElement IsNot Nothing Then
                    Dim leafStates As XElement = GetSubElementByName(stateElement, "_leafStates")

                    If leafStates IsNot Nothing Then
                        Dim items As XElement = GetSubElementByName(leafStates, "_items")

                        If items IsNot Nothing Then
                            ' Alle anyType-Elemente abrufen
                            Dim anytypes As IEnumerable(Of XElement) = Extensions.XmlDocuments.GetSubElementsByName(items, "anyType")

                            'Orderlookup Dictionary with KeyLeaf
                            Dim orderLookup As New Dictionary(Of String, XElement)
                            Dim parentKeyOptionLab As String = String.Empty

                            ' Durchgehen und Werte zuweisen

                            For Each itemElement As XElement In anytypes

                                Dim xetriebeleaf As XElement = (From x In Extensions.XmlDocuments.GetSubElementsByName(itemElement, "_KeyParent")
                                                                Where x.Attributes.FirstOrDefault.Name.LocalName.Equals("nil")
                                                                ).FirstOrDefault

                                ' First time parentKeyOptionLab is still empty, cause is set by the Xetriebefamily '
                                If Not String.IsNullOrEmpty(parentKeyOptionLab) Then
                                    If Extensions.XmlDocuments.GetSubElementsByName(itemElement, "_KeyParent")?.Attributes?.FirstOrDefault?.Value.Equals(parentKeyOptionLab) Then

                                        Dim keyLeaf As String = Extensions.XmlDocuments.GetSubElementsByName(itemElement, "_KeyLeaf").Value
                                        Dim tmp As XElement = Nothing

                                        orderLookup.TryGetValue(keyLeaf, tmp)
                                        If tmp IsNot Nothing Then
                                            orderLookup.Add(keyLeaf, itemElement)
                                        End If
                                        Dim preSelected As IEnumerable(Of XElement) = Extensions.XmlDocuments.GetSubElementsByName(itemElement, "_Presentation")

                                        If preSelected IsNot Nothing Then
                                            Try
                                                If Not String.IsNullOrEmpty(preSelected.Value) Then
                                                    ' Integer values of keys below 10 are divided by
                                                    ' 3.6, so 360 becomes 100. A value that is not an
                                                    ' integer is written as raw text by the Catch below.
                                                    If Integer.Parse(keyLeaf) < 10 Then
                                                        volume = Integer.Parse(preSelected.Value) / 3.6
                                                    Else
                                                        volume = Integer.Parse(preSelected.Value)
                                                    End If
                                                    targetOC.GetPart("08").GetOption(keyLeaf).SetCurrentSignatureValue(volume, True)
                                                End If
                                            Catch ex As Exception
                                                targetOC.GetPart("08").GetOption(keyLeaf).SetCurrentSignatureValue(preSelected.Value, True)
                                            End Try
                                        End If

                                        If keyLeaf <> String.Empty Then
                                            ' The leaf's state text is mapped through GetState, so
                                            ' unknown text becomes NotRelevant.
                                            state2 = GetState(Extensions.XmlDocuments.GetSubElementsByName(itemElement, "_StateLeaf").FirstOrDefault.Value)
                                            targetOC.GetPart("08").GetOption(keyLeaf).SetState(state2)
                                        End If
                                    End If
                                End If

                                ' Marks the part "08" root leaf; the first attribute of its
                                ' _KeyLeaf becomes the parent key that later child leaves are
                                ' matched against.
                                If xetriebeleaf IsNot Nothing AndAlso Extensions.XmlDocuments.GetSubElementsByName(itemElement, "_KeyLeaf").Value.Equals("08") Then
                                    parentKeyOptionLab = Extensions.XmlDocuments.GetSubElementsByName(itemElement, "_KeyLeaf").Attributes.FirstOrDefault.Value
                                    Dim tmp As String = Extensions.XmlDocuments.GetSubElementsByName(itemElement, "_StateLeaf").FirstOrDefault.Value

                                    state1 = GetState(tmp)
                                    targetOC.GetPart("08").SetState(state1)
                                End If
                            Next


                        End If
                    End If
                End If
            End If
        Catch ex As Exception

        End Try

        ' Value on the element sequence gives the first match's text, or Nothing when the element
        ' is missing, so the checks below skip absent elements as well as "NaN".
        Dim volumeflowMin As String = Extensions.XmlDocuments.GetSubElementsByName(sourceXmlDocument.Root, "_VolumeFlowMin").Value
        Dim volumeFlow2 As String = Extensions.XmlDocuments.GetSubElementsByName(sourceXmlDocument.Root, "_VolumeFlow2").Value
        Dim volumeFlowMax As String = Extensions.XmlDocuments.GetSubElementsByName(sourceXmlDocument.Root, "_VolumeFlowMax").Value

        'Volumenstromwerte unterschlagen in OC
        If volumeflowMin IsNot Nothing AndAlso volumeflowMin <> "NaN" Then
            ' A decimal comma is turned into a point before parsing with the invariant culture, so
            ' "12,5" is written as 12.5.
            targetOC.GetPart("08").GetOption("01").SetCurrentSignatureValue(Double.Parse(volumeflowMin.Replace(",", ".").ToString, System.Globalization.CultureInfo.InvariantCulture), True)
        End If
        If volumeFlow2 IsNot Nothing AndAlso volumeFlow2 <> "NaN" Then
            targetOC.GetPart("08").GetOption("02").SetCurrentSignatureValue(Double.Parse(volumeFlow2.Replace(",", ".").ToString, System.Globalization.CultureInfo.InvariantCulture), True)
        End If
        If volumeFlowMax IsNot Nothing AndAlso volumeFlowMax <> "NaN" Then
            targetOC.GetPart("08").GetOption("03").SetCurrentSignatureValue(Double.Parse(volumeFlowMax.Replace(",", ".").ToString, System.Globalization.CultureInfo.InvariantCulture), True)
        End If


        ' Part "05" option "03" re-applies its rules, so selections that depend on the values just
        ' written are evaluated again.
        DirectCast(targetOC.GetPart("05").GetOption("03"), ISegmentView).ForceRules(True)


    End Sub

    ''' <summary>
    ''' Maps the stored state text to AccessState; any text not listed, including Nothing, gives
    ''' NotRelevant.
    ''' </summary>
    Private Function GetState(ByVal state As String) As AccessState

        Dim result As AccessState = CYSADEX.Core.Model.Enumeration.AccessState.NotRelevant

        Select Case state

            Case "RelevantNotChangeable"
                result = CYSADEX.Core.Model.Enumeration.AccessState.RelevantNotChangeable
            Case "RelevantChangeable"
                result = CYSADEX.Core.Model.Enumeration.AccessState.RelevantChangeable
            Case "Hidden"
                result = CYSADEX.Core.Model.Enumeration.AccessState.Hidden
            Case "NotRelevantChangeable"
                result = CYSADEX.Core.Model.Enumeration.AccessState.NotRelevantChangeable
            Case "NotRelevant"
                result = CYSADEX.Core.Model.Enumeration.AccessState.NotRelevant

        End Select

        Return result
    End Function

    ''' <summary>
    ''' Runs the version lookup on a new converter, so the state of the converter that calls it is
    ''' not used.
    ''' </summary>
    Public Shared Function GetVersionToUpgradeForWizardSubItem(ByVal sourceProductItem As IProductItem, ByRef versionsToUpgrade As Dictionary(Of SerieLegacy, String), ByVal sourceXmlDocument As XDocument) As IEnumerable(Of String)
        Dim converter As New LabControlConverter()

        Return converter.GetVersionNumberToUpgrade(sourceProductItem, versionsToUpgrade, sourceXmlDocument)
    End Function


End Class
