' Converts a legacy order code string into settings on a target order code, leaving series lookup,
' product data creation and per-item conversion to subclasses. In UpdateTargetOrdercode,
' GetOrigSerie gives the source series name, IOCService loads that series' order code definition,
' RemoveSerieNameFromOC strips the alias prefix, and the rest is split on OrigOCSeparator into one
' segment per part. Each segment is then matched against the source signatures of the relevant
' options, and each match sets the current signature of a target part and option.
' GetSerieIdBySerie and GetSerieIdBySerieAlias resolve series ids through the ISerieRepository
' taken from the service locator.
Imports System.Collections.Generic
Imports System.Linq
Imports System.Text.RegularExpressions
Imports System.Xml.Linq
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.OC
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Model.Projects
Imports CYSADEX.Data.DataAccess.Interfaces
Imports CYSADEX.Data.DataConditions.Implementations
Imports CYSADEX.Data.Models
Imports CSL = CommonServiceLocator.ServiceLocator
Imports NLog

''' <summary>
''' Base class to convert legacy projects.
''' </summary>
Public MustInherit Class ConverterBaseCYSADEX3
    Inherits AbstractProjectItemConverter

#Region "Protected Members"

    ''' <summary>
    ''' Gets the target series id by source series id
    ''' </summary>
    ''' <param name="sourceOrdercode">Serie Name or Serie Name/Opt1/Wert1/Opt2/Wert2/..</param>
    ''' <returns>Id as integer or nothing if not found</returns>
    Protected MustOverride Function GetTargetSerieId(sourceOrdercode As String) As Integer

    ''' <summary>
    ''' Gets the source series nam
    ''' </summary>
    ''' <param name="sourceOrdercode">Serie Name or Serie Name/Opt1/Wert1/Opt2/Wert2/..</param>
    ''' <returns>Series Name as string or nothing if not found</returns>
    Protected MustOverride Function GetOrigSerie(sourceOrdercode As String) As String

    ''' <summary>
    ''' sourceOrdercode is ByRef, so an implementation can replace the caller's order code string;
    ''' the event list has the same type the generic VisitConvertibleProjectItems(Of S) hands
    ''' through as its bag.
    ''' </summary>
    Protected MustOverride Sub ConvertProjectItem(item As IItem, ByRef sourceOrdercode As String, sourceXmlDocument As XDocument, target As IProductData, souvenirBag As List(Of ConversionEvent))

    Protected MustOverride Function CreateProductData(sourceProductItem As IProductItem, targetSerieId As Integer) As IProductData

    Private Shared ReadOnly Log As ILogger = LogManager.GetLogger(GetType(ConverterBaseCYSADEX3).FullName)
    Private Shared ReadOnly LogTypeName As String = "ConverterBaseCYSADEX3"

    ''' <summary>
    ''' Only the helper list is created here; _ConversionEvents stays Nothing until something
    ''' assigns it.
    ''' </summary>
    Public Sub New()
        Me._ConverterHelpers = New List(Of IConverterHelper)
    End Sub

    Protected Property CurrentSerie As String
    Protected Property OrigSerie As String
    Protected _ConverterHelpers As List(Of IConverterHelper)
    Protected _ConversionEvents As List(Of ConversionEvent)
    Protected writeOutputData As Boolean
    Protected extendedOutputData As Boolean
    Protected Property ConverterHelpers() As List(Of IConverterHelper)
        Get
            Return _ConverterHelpers
        End Get
        Set(ByVal value As List(Of IConverterHelper))
            _ConverterHelpers = value
        End Set
    End Property
    ''' <summary>
    ''' The default "/" matches the documented source form "Serie Name/Opt1/Wert1/..."; subclasses
    ''' change the splitting by overriding OrigOCSeparator.
    ''' </summary>
    Private Myseperators() As Char = {"/"c}
    Protected Overridable ReadOnly Property OrigOCSeparator As Char()
        Get
            Return Myseperators
        End Get
    End Property

    ''' <summary>
    ''' Get serieId of serie name
    ''' </summary>
    ''' <param name="serie"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function GetSerieIdBySerie(serie As String) As Integer

        ' If no row matches, SingleOrDefault gives Nothing and the next line throws; if more than
        ' one row matches, SingleOrDefault itself throws, so the series name must be unique.
        Dim serieEntry As SerieLegacy = CSL.Current.GetInstance(Of ISerieRepository).Where(New EqualCondition(SerieLegacy.Column.Serie, serie)).SingleOrDefault

        If serieEntry Is Nothing Then Throw New InvalidOperationException()
        Return serieEntry.SerieID

    End Function
    ''' <summary>
    ''' Get serieId from serieAlias
    ''' </summary>

    Protected Function GetSerieIdBySerieAlias(serieAlias As String) As Integer

        ' Same lookup rule as GetSerieIdBySerie, but matched on the alias column.
        Dim serieEntry As SerieLegacy = CSL.Current.GetInstance(Of ISerieRepository).Where(New EqualCondition(SerieLegacy.Column.SerieAlias, serieAlias)).SingleOrDefault

        If serieEntry Is Nothing Then Throw New InvalidOperationException()
        Return serieEntry.SerieID

    End Function

    ''' <summary>
    ''' Updates targetOrdercode from sourceOC by sourceXmlDocument
    ''' </summary>
    Protected Overridable Function UpdateTargetOrdercode(sourceOrdercode As String, sourceXmlDocument As XDocument, targetOrdercode As OC.OrderCode, ByRef infoText As String) As Boolean

        Dim origSerieName = ""
        ' origSerieName is empty at this point, so the name always comes from
        ' GetOrigSerie(sourceOrdercode).
        origSerieName = If(Not String.IsNullOrEmpty(origSerieName), origSerieName, Me.GetOrigSerie(sourceOrdercode))
        Dim origOC As IOrderCode
        Dim isFound As Boolean = False
        Dim allOk As Boolean = True
        Dim tempTargetOrdercode As Model.OC.OrderCode = targetOrdercode
        origOC = CSL.Current.GetInstance(Of Core.Service.IOCService).GetOrdercode(origSerieName, True, True, False)
        sourceOrdercode = RemoveSerieNameFromOC(sourceOrdercode, origOC)
        ' Example: "ABC/X-1/Y" with alias "ABC" and separator "/" becomes "X-1/Y", which splits
        ' into ["X-1","Y"]; TrimStart drops any leading separators so the first segment isn't
        ' empty.
        Dim vals = New List(Of String)(sourceOrdercode.TrimStart(OrigOCSeparator).Split(OrigOCSeparator))
        'ocsegs Anzahl ist immer gleich wie Parts Anzahl
        For Each origPart As IOrderCodePart In origOC.GetParts().Where(Function(x) x.GenConvRelevant)
            Dim par As New SyntaxParser
            Dim optSegmentCount As Integer
            Dim targetPartKey As String = origPart.Key
            Dim targetOptionKey As String = String.Empty
            ' Part keys must be numeric: key "01" reads segment 0. A non-numeric key makes
            ' Convert.ToInt16 throw.
            Dim partSegment = Convert.ToInt16(origPart.Key) - 1
            For Each origOption As IOrderCodeOption In origPart.GetOptions().Where(Function(x) x.GenConvRelevant)
                targetOptionKey = origOption.Key
                isFound = False
                For Each origSignature As ISignature In origOption.GetSignatures()
                    ' targetOptionKey is reset to the source option for every signature, while
                    ' targetPartKey is reset only once per part.
                    targetOptionKey = origOption.Key
                    If Not String.IsNullOrWhiteSpace(origSignature.GenConvTargetReference) Then
                        ' A non-blank GenConvTargetReference lets the parser redirect the value to
                        ' another target part and option.
                        par.ParseTargetPartAndOption(origSignature.GenConvTargetReference, tempTargetOrdercode, targetPartKey, targetOptionKey)
                    End If



                    Dim separator As String
                    separator = origOption.PreCharacter
                    Dim listOfValTemp As New List(Of String)
                    'If su gefordert dann teile den wert in mehere values auf
                    If partSegment < vals.Count Then

                        ' Only the first character of PreCharacter is used as the split character.
                        ' Example: segment "X-1" with PreCharacter "-" gives ["X","1"].
                        If Not String.IsNullOrEmpty(separator) Then
                            For Each item In vals(partSegment).Split(separator(0))
                                listOfValTemp.Add(item)
                            Next
                        Else
                            listOfValTemp.Add(vals(partSegment))
                        End If
                    End If

                    ' Multiselect rule: if the split count equals the part's OptionsCount, the
                    ' value at index i is tried only by the option whose key is i+1. With 2
                    ' options and ["X","1"], option "01" checks "X" and option "02" checks "1".
                    ' Otherwise every value is tried against every option.
                    For optSegmentCount = 0 To listOfValTemp.Count - 1
                        'wenn es sich nicht um einen Multiselect handelt oder die Value zugehörig ist zur Optionstelle
                        If listOfValTemp.Count <> (CType(origOption.Parent, OC.OrderCodePart)).OptionsCount OrElse (optSegmentCount + 1 = Convert.ToInt16(origOption.Key)) Then
                            ' A value matches when it equals the signature key as written or in
                            ' upper case.
                            If listOfValTemp(optSegmentCount).Equals(origSignature.SignaturKey) OrElse listOfValTemp(optSegmentCount).Equals(origSignature.SignaturKey.ToUpper) Then
                                Dim res = par.EvaluatePresentation(origSignature.GenConvPresentation, tempTargetOrdercode)
                                ' A "DYNAMIC" prefix from the presentation means the rest is a
                                ' free value, set as a dynamic signature value rather than as a
                                ' static signature.
                                If res.StartsWith("DYNAMIC") Then
                                    res = res.Replace("DYNAMIC", "")
                                    tempTargetOrdercode.GetPart(targetPartKey).GetOption(targetOptionKey).SetCurrentSignatureValue(res, True)
                                    isFound = True
                                Else
                                    'versuch zuerst ob es sich um eine statische Signatur handelt ansonsten handelt es sich um eine DynamicSignatur und muss nichts weiter unternommen werden
                                    Try
                                        ' A static signature is taken only when it is Selectable;
                                        ' otherwise isFound stays False, so later signatures and
                                        ' then the default are tried.
                                        If tempTargetOrdercode.GetPart(targetPartKey).GetOption(targetOptionKey).GetSignature(res).State = Enumeration.AccessStateSignature.Selectable Then
                                            tempTargetOrdercode.GetPart(targetPartKey).GetOption(targetOptionKey).SetCurrent(res)
                                            isFound = True
                                        Else
                                            isFound = False
                                        End If
                                        ' After the first exact match the segment loop is left,
                                        ' whether or not the signature was selectable.
                                        Exit For
                                    Catch ex As Exception
                                        ' Any exception marks the whole conversion as not fully
                                        ' OK, and isFound = True skips the default fallback for
                                        ' this option.
                                        allOk = False
                                        isFound = True
                                    End Try
                                End If
                            ElseIf origSignature.SignaturKey.StartsWith("Regex:") Then
                                ' The pattern is the signature key after "Regex:" is removed; this
                                ' branch is reached only when the value is not an exact key match.
                                Dim signatureRegex As New Regex(origSignature.SignaturKey.Replace("Regex:", String.Empty))
                                Dim matchList As MatchCollection = signatureRegex.Matches(listOfValTemp(optSegmentCount))

                                If matchList.Count > 0 Then
                                    ' Only the first match is used. SingleOrDefault throws if the
                                    ' target option holds several signatures with that key.
                                    Dim isSigExisting As ISignature = tempTargetOrdercode.GetPart(targetPartKey).GetOption(targetOptionKey).GetSignatures().SingleOrDefault(Function(sig) sig.SignaturKey = matchList(0).Value)

                                    ' When the presentation equals the signature key, the matched
                                    ' text itself becomes the target value instead of an evaluated
                                    ' presentation.
                                    If origSignature.GenConvPresentation.Equals(origSignature.SignaturKey) Then

                                        If isSigExisting IsNot Nothing Then
                                            tempTargetOrdercode.GetPart(targetPartKey).GetOption(targetOptionKey).SetCurrent(matchList(0).Value)
                                        Else
                                            tempTargetOrdercode.GetPart(targetPartKey).GetOption(targetOptionKey).SetCurrentSignatureValue(matchList(0).Value, True)
                                        End If
                                    Else
                                        Dim res = par.EvaluatePresentation(origSignature.GenConvPresentation, tempTargetOrdercode)
                                        If isSigExisting IsNot Nothing Then
                                            tempTargetOrdercode.GetPart(targetPartKey).GetOption(targetOptionKey).SetCurrent(res)
                                        Else
                                            tempTargetOrdercode.GetPart(targetPartKey).GetOption(targetOptionKey).SetCurrentSignatureValue(res, True)
                                        End If
                                    End If


                                    isFound = True
                                    Exit For
                                End If
                            End If
                        End If
                    Next
                    ' The first found signature ends the search for this option.
                    If isFound Then Exit For 'Dont look for additional signatures when found something 
                Next

                ' Options with no match fall back to the evaluated presentation of the source
                ' option's default signature; a failure there clears allOk and does not throw.
                If Not isFound Then 'Nothing found on regular way, then take default signature
                    Try
                        Dim sig As ISignature = origOption.GetSignatures().DefaultSignature
                        Dim res = par.EvaluatePresentation(sig.GenConvPresentation, tempTargetOrdercode)
                        tempTargetOrdercode.GetPart(targetPartKey).GetOption(targetOptionKey).SetCurrent(res)
                        isFound = True
                    Catch ex As Exception
                        allOk = False
                        isFound = True
                    End Try
                End If
            Next
        Next
        ' False only if an exception was caught while setting a static or default signature;
        ' unselectable signatures alone don't clear it.
        Return allOk
    End Function

    Protected Overridable Function IsValidForMarketArea(ocSerie As String, serieAlias As String) As Boolean
        ' Nothing converts to False for a Boolean, so the base always reports False unless a
        ' subclass overrides it.
        Return Nothing
    End Function

    Protected Overridable Function RemoveSerieNameFromOC(sourceOrdercode As String, origOC As IOrderCode) As String
        ' The alias separator is taken from part "01", option "01"; the definition must contain
        ' both keys.
        Dim seperator As String = origOC.GetPart("01").GetOption("01").PreCharacter
        ' The prefix is removed only when the code starts with alias plus separator. Example:
        ' alias "ABC", "ABC/X" gives "X", while "ABCX" is returned unchanged.
        If sourceOrdercode.StartsWith(origOC.SerieAlias + seperator) Then
            sourceOrdercode = sourceOrdercode.Substring((origOC.SerieAlias + seperator).Length)
        End If
        Return sourceOrdercode
    End Function

#End Region

End Class
