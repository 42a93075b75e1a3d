' Holds one configurable order code: an ordered list of parts (each with options), descriptive
' series and market data, additional info entries, search strategies for technical data, and VDI
' geometry data. Its text form is built by joining the relevant parts with each part's post
' character, then normalised and cached until a change marks it dirty. Rule application, cloning
' and deserialization go through the IOCService from the service locator. Changes are either
' raised at once or buffered in a pending list and flushed together, after which StateInitialized
' fires. Only the state object and the two VDI enumerations are data members, so deserialization
' rebuilds everything else from that state.
Imports System.Collections.ObjectModel
Imports System.Runtime.Serialization
Imports CommonServiceLocator
Imports CYSADEX.Core.Model.Constrain.Interfaces
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.IOC.Strategy
Imports CYSADEX.Core.Model.IState
Imports CYSADEX.Core.Service

Namespace Model.OC
    ''' <summary>
    ''' Order code model whose parts and options point back to it through SetRoot, so every part
    ''' added here is re-rooted to this instance.
    ''' </summary>
    <Serializable>
    <DataContract()>
    Public Class OrderCode
        Implements IOrderCode

        ''' <summary>
        ''' Free-form title/value/unit entries; cloning refills them from the technical data values.
        ''' </summary>
        Private _OrderCodeAdditionalInfos As List(Of IOrderCodeAdditionalInfo)
        ''' <summary>
        ''' Top-level parts in presentation order; the order decides the order of segments in
        ''' CurrentPresentation and in both regex builders.
        ''' </summary>
        Private _OrderCodeParts As List(Of IOrderCodePart)
        Private _Manufacturer As String
        Private _Serie As String
        Private _SerieAlias As String
        Private _SerieId As Integer
        Private _MarketArea As Integer
        Private _ProductType As String
        Private _PlugInName As String
        ''' <summary>
        ''' Maps a technical data name to the strategy that looks up its value; GetValue and
        ''' GetTechnicalDataNames read it, and clones share the same dictionary instance.
        ''' </summary>
        Private _SearchStrategies As Dictionary(Of String, ISearchStrategy(Of String, String))
        ''' <summary>
        ''' Buffer filled by AddToChanges and emptied by RaiseEventOnAllChanges after it has been
        ''' raised.
        ''' </summary>
        Private _changes As List(Of OrdercodeChangeInfo)
        ''' <summary>
        ''' Cached raw presentation, rebuilt by CurrentPresentation only while
        ''' _CurrentPresentationDirty is True; the flag starts True so the first read builds it.
        ''' </summary>
        Private _CurrentPresentation As String = Nothing
        Private _CurrentPresentationDirty As Boolean = True
        Private _ruleSetName As String
        Private _Version As String
        Private _VDI110Filename As String
        Private _VdiMainGeo As Integer?
        ''' <summary>
        ''' Backing list for the read-only view below; both are replaced together in InitData, so
        ''' other code must clear it in place rather than assign a new list.
        ''' </summary>
        Private _VdiReferences As List(Of String)
        Private _VdiReferencesReadOnly As ReadOnlyCollection(Of String)
        Private _OrderCodeSplitInfo As IOCSplitInfo
        Private _XBimCalculateSteps As Boolean?
        Private _ParentSeries As String
        Private _ParentOrdercode As String


        ''' <summary>
        ''' Serialized state from which OnDeserialized looks up the full order code through the
        ''' service.
        ''' </summary>
        <DataMember>
        Private _State As IOrdercodeState

        <DataMember>
        Private _VDIPart As Enumeration.VDIPart = Enumeration.VDIPart.Empty

        <DataMember>
        Private _VDICategory As Enumeration.VDICategory = Enumeration.VDICategory.Empty

        ''' <summary>
        ''' Friend so order codes are created inside this assembly; InitData makes the collections
        ''' usable before any part is added.
        ''' </summary>
        Friend Sub New()
            InitData()
        End Sub

        ''' <summary>
        ''' Recreates collections that are missing after deserialization, so OnDeserialized can read
        ''' Count without a null check.
        ''' </summary>
        Private Sub OnDeserializing()
            InitData()
        End Sub

        ''' <summary>
        ''' Captures the current state from the service into the serialized field; this is what
        ''' OnDeserialized later needs to rebuild the instance.
        ''' </summary>
        Public Sub OnSerialized() Implements IOrderCode.OnSerialized
            _State = ServiceLocator.Current.GetInstance(Of IOCService).GetState(Me, Nothing)
        End Sub

        ''' <summary>
        ''' Rebuilds an instance from its serialized state: the service returns the matching order
        ''' code, and only fields still null (or empty lists) are filled from it, while OrdercodeID
        ''' and SerieId are always overwritten.
        ''' </summary>
        Public Sub OnDeserialized() Implements IOrderCode.OnDeserialized
            If _State IsNot Nothing Then
                Dim ordercode As IOrderCode = ServiceLocator.Current.GetInstance(Of IOCService).GetOrdercode(_State)
                Me.OrdercodeID = ordercode.OrdercodeID

                If _CurrentPresentation Is Nothing Then _CurrentPresentation = ordercode.CurrentPresentation
                If _Manufacturer Is Nothing Then _Manufacturer = ordercode.Manufacturer
                ' For an Integer, Nothing means 0, so a market area of 0 counts as unset and is
                ' replaced.
                If _MarketArea = Nothing Then _MarketArea = ordercode.MarketArea
                If _ProductType Is Nothing Then _ProductType = ordercode.ProductType
                If _OrderCodeAdditionalInfos.Count = 0 Then _OrderCodeAdditionalInfos = ordercode.GetAdditionalInfos()
                ' Parts taken from the looked-up order code are re-rooted, together with their
                ' options, to this instance; the loops require them to be the concrete
                ' OrderCodePart and OrderCodeOption types.
                If _OrderCodeParts.Count = 0 Then
                    _OrderCodeParts = ordercode.GetParts()
                    For Each part As OrderCodePart In _OrderCodeParts
                        part.SetRoot(Me)
                        For Each option1 As OrderCodeOption In part.GetOptions()
                            option1.SetRoot(Me)
                        Next
                    Next
                End If
                If _PlugInName Is Nothing Then _PlugInName = ordercode.PlugInName
                If _ruleSetName Is Nothing Then _ruleSetName = ordercode.RuleSetName
                If _SearchStrategies Is Nothing Then _SearchStrategies = ordercode.SearchStrategies
                _SerieId = ordercode.SerieId
                If _Serie Is Nothing Then _Serie = ordercode.Serie
                If _SerieAlias Is Nothing Then _SerieAlias = ordercode.SerieAlias
                If _Version Is Nothing Then _Version = ordercode.Version
                If _VDI110Filename Is Nothing Then _VDI110Filename = ordercode.VDI110Filename
                If _ParentSeries Is Nothing Then _ParentSeries = ordercode.ParentSeries
                If _ParentOrdercode Is Nothing Then _ParentOrdercode = ordercode.ParentOrdercode
            End If
        End Sub

        ''' <summary>
        ''' Order matters: collections must exist before OnDeserialized reads their Count.
        ''' </summary>
        Public Sub OnDeserialization(sender As Object) Implements IOrderCode.OnDeserialization
            OnDeserializing()
            OnDeserialized()
        End Sub

        ''' <summary>
        ''' Lists are created only when missing, but the VDI data is always reset, so calling this
        ''' on a populated instance drops its main geometry and references.
        ''' </summary>
        Private Sub InitData()
            If _OrderCodeAdditionalInfos Is Nothing Then _OrderCodeAdditionalInfos = New List(Of IOrderCodeAdditionalInfo)
            If _OrderCodeParts Is Nothing Then _OrderCodeParts = New List(Of IOrderCodePart)
            If _changes Is Nothing Then _changes = New List(Of OrdercodeChangeInfo)

            _VdiMainGeo = Nothing
            _VdiReferences = New List(Of String)
            _VdiReferencesReadOnly = New ReadOnlyCollection(Of String)(_VdiReferences)
        End Sub

        Public Sub SetVDIPart(newPart As Enumeration.VDIPart) Implements IOrderCode.SetVDIPart
            ' Assigning an equal value is skipped, so repeated calls do nothing.
            If _VDIPart = newPart Then Exit Sub
            _VDIPart = newPart
        End Sub

        Public Sub SetVDICategory(newCategory As Enumeration.VDICategory) Implements IOrderCode.SetVDICategory
            If _VDICategory = newCategory Then Exit Sub
            _VDICategory = newCategory
        End Sub

        Public Sub SetXBimCalculateSteps(newValue As Boolean?) Implements IOrderCode.SetXBimCalculateSteps

            _XBimCalculateSteps = newValue
        End Sub

        ''' <summary>
        ''' Clears the list in place so the read-only view returned by VdiReferences stays attached
        ''' to it.
        ''' </summary>
        Friend Sub ResetVdi()
            _VdiMainGeo = Nothing
            _VdiReferences.Clear()
        End Sub

        Friend Sub SetVdiMainGeometryId(id As Integer)
            _VdiMainGeo = id
        End Sub

        Friend Sub AddVdiReferences(reference As List(Of String))
            _VdiReferences.AddRange(reference)
        End Sub

        ''' <summary>
        ''' Drops the split info and forces the next CurrentPresentation read to rebuild the text.
        ''' </summary>
        Friend Sub SetDirty()
            _OrderCodeSplitInfo = Nothing
            _CurrentPresentationDirty = True
        End Sub

        ''' <summary>
        ''' Marks the presentation dirty before raising, so handlers that read CurrentPresentation
        ''' see the rebuilt text; the same list goes to both events.
        ''' </summary>
        Friend Sub RaiseEventOnChanges(changes As List(Of OrdercodeChangeInfo))
            _CurrentPresentationDirty = True
            RaiseEvent Changed(Me, changes)
            RaiseEvent OrdercodeChanged(Me, New OrderCodeChangedEventArgs(changes))
        End Sub

        ''' <summary>
        ''' Copies series and rule set data from a state; Manufacturer, ProductType and other fields
        ''' are left as they are, and the version is kept unless the state carries one.
        ''' </summary>
        Friend Sub SetStateValues(ocState As IOrdercodeState)
            _MarketArea = ocState.MarketArea
            _ruleSetName = ocState.RuleSetName
            _SerieId = ocState.SerieId
            _Serie = ocState.Serie
            If Not ocState.GetVersion() Is Nothing Then _Version = ocState.GetVersion.ToString()
            _ParentSeries = ocState.ParentSeries
            _ParentOrdercode = ocState.ParentOrdercode
        End Sub

        ''' <summary>
        ''' Validates the text with System.Version before storing: "1.2.3" passes, while "1" or
        ''' "abc" throw and leave the stored version unchanged.
        ''' </summary>
        Friend Sub SetVersion(version As String)
            Try
                Dim testVersion = New Version(version)
            Catch ex As Exception
                Throw New Exception("Ungültige Version: " & version, ex)
            End Try

            _Version = version
        End Sub

        ''' <summary>
        ''' Buffers changes for a later RaiseEventOnAllChanges; a null list is ignored.
        ''' </summary>
        Friend Sub AddToChanges(changes As List(Of OrdercodeChangeInfo))
            If changes IsNot Nothing Then
                _changes.AddRange(changes)
            End If

        End Sub

        ''' <summary>
        ''' Flushes the buffered changes through both events and then clears that same list, so
        ''' handlers that keep it must copy it first; extra changes passed in go only to
        ''' OrdercodeChanged, and StateInitialized fires every time, even with nothing buffered.
        ''' </summary>
        Friend Sub RaiseEventOnAllChanges(Optional changes As IEnumerable(Of OrdercodeChangeInfo) = Nothing)
            _CurrentPresentationDirty = True
            If _changes.Count > 0 Then
                RaiseEvent Changed(Me, _changes)
                RaiseEvent OrdercodeChanged(Me, New OrderCodeChangedEventArgs(_changes))

                _changes.Clear()
            End If
            If changes IsNot Nothing AndAlso changes.Count > 0 Then
                RaiseEvent OrdercodeChanged(Me, New OrderCodeChangedEventArgs(changes))
            End If

            RaiseEvent StateInitialized(Me)
        End Sub

        ''' <summary>
        ''' Adds a top-level part: the root is this order code and the parent is cleared, since
        ''' parts directly under the order code have no parent part.
        ''' </summary>
        Friend Sub AddOrderCodePart(part As OrderCodePart)

            part.SetRoot(Me)
            part.SetParent(Nothing)
            _OrderCodeParts.Add(part)

        End Sub

        Friend Sub SetManufacturer(value As String)
            _Manufacturer = value
        End Sub

        Friend Sub SetMarketArea(value As Integer)
            _MarketArea = value
        End Sub

        Friend Sub SetSerieId(value As Integer)
            _SerieId = value
        End Sub

        Friend Sub SetSerie(value As String)
            _Serie = value
        End Sub

        Friend Sub SetSerieAlias(value As String)
            _SerieAlias = value
        End Sub


        Friend Sub SetProductType(value As String)
            _ProductType = value
        End Sub


        Friend Sub SetPlugInName(value As String)
            _PlugInName = value
        End Sub

        Friend Sub SetVDI110Filename(value As String)
            _VDI110Filename = value
        End Sub

        Friend Sub SetSearchStrategies(searchStrategies As Dictionary(Of String, ISearchStrategy(Of String, String)))
            _SearchStrategies = searchStrategies
        End Sub


        ''' <summary>
        ''' Events are not serialized, so subscribers must attach again after deserialization.
        ''' </summary>
        <NonSerialized>
        Public Event Changed As IOrderCode.ChangedEventHandler Implements IOrderCode.Changed

        <NonSerialized>
        Public Event StateInitialized As IOrderCode.StateInitializedEventHandler Implements IOrderCode.StateInitialized

        <NonSerialized>
        Public Event OrdercodeChanged As IOrderCode.OrdercodeChangedEventHandler Implements IOrderCode.OrdercodeChanged

        Public ReadOnly Property SearchStrategies() As Dictionary(Of String, ISearchStrategy(Of String, String)) Implements IOrderCode.SearchStrategies
            Get
                Return _SearchStrategies
            End Get
        End Property


        Public Property OrdercodeID As Integer Implements IOrderCode.OrdercodeID


        Public ReadOnly Property Version As String Implements IOrderCode.Version
            Get
                Return _Version
            End Get
        End Property

        Public ReadOnly Property RuleSetName As String Implements IOrderCode.RuleSetName
            Get
                Return _ruleSetName
            End Get
        End Property

        Public ReadOnly Property VDIPart As Enumeration.VDIPart Implements IOrderCode.VDIPart
            Get
                Return _VDIPart
            End Get
        End Property

        Public ReadOnly Property VDICategory As Enumeration.VDICategory Implements IOrderCode.VDICategory
            Get
                Return _VDICategory
            End Get
        End Property

        Public ReadOnly Property XBimCalculateSteps As Boolean? Implements IOrderCode.XBimCalculateSteps
            Get
                Return _XBimCalculateSteps
            End Get
        End Property


        ''' <summary>
        ''' Builds the text lazily, then normalises a copy: spaces removed, repeated slashes and
        ''' dashes collapsed, "-/" turned into "/", and trailing slashes trimmed. Example: "AB -/
        ''' C//D--/" becomes "AB-/C//D--/", then "AB-/C/D--/", then "AB/C/D--/", then "AB/C/D-/",
        ''' and finally "AB/C/D-".
        ''' </summary>
        Public ReadOnly Property CurrentPresentation As String Implements IOrderCode.CurrentPresentation
            Get
                If _CurrentPresentationDirty Then
                    _CurrentPresentation = CreateCurrentPresentation()
                    _CurrentPresentationDirty = False
                End If

                If _CurrentPresentation Is Nothing Then
                    Return String.Empty
                Else
                    Dim returnValue As String = _CurrentPresentation.Replace(" ", "")

                    While returnValue.Contains("//")
                        returnValue = returnValue.Replace("//", "/")
                    End While
                    While returnValue.Contains("-/")
                        returnValue = returnValue.Replace("-/", "/")
                    End While
                    ' The "/-" collapse is skipped when the plug-in name is "LabControl" or
                    ' "GENERIC_ADAPTER", so for those a dash right after a slash is kept.
                    While returnValue.Contains("/-") And Not PlugInName.Equals("LabControl") AndAlso Not PlugInName.Equals("GENERIC_ADAPTER")
                        returnValue = returnValue.Replace("/-", "/")
                    End While
                    While returnValue.Contains("--")
                        returnValue = returnValue.Replace("--", "-")
                    End While
                    Return returnValue.TrimEnd("/"c)
                End If
            End Get
        End Property

        ''' <summary>
        ''' Rebuilds from the parts on every call without using the cache, and only trims trailing
        ''' slashes, so spaces and repeated separators stay as the parts produce them.
        ''' </summary>
        Public ReadOnly Property CurrentPresentationUnmodified As String Implements IOrderCode.CurrentPresentationUnmodified
            Get
                Return CreateCurrentPresentation().TrimEnd("/"c)
            End Get
        End Property

        Public Function GetAdditionalInfos() As List(Of IOrderCodeAdditionalInfo) Implements IOrderCode.GetAdditionalInfos
            Return _OrderCodeAdditionalInfos
        End Function

        ''' <summary>
        ''' An index out of range gives Nothing instead of an exception.
        ''' </summary>
        Public Function GetPart(index As Integer) As IOrderCodePart Implements IOrderCode.GetPart
            If index >= 0 AndAlso index < _OrderCodeParts.Count Then
                Return _OrderCodeParts(index)
            End If
            Return Nothing
        End Function

        ''' <summary>
        ''' A null or empty key throws ArgumentException; SingleOrDefault returns Nothing when no
        ''' part matches and throws if two parts share the key.
        ''' </summary>
        Public Function GetPart(key As String) As IOrderCodePart Implements IOrderCode.GetPart
            If String.IsNullOrEmpty(key) Then Throw New ArgumentException()

            Return _OrderCodeParts.SingleOrDefault(Function(p) p.Key = key)
        End Function


        Public Function GetParts(type As PartType) As List(Of IOrderCodePart) Implements IOrderCode.GetParts
            Return Nothing
        End Function

        ''' <summary>
        ''' Returns the internal list itself, so changes made by the caller change this order code.
        ''' </summary>
        Public Function GetParts() As List(Of IOrderCodePart) Implements IOrderCode.GetParts
            Return _OrderCodeParts
        End Function

        ''' <summary>
        ''' Returns a new list holding the parts whose access state equals the given one.
        ''' </summary>
        Public Function GetParts(state As Enumeration.AccessState) As List(Of IOrderCodePart) Implements IOrderCode.GetParts
            Dim returnValue As New List(Of IOrderCodePart)
            returnValue.AddRange(_OrderCodeParts.Where(Function(p) p.AccessState = state))
            Return returnValue
        End Function

        ''' <summary>
        ''' Matches any of the given states; with no states passed, the result is empty.
        ''' </summary>
        Public Function GetParts(ParamArray states() As Enumeration.AccessState) As List(Of IOrderCodePart) Implements IOrderCode.GetParts
            Dim returnValue As New List(Of IOrderCodePart)
            returnValue.AddRange(_OrderCodeParts.Where(Function(p) states.Contains(p.AccessState)))
            Return returnValue
        End Function

        Public Function GetOptionByReference(reference As OrderCodeOptionReference) As IOrderCodeOption Implements IOrderCode.GetOptionByReference
            Return GetOptionByReference(reference.PartKey, reference.OptionKey)
        End Function

        ''' <summary>
        ''' Nothing when the part key is unknown; an empty part key throws in GetPart.
        ''' </summary>
        Public Function GetOptionByReference(partKey As String, optionKey As String) As IOrderCodeOption Implements IOrderCode.GetOptionByReference
            Dim part As IOrderCodePart = GetPart(partKey)
            If part Is Nothing Then Return Nothing
            Return part.GetOption(optionKey)
        End Function

        Public ReadOnly Property Manufacturer As String Implements IOrderCode.Manufacturer
            Get
                Return _Manufacturer
            End Get
        End Property

        Public ReadOnly Property MarketArea As Integer Implements IOrderCode.MarketArea
            Get
                Return _MarketArea
            End Get
        End Property

        Public ReadOnly Property PartsCount() As Integer Implements IOrderCode.PartsCount
            Get
                Return _OrderCodeParts.Count
            End Get
        End Property

        Public ReadOnly Property SerieId As Integer Implements IOrderCode.SerieId
            Get
                Return _SerieId
            End Get
        End Property

        Public ReadOnly Property Serie As String Implements IOrderCode.Serie
            Get
                Return _Serie
            End Get
        End Property

        Public ReadOnly Property SerieAlias As String Implements IOrderCode.SerieAlias
            Get
                Return _SerieAlias
            End Get
        End Property

        Public ReadOnly Property ProductType As String Implements IOrderCode.ProductType
            Get
                Return _ProductType
            End Get
        End Property

        Public ReadOnly Property PlugInName As String Implements IOrderCode.PlugInName
            Get
                Return _PlugInName
            End Get
        End Property

        ''' <summary>
        ''' Beinhaltet die zum Ordercode zugehörige VDI110-Datei
        ''' </summary>
        Public ReadOnly Property VDI110Filename As String Implements IOrderCode.VDI110Filename
            Get
                Return _VDI110Filename
            End Get
        End Property

        ''' <summary>
        ''' Reads the nullable value directly, so it throws until SetVdiMainGeometryId has set an id
        ''' after InitData or ResetVdi.
        ''' </summary>
        Public ReadOnly Property VdiMainGeo As Integer Implements IOrderCode.VdiMainGeo
            Get
                Return _VdiMainGeo.Value
            End Get
        End Property

        ''' <summary>
        ''' The same read-only wrapper instance is returned each time, and it reflects later changes
        ''' to the backing list.
        ''' </summary>
        Public ReadOnly Property VdiReferences() As ReadOnlyCollection(Of String) Implements IOrderCode.VdiReferences
            Get
                Return _VdiReferencesReadOnly
            End Get
        End Property


        ''' <summary>
        ''' The dictionary indexer throws KeyNotFoundException for an unknown name; a name whose
        ''' stored strategy is Nothing gives Nothing, and otherwise the strategy is asked for the
        ''' first match of that same name.
        ''' </summary>
        Public Function GetValue(propertyName As String) As String Implements IOrderCode.GetValue
            Dim search As ISearchStrategy(Of String, String) = _SearchStrategies(propertyName)
            Dim returnValue As String = Nothing
            If search IsNot Nothing Then
                returnValue = search.FindFirst(propertyName)
            End If

            Return returnValue
        End Function

        ''' <summary>
        ''' Returns the live key collection of the shared dictionary, not a copy.
        ''' </summary>
        Public Function GetTechnicalDataNames() As Dictionary(Of String, ISearchStrategy(Of String, String)).KeyCollection _
            Implements IOrderCode.GetTechnicalDataNames
            Return _SearchStrategies.Keys
        End Function


        Public Sub ClearOrderCodeAdditionalInfo() Implements IOrderCode.ClearOrderCodeAdditionalInfo
            _OrderCodeAdditionalInfos.Clear()
        End Sub

        ''' <summary>
        ''' Iterates over a ToList snapshot, so removing entries from the list during the loop is
        ''' allowed.
        ''' </summary>
        Public Sub ClearOrderCodeAdditionalUnitInfo()
            For Each info As IOrderCodeAdditionalInfo In _OrderCodeAdditionalInfos.Where(Function(e) e.Title = "Unit").ToList()
                _OrderCodeAdditionalInfos.Remove(info)
            Next
        End Sub

        Public Sub AddOrderCodeAdditionalInfo(title As String, value As String, unit As String) Implements IOrderCode.AddOrderCodeAdditionalInfo
            _OrderCodeAdditionalInfos.Add(New OrderCodeAdditionalInfo(title, value, unit))
        End Sub

        Public Function GetOrderCodeAdditionalInfo() As List(Of IOrderCodeAdditionalInfo)
            Return _OrderCodeAdditionalInfos
        End Function


        ''' <summary>
        ''' Sets the rule set only the first time, when none is stored and the new name is not
        ''' empty, and then runs the init rules; for example, "A" on an empty order code returns
        ''' True, while a later "B" returns False.
        ''' </summary>
        Public Function SetRuleSetName(ruleSetName As String) As Boolean Implements IOrderCode.SetRuleSetName
            If String.IsNullOrEmpty(_ruleSetName) AndAlso Not String.IsNullOrEmpty(ruleSetName) Then
                _ruleSetName = ruleSetName
                Me.ApplyInitRules()
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Counterpart of SetRuleSetName: it acts only when a rule set is already stored and the
        ''' new name differs, then reapplies the init rules.
        ''' </summary>
        Public Function ChangeRuleSetName(ruleSetName As String) As Boolean Implements IOrderCode.ChangeRuleSetName
            If Not String.IsNullOrEmpty(_ruleSetName) AndAlso Not _ruleSetName.Equals(ruleSetName) Then
                _ruleSetName = ruleSetName
                Me.ApplyInitRules()
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Accepts only the literal "VDI" and replaces any rule set already stored before running
        ''' the init rules.
        ''' </summary>
        Public Function SetRuleSetNameVDI(ruleSetName As String) As Boolean
            If ruleSetName = "VDI" Then
                _ruleSetName = ruleSetName
                Me.ApplyInitRules()
                Return True
            Else
                Return False
            End If
        End Function

        Public Property ParentSeries As String Implements IOrderCode.ParentSeries
            Get
                Return _ParentSeries
            End Get
            Set(value As String)
                _ParentSeries = value
            End Set
        End Property

        Public Property ParentOrdercode As String Implements IOrderCode.ParentOrdercode
            Get
                Return _ParentOrdercode
            End Get
            Set(value As String)
                _ParentOrdercode = value
            End Set
        End Property

        Public ReadOnly Property SplitInfo As IOCSplitInfo Implements IOrderCode.SplitInfo
            Get
                Return _OrderCodeSplitInfo
            End Get
        End Property

        ''' <summary>
        ''' An info without entries is stored as Nothing, so SplitInfo is either Nothing or holds
        ''' entries.
        ''' </summary>
        Public Sub SetSplitInfo(info As IOCSplitInfo) Implements IOrderCode.SetSplitInfo
            If info Is Nothing OrElse Not info.HasInfos Then
                _OrderCodeSplitInfo = Nothing
            Else
                _OrderCodeSplitInfo = info
            End If
        End Sub

        ''' <summary>
        ''' Flattens the options of all parts, in part order, into a new list.
        ''' </summary>
        Public Function GetAllOptions() As List(Of IOrderCodeOption) Implements IOrderCode.GetAllOptions
            Dim options As New List(Of IOrderCodeOption)
            For Each part As IOrderCodePart In _OrderCodeParts
                options.AddRange(part.GetOptions())
            Next
            Return options
        End Function

        ''' <summary>
        ''' Joins the parts that are not NotRelevant or NotRelevantChangeable. The separator placed
        ''' before a part is the post character of the last included part, and a skipped part
        ''' neither adds text nor changes the separator. Example: A (post "-"), B not relevant (post
        ''' "/"), C gives "A-C", and C's own post character is never appended.
        ''' </summary>
        Private Function CreateCurrentPresentation() As String
            Dim returnValue As String = String.Empty
            Dim separator As String = String.Empty

            For i As Integer = 0 To _OrderCodeParts.Count - 1
                If _OrderCodeParts(i).AccessState <> Enumeration.AccessState.NotRelevant And _
                _OrderCodeParts(i).AccessState <> Enumeration.AccessState.NotRelevantChangeable Then
                    returnValue = returnValue & separator
                    returnValue = returnValue & _OrderCodeParts(i).CurrentPresentation
                    separator = _OrderCodeParts(i).PostCharacter
                End If
            Next
            Return returnValue
        End Function


        ''' <summary>
        ''' Uses the same part selection and joining as CreateCurrentPresentation, but with each
        ''' part's regex; slashes are trimmed at both ends and the result is anchored with ^ and $.
        ''' </summary>
        Friend Function CreateRegex(omitReferences As List(Of OrderCodeOptionReference)) As String Implements IOrderCode.CreateRegex
            Dim part As String = String.Empty
            Dim separator As String = String.Empty
            For Each p As IOrderCodePart In _OrderCodeParts
                If p.AccessState <> Enumeration.AccessState.NotRelevant AndAlso _
                    p.AccessState <> Enumeration.AccessState.NotRelevantChangeable Then
                    part = part & separator
                    part = part & p.CreateRegex(omitReferences)
                    separator = p.PostCharacter
                End If
            Next
            Return String.Format("^{0}$", part.Trim("/"c))
        End Function

        ''' <summary>
        ''' Includes every part whatever its access state, and joins them with an optional slash.
        ''' Each part except the last sets "/" as the separator, which is emitted as "/?" before the
        ''' next part, so parts with regexes r1, r2, r3 give "^r1/?r2/?r3$".
        ''' </summary>
        Public Function CreateGenericRegex(omitReferences As List(Of OrderCodeOptionReference)) As String Implements IOrderCode.CreateGenericRegex
            Dim part As String = String.Empty
            Dim separator As String = String.Empty
            Dim start As Boolean = True
            For Each p As IOrderCodePart In _OrderCodeParts
                If separator <> String.Empty Then part = part & separator & "?"
                part = part & p.CreateGenericRegex(omitReferences)
                Dim index = _OrderCodeParts.FindIndex(Function(x) x.Key = p.Key)
                If index < _OrderCodeParts.Count - 1 Then
                    separator = "/"
                Else
                    separator = ""
                End If
            Next

            Return String.Format("^{0}$", part.Trim("/"c))
        End Function


        ''' <summary>
        ''' Needs the service behind IOCService to be the concrete OCService, because of the cast.
        ''' Each init rule for this id and rule set is applied to this instance, and all their
        ''' changes are raised together in one RaiseEventOnChanges call.
        ''' </summary>
        Friend Sub ApplyInitRules() Implements IOrderCode.ApplyInitRules
            Dim changes As New List(Of OrdercodeChangeInfo)
            Dim rules As IEnumerable(Of IRule) = CType(ServiceLocator.Current.GetInstance(Of IOCService), OCService) _
                .GetInitRules(OrdercodeID, RuleSetName) _
                .Select(Function(rule) rule)
            For Each rule As IRule In rules
                changes.AddRange(rule.Apply(Me))
            Next
            Me.RaiseEventOnChanges(changes)
        End Sub

        ''' <summary>
        ''' Lighter copy: parts are copied with ClonePartWithTools, the parent series and parent
        ''' order code are not copied, and no selection adaptation runs. The search strategies
        ''' dictionary is shared, not copied.
        ''' </summary>
        Public Function CloneOnlyForTools() As Object Implements IOrderCode.CloneOnlyForTools
            Dim returnValue As OrderCode = New OrderCode With {.OrdercodeID = OrdercodeID,
                 ._PlugInName = _PlugInName,
                 ._Manufacturer = Manufacturer,
                 ._MarketArea = MarketArea,
                 ._ProductType = ProductType,
                 ._SerieId = SerieId,
                 ._Serie = Serie,
                 ._SerieAlias = SerieAlias,
                 ._ruleSetName = RuleSetName,
                 ._VDI110Filename = VDI110Filename,
                 ._Version = Version,
                 ._VDIPart = _VDIPart,
                 ._VDICategory = _VDICategory,
                 ._XBimCalculateSteps = _XBimCalculateSteps}
            Me.CopyOrdercodePartsForTools(returnValue)
            returnValue.SetSearchStrategies(_SearchStrategies)

            ' The clone's additional infos are rebuilt from the technical data values with an
            ' empty unit, not copied from this instance; every name must resolve to a non-null
            ' value, since String.Copy rejects null.
            For Each technicalDataName As String In GetTechnicalDataNames()
                Dim value As String = String.Copy(GetValue(technicalDataName))
                Dim key As String = String.Copy(technicalDataName)
                returnValue.AddOrderCodeAdditionalInfo(key, value, "")
            Next

            Return returnValue
        End Function

        ''' <summary>
        ''' Any failure while copying a part is wrapped in a general exception whose inner exception
        ''' is the original error.
        ''' </summary>
        Private Sub CopyOrdercodePartsForTools(oc As OrderCode)
            For Each part As OrderCodePart In _OrderCodeParts
                Try
                    Dim clonedPart As OrderCodePart = CType(part.ClonePartWithTools(), OrderCodePart)
                    oc.AddOrderCodePart(clonedPart)
                    clonedPart.SetRoot(oc)
                Catch ex As Exception
                    Throw New Exception("Ordercode-Clone Error", ex)
                End Try
            Next
        End Sub

        ''' <summary>
        ''' Full copy that also carries the parent series and parent order code and clones each
        ''' part. Like the tools copy, it shares the search strategies dictionary and turns
        ''' technical data values into additional infos.
        ''' </summary>
        Public Function Clone() As Object Implements ICloneable.Clone
            Dim returnValue As OrderCode = New OrderCode With {.OrdercodeID = OrdercodeID,
                 ._PlugInName = _PlugInName,
                 ._Manufacturer = Manufacturer,
                 ._MarketArea = MarketArea, ._ProductType = ProductType,
                 ._SerieId = SerieId,
                 ._Serie = Serie,
                 ._SerieAlias = SerieAlias,
                 ._ruleSetName = RuleSetName,
                 ._VDI110Filename = VDI110Filename,
                 ._ParentSeries = ParentSeries,
                 ._ParentOrdercode = ParentOrdercode,
                 ._Version = Version,
                 ._VDIPart = _VDIPart,
                 ._VDICategory = _VDICategory,
                 ._XBimCalculateSteps = _XBimCalculateSteps}

            Me.CopyOrdercodeParts(returnValue)
            returnValue.SetSearchStrategies(_SearchStrategies)

            For Each technicalDataName As String In GetTechnicalDataNames()
                Dim value As String = String.Copy(GetValue(technicalDataName))
                Dim key As String = String.Copy(technicalDataName)
                returnValue.AddOrderCodeAdditionalInfo(key, value, "")
            Next
            ' After copying, each option's AdaptSelection delegate is invoked when set; Cast
            ' requires every option to be an ISegmentView.
            For Each part As IOrderCodePart In returnValue.GetParts()
                For Each option1 As ISegmentView In part.GetOptions().Cast(Of ISegmentView)()
                    option1.AdaptSelection?.Invoke(option1)
                Next
            Next

            Return returnValue
        End Function

        Private Sub CopyOrdercodeParts(oc As OrderCode)
            For Each part As OrderCodePart In _OrderCodeParts
                Try
                    Dim clonedPart As OrderCodePart = CType(part.Clone(), OrderCodePart)
                    oc.AddOrderCodePart(clonedPart)
                    clonedPart.SetRoot(oc)
                Catch ex As Exception
                    Throw New Exception("Ordercode-Clone Error", ex)
                End Try
            Next
        End Sub


        ''' <summary>
        ''' Only renews the stored state; nothing else is prepared for serialization here.
        ''' </summary>
        Public Sub OnSerialization() Implements IOrderCode.OnSerialization
            OnSerialized()
        End Sub

        ''' <summary>
        ''' Removes every entry with exactly this title, and no others.
        ''' </summary>
        Public Sub ClearParticularOrderCodeAdditionalInfo(title As String) Implements IOrderCode.ClearParticularOrderCodeAdditionalInfo
            _OrderCodeAdditionalInfos.RemoveAll(Function(e) e.Title = title)
        End Sub
    End Class
End Namespace
