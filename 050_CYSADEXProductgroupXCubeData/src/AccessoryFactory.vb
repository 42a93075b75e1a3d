' Builds the accessory choices offered for a parent order code and keeps their validity,
' editability and selection consistent. GetAccessories reads accessory definitions from the
' repository and turns each into a group. Each group holds a translated "Without" entry at index
' 0, then one entry per enumerated variant of that accessory's order code. UpdateAccesssories then
' walks the groups to recompute which entries are valid, auto-select defaults and repair invalid
' selections, and AccessoriesControl applies sensor exclusivity last. Shared state carries across
' calls: the singleton, the OCvariants variant cache keyed by order-code ID, SenderID,
' SelectedHeaterCoolerRoof and one checkbox message dialog, which SelectRoofIfNecessary and
' ResetHeaterCoolerRoof use to keep the roof groups in step with the heater modules.
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Core.UI
Imports CYSADEX.Core.Model.Enumeration
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Positions

''' <summary>
''' Singleton reached only through Instance, because the constructor is private; all callers
''' therefore share DefaultFilter, CurrentFeet, ShowInfDialog and the roof-blocking flag, besides
''' the Shared fields.
''' </summary>
Public Class AccessoryFactory

    ''' <summary>
    ''' Every alias below reuses the value of a base member, so for example ElectricHeater and
    ''' Electric are the same value and GetAccesoryGroupForKindOfCoil resolves both to group Id 41.
    ''' </summary>
    Public Enum HeaterCoolerGroup
        ElectricPreHeater
        Electric
        PWW_Duct
        PWW_Modul
        PWW_PKW_Modul
        ElectricHeater = Electric
        HeaterPWWDuctCooler400V = PWW_Duct
        HeaterPWWModuleCooler230VPKW = PWW_Modul
        HeaterPWWModulePKW = PWW_PKW_Modul
        Heater = ElectricPreHeater
    End Enum

    ''' <summary>
    ''' Read only by SelectRoofIfNecessary, which reacts to the values 37, 69 and 70; it is written
    ''' from outside through SenderID and is never changed here.
    ''' </summary>
    Private Shared _Sender As Integer = 0
    Private _TranslationService As ITranslatingService
    ''' <summary>
    ''' Set during UpdateAccesssories by the filter step; SetValidFilter reads it through
    ''' DefaultFilter, so it must be assigned before that call.
    ''' </summary>
    Private _DefaultFilterAccessory As IAccessory
    ''' <summary>
    ''' Set by the feet step of UpdateAccesssories, Nothing when no feet entry matched the parent;
    ''' SetValidFeet reads it through CurrentFeet.
    ''' </summary>
    Private _CurrentFeetAccessory As IAccessory
    Private _CurrentHeaterCoolerRoofAccessory As IAccessory
    ''' <summary>
    ''' Starts True and is set to False by ResetHeaterCoolerRoof after its note; after that no roof
    ''' note is shown until a caller sets ShowInfDialog back to True.
    ''' </summary>
    Private _ShowInfDialog As Boolean = True
    ''' <summary>
    ''' Set by SelectRoofIfNecessary when the roof dependency group was changed directly under
    ''' sender 69 or 70. While True, a sender-37 pass does not overwrite the roof group selection.
    ''' </summary>
    Private _DoNotChangeSelectedIndex As Boolean = False

    Private Shared _Instance As AccessoryFactory
    ''' <summary>
    ''' Variant lists keyed by OrdercodeID; IterateOrdercode stores each list once and hands the
    ''' same list instance back on later requests for that ID.
    ''' </summary>
    Private Shared _OCvariants As Dictionary(Of Integer, List(Of IOrderCode))
    ''' <summary>
    ''' One dialog instance for the whole process, so the state of its checkbox persists between
    ''' notes.
    ''' </summary>
    Private Shared _dialog As Core.Forms.Controls.MessageBoxWithCheckbox
    ''' <summary>
    ''' Remembers the roof dependency group last selected or changed; AddGroup copies its
    ''' SelectedIndex into newly built groups with Id 69 or 70.
    ''' </summary>
    Private Shared _SelectedHeaterCoolerRoof As Core.UI.AccessoryGroupBase

    ''' <summary>
    ''' Creates the instance and the dialog together on first access, so _dialog exists whenever
    ''' ShowInfoDialog can run.
    ''' </summary>
    Public Shared ReadOnly Property Instance() As AccessoryFactory
        Get
            If _Instance Is Nothing Then
                _Instance = New AccessoryFactory()
                _dialog = New CYSADEX.Core.Forms.Controls.MessageBoxWithCheckbox(ServiceLocator.Current.GetInstance(Of ITranslatingService)().Translate("Note1"))
            End If

            ' Checked on every access, so a cache cleared to Nothing through the OCvariants setter
            ' comes back as an empty dictionary the next time Instance is read.
            If _OCvariants Is Nothing Then
                _OCvariants = New Dictionary(Of Integer, List(Of IOrderCode))()
            End If

            Return _Instance
        End Get
    End Property

    ''' <summary>
    ''' Replacing the dictionary through this setter drops all cached variant lists, and
    ''' IterateOrdercode enumerates them again on the next request.
    ''' </summary>
    Public Shared Property OCvariants() As Dictionary(Of Integer, List(Of IOrderCode))
        Get
            Return _OCvariants
        End Get
        Set(ByVal value As Dictionary(Of Integer, List(Of IOrderCode)))
            _OCvariants = value
        End Set
    End Property

    Public Shared Property SenderID As Integer
        Get
            Return _Sender
        End Get
        Set(value As Integer)
            _Sender = value
        End Set
    End Property

    ''' <summary>
    ''' The translation service is resolved once here and used for the group and placeholder names
    ''' built in AddGroup and AddGroupEntries.
    ''' </summary>
    Private Sub New()
        _TranslationService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
    End Sub

    ''' <summary>
    ''' Reflects the most recent filter group processed by UpdateAccesssories, not a value for each
    ''' group.
    ''' </summary>
    Public ReadOnly Property DefaultFilter() As IAccessory
        Get
            Return _DefaultFilterAccessory
        End Get
    End Property

    ''' <summary>
    ''' Nothing means the last feet group processed had no entry that matched the parent unit.
    ''' </summary>
    Public ReadOnly Property CurrentFeet() As IAccessory
        Get
            Return _CurrentFeetAccessory
        End Get
    End Property

    Public ReadOnly Property CurrentHeaterCoolerRoofAccessory() As IAccessory
        Get
            Return _CurrentHeaterCoolerRoofAccessory
        End Get
    End Property

    ''' <summary>
    ''' Guards every call to ShowInfoDialog in this class.
    ''' </summary>
    Public Property ShowInfDialog() As Boolean
        Get
            Return _ShowInfDialog
        End Get
        Set(value As Boolean)
            _ShowInfDialog = value
        End Set
    End Property

    Public Shared Property SelectedHeaterCoolerRoof() As Core.UI.AccessoryGroupBase
        Get
            Return _SelectedHeaterCoolerRoof
        End Get
        Set(ByVal value As Core.UI.AccessoryGroupBase)
            _SelectedHeaterCoolerRoof = value
        End Set
    End Property

    ''' <summary>
    ''' Private wrapper; only SelectRoofIfNecessary reads or writes it.
    ''' </summary>
    Private Property DoNotChangeSelectedIndex As Boolean
        Get
            Return _DoNotChangeSelectedIndex
        End Get
        Set(value As Boolean)
            _DoNotChangeSelectedIndex = value
        End Set
    End Property

    ''' <summary>
    ''' Appends a group to data under the translated GroupName and copies the definition's Id,
    ''' dependency and untranslated name onto it. Every new group starts editable and valid, and
    ''' AddGroupEntries then fills it. Because the name is Translate(GroupName), later lookups
    ''' through GetGroup with a translated key find the group only when GroupName equals that key.
    ''' </summary>
    Private Function AddGroup(ByVal definition As CYSADEX.Data.Models.AccessoryLegacy, ByRef data As AccessoryDataBase, Optional ByVal hidden As Boolean = False) As IAccessoryGroup
        Dim newGroupIndex As Integer = data.AddGroup(_TranslationService.Translate(definition.GroupName), False)

        Dim newGroup As IAccessoryGroup = data.Groups(newGroupIndex)
        With (newGroup)
            .Id = definition.GroupID
            .DependsOnGroup = definition.DependsOnGroup
            .InternalName = definition.GroupName
            .IsEditable = True
            .IsValidSelection = True
            ' Groups 69 and 70 keep the roof choice across rebuilds: with
            ' SelectedHeaterCoolerRoof.SelectedIndex = 3 a new group 69 starts at 3, while with no
            ' remembered group, or an index of 0, it starts at 0. The index is assigned before
            ' AddGroupEntries adds the entries.
            If (.Id = 69 Or .Id = 70) AndAlso SelectedHeaterCoolerRoof IsNot Nothing AndAlso SelectedHeaterCoolerRoof.SelectedIndex > 0 Then
                .SelectedIndex = SelectedHeaterCoolerRoof.SelectedIndex
            Else
                .SelectedIndex = 0
            End If
        End With

        ' Entries are added only after Id and DependsOnGroup are set, though AddGroupEntries
        ' itself reads only the group's Name.
        AddGroupEntries(definition, newGroupIndex, data)

        Return newGroup
    End Function

    ''' <summary>
    ''' Fills one group in a fixed layout. Index 0 is the translated "Without" entry with no order
    ''' code, and every later index is one variant of the accessory's serie. This is why
    ''' UpdateAccesssories treats SelectedIndex &gt; 0 as a real choice. It also means
    ''' Accessories.Last is a variant whenever at least one exists.
    ''' </summary>
    Private Sub AddGroupEntries(ByVal definition As CYSADEX.Data.Models.AccessoryLegacy, ByVal groupIndex As Integer, ByRef data As AccessoryDataBase)
        Dim currentGroup As IAccessoryGroup = data.Groups(groupIndex)
        data.AddAccessory(_TranslationService.Translate("Without"), Nothing, groupIndex, IAccessory.InfoType.Database, 1)
        ' The definition's order code leads to its SerieID and then to the serie. If the order
        ' code has no serie, serieID.Value throws InvalidOperationException.
        Dim serieID As Integer? = ServiceLocator.Current.GetInstance(Of CYSADEX.Data.DataAccess.Interfaces.IOrderCodeRepository)().GetByKey(definition.OrderCodeID).SerieID
        Dim serie As CYSADEX.Data.Models.SerieLegacy = ServiceLocator.Current.GetInstance(Of CYSADEX.Data.DataAccess.Interfaces.ISerieRepository)().GetByKey(serieID.Value)
        ' The order code used to enumerate variants is fetched by the serie alias, not by
        ' definition.OrderCodeID.
        Dim orderCode As IOrderCode = Core.Service.OCService.GetInstance().GetOrdercode(serie.SerieAlias, True, True, False)

        ' IterateOrdercode returns the cached list when this order code's ID has been enumerated
        ' before, so groups built later share those IOrderCode objects.
        For Each ordercodePosition As IOrderCode In IterateOrdercode(orderCode)
            ' Each variant is named with the group's translated name and wrapped so that
            ' Ordercode.GetOriginalOrderCode can return the variant for later checks.
            data.AddAccessory(currentGroup.Name, New ProductData.OrderCodeWrapper(ordercodePosition), groupIndex, IAccessory.InfoType.OrderCode, 1)
        Next
    End Sub

    ''' <summary>
    ''' With a Nothing parent the result is an empty AccessoryDataBase, and the following
    ''' UpdateAccesssories call does nothing because of its own null check. Otherwise groups appear
    ''' in SortOrder of their definitions.
    ''' </summary>
    Public Function GetAccessories(ByVal parentOrdercode As Core.Model.IOC.IOrderCode) As IAccessoryData
        Dim accessoryData As IAccessoryData = Nothing
        Dim tmpAccessoryData As New AccessoryDataBase()

        If parentOrdercode IsNot Nothing Then
            Dim tmpAccessoryList As IEnumerable(Of CYSADEX.Data.Models.AccessoryLegacy) = ServiceLocator.Current.GetInstance(Of CYSADEX.Data.DataAccess.Interfaces.IAccessoryRepository)().GetByOrderCodeId(parentOrdercode.OrdercodeID)
            For Each accessoryDefinition As CYSADEX.Data.Models.AccessoryLegacy In tmpAccessoryList.OrderBy(Function(x) x.SortOrder)

                ' Group 72 is created only when the configured country's market area is "Germany";
                ' for any other market the definition is skipped and no group with that Id exists.
                If accessoryDefinition.GroupID = 72 Then
                    If ServiceLocator.Current.GetInstance(Of Core.Settings.ISettingsService)().GetSettings(Of Core.Settings.Data.SettingsUnitsData)(Nothing).CountryObject.Marketarea4Country = "Germany" Then
                        AddGroup(accessoryDefinition, tmpAccessoryData)
                    End If
                Else
                    AddGroup(accessoryDefinition, tmpAccessoryData)
                End If
            Next
        End If

        accessoryData = tmpAccessoryData

        ' Runs the full validation pass before returning, so callers never see a group with unset
        ' validity or default selections.
        UpdateAccesssories(parentOrdercode, accessoryData)

        Return accessoryData
    End Function

    ''' <summary>
    ''' Recomputes, for every group, whether it is editable and valid, which entries are valid, and
    ''' which entry is selected. Groups are visited in DependsOnGroup order, which with the default
    ''' comparer puts groups without a dependency first. A dependent group can therefore read its
    ''' parent group's selection after that selection has been repaired in this pass. accessoryData
    ''' is ByRef but is not reassigned here.
    ''' </summary>
    Public Sub UpdateAccesssories(ByVal parentOrdercode As IOrderCode, ByRef accessoryData As IAccessoryData)
        If parentOrdercode IsNot Nothing AndAlso accessoryData IsNot Nothing Then
            For Each currentAccessoryGroup As IAccessoryGroup In accessoryData.Groups.OrderBy(Function(g) g.DependsOnGroup)

                ' Groups whose last variant belongs to one of these series become read-only. Later
                ' steps in this loop override that for filter groups other than 45 and for ROM
                ' groups.
                currentAccessoryGroup.IsEditable = Not {"XCC-HD", "XCC-HM", "XCC-HCM", "XCC-EHD", "XCC-MSR", "XCC-Feet"}.Contains(currentAccessoryGroup.Accessories.Last().Ordercode.Serie)

                If currentAccessoryGroup.DependsOnGroup IsNot Nothing Then
                    ' Single throws when the dependency group is missing or its Id appears twice.
                    ' The dependent group is valid only while its dependency has a real entry
                    ' (index > 0) selected.
                    Dim dependsOnGroup As IAccessoryGroup = accessoryData.Groups.Single(Function(g) g.Id = currentAccessoryGroup.DependsOnGroup)
                    currentAccessoryGroup.IsValidSelection = dependsOnGroup.SelectedAccessory.Index > 0
                Else
                    ' An independent group is invalid only when its serie is one of the four
                    ' listed and its selection is the placeholder. For example, an "XCC-HD" group
                    ' at index 0 is invalid, the same group at index 2 is valid, and an
                    ' "XCC-Filters" group is always valid here.
                    currentAccessoryGroup.IsValidSelection = Not {"XCC-HD", "XCC-HM", "XCC-HCM", "XCC-EHD"}.Contains(currentAccessoryGroup.Accessories.Last().Ordercode.Serie) OrElse currentAccessoryGroup.SelectedIndex > 0
                End If

                ' Entries without an order code (the placeholder) keep their previous validity.
                ' The listed CPC and sensor codes are skipped in both branches because
                ' AccessoriesControl sets their validity at the end, and "XCC-ROM" is skipped only
                ' for dependent groups because the ROM step handles it.
                For Each itemAccessory As IAccessory In currentAccessoryGroup.Accessories
                    If currentAccessoryGroup.DependsOnGroup IsNot Nothing AndAlso Not IsNothing(itemAccessory.Ordercode) AndAlso Not {"XCC-CPC", "XCC-S-CO2VOCD", "XCC-S-TCO2HR", "XCC-ROM"}.Contains(itemAccessory.Ordercode.OrderCodeAsString) Then
                        Dim ag As IAccessoryGroup = accessoryData.Groups.Single(Function(g) g.Id = currentAccessoryGroup.DependsOnGroup)
                        ' When the dependency group has its placeholder selected, ocDependsOn is
                        ' Nothing. IsValidAccessory then returns False for every real entry, so
                        ' nothing in the dependent group stays selectable.
                        Dim ocDependsOn = If(ag.SelectedAccessory.Ordercode IsNot Nothing, ag.SelectedAccessory.Ordercode.GetOriginalOrderCode(Of IOrderCode), Nothing)
                        itemAccessory.IsValidSelection = IsValidAccessory(itemAccessory, ocDependsOn)
                        itemAccessory.DefaultText = String.Empty
                    ElseIf Not IsNothing(itemAccessory.Ordercode) AndAlso Not {"XCC-CPC", "XCC-S-CO2VOCD", "XCC-S-TCO2HR"}.Contains(itemAccessory.Ordercode.OrderCodeAsString) Then
                        itemAccessory.IsValidSelection = IsValidAccessory(itemAccessory, parentOrdercode)
                        itemAccessory.DefaultText = String.Empty
                    End If
                Next

                ' For heater or heater/cooler module groups, finds the first entry that agrees
                ' with the parent in three ways. Its part 02 option 01 must equal the parent's
                ' part 11 option 01. Its OPERATINGSIDE must contain the parent's part 01 option
                ' 01, and its PARENTMACHINE must contain the parent's part 08 option 01. Both of
                ' those last checks are substring tests.
                If Not IsNothing(currentAccessoryGroup.Accessories.Last.Ordercode) AndAlso {"XCC-HM", "XCC-HCM"}.Contains(currentAccessoryGroup.Accessories.Last.Ordercode.Serie) Then
                    'heater
                    Dim itmType1 As IAccessory = currentAccessoryGroup.Accessories.FirstOrDefault(Function(a) a.Ordercode IsNot Nothing AndAlso parentOrdercode.GetPart("11").GetOption("01").CurrentPresentation.Equals(a.Ordercode.GetOriginalOrderCode(Of IOrderCode)().GetPart("02").GetOption("01").CurrentPresentation) AndAlso a.Ordercode.GetOriginalOrderCode(Of IOrderCode)().GetPart("01").GetOption("OPERATINGSIDE").CurrentPresentation.Contains(parentOrdercode.GetPart("01").GetOption("01").CurrentPresentation) AndAlso a.Ordercode.GetOriginalOrderCode(Of IOrderCode)().GetPart("01").GetOption("PARENTMACHINE").CurrentPresentation.Contains(parentOrdercode.GetPart("08").GetOption("01").CurrentPresentation))
                    If itmType1 IsNot Nothing Then
                        ' The matching entry is forced valid even if IsValidAccessory rejected it
                        ' earlier in this loop, and then the named module groups are narrowed to
                        ' the same valve presentation.
                        itmType1.IsValidSelection = True
                        SelectHeaterCoolerIfNecessary(accessoryData, parentOrdercode, itmType1)
                    End If
                End If

                ' For filter groups other than 45, the group is editable and the default is the
                ' only valid entry whose options all hold their default signatures;
                ' SingleOrDefault throws if two entries qualify. Group 45 is locked and takes the
                ' first entry that matches the parent's part 10 option 01 and whose PARENTMACHINE
                ' contains the parent's part 08 option 01.
                If Not IsNothing(currentAccessoryGroup.Accessories.Last.Ordercode) AndAlso currentAccessoryGroup.Accessories.Last.Ordercode.Serie = "XCC-Filters" Then
                    'filters

                    Dim filterDefault As IAccessory
                    If currentAccessoryGroup.Id <> 45 Then
                        currentAccessoryGroup.IsEditable = True
                        filterDefault = currentAccessoryGroup.Accessories.SingleOrDefault(Function(a) a.IsValidSelection AndAlso a.Ordercode IsNot Nothing AndAlso IsAllDefault(a.Ordercode.GetOriginalOrderCode(Of IOrderCode)))
                    Else
                        currentAccessoryGroup.IsEditable = False
                        filterDefault = currentAccessoryGroup.Accessories.FirstOrDefault(Function(a) a.Ordercode IsNot Nothing AndAlso parentOrdercode.GetPart("10").GetOption("01").CurrentPresentation.Equals(a.Ordercode.GetOriginalOrderCode(Of IOrderCode)().GetPart("01").GetOption("02").CurrentPresentation) AndAlso a.Ordercode.GetOriginalOrderCode(Of IOrderCode)().GetPart("01").GetOption("PARENTMACHINE").CurrentPresentation.Contains(parentOrdercode.GetPart("08").GetOption("01").CurrentPresentation))
                    End If
                    If filterDefault IsNot Nothing Then
                        ' The field is written before SetValidFilter because that method reads it
                        ' through DefaultFilter. When several filter groups exist, the last one
                        ' processed in this pass determines DefaultFilter.
                        _DefaultFilterAccessory = filterDefault
                        SetValidFilter(currentAccessoryGroup)
                    Else
                        _DefaultFilterAccessory = Nothing
                    End If


                End If

                ' Applies only to entries of ROM groups that depend on group 39 or 40, the groups
                ' GetAccesoryGroupForKindOfCoil maps to PWW_Modul and PWW_PKW_Modul. The lambda
                ' rejects the placeholder and groups with no dependency.
                If {"XCC-ROM"}.Contains(currentAccessoryGroup.Accessories.Last.Ordercode.Serie) Then
                    'ROM
                    For Each itemAccessory As IAccessory In currentAccessoryGroup.Accessories.Where(Function(a)
                                                                                                        If IsNothing(a.Ordercode) OrElse a.Group.DependsOnGroup Is Nothing Then
                                                                                                            Return False
                                                                                                        End If
                                                                                                        Return a.Group.DependsOnGroup = 39 OrElse a.Group.DependsOnGroup = 40
                                                                                                    End Function)
                        Dim ag As IAccessoryGroup = accessoryData.Groups.Single(Function(g) g.Id = currentAccessoryGroup.DependsOnGroup)
                        Dim ocDependsOn = If(ag.SelectedAccessory.Ordercode IsNot Nothing, ag.SelectedAccessory.Ordercode.GetOriginalOrderCode(Of IOrderCode), Nothing)
                        ' Re-checks each ROM entry against the module selected in its dependency
                        ' group. This overrides the generic check above, which skipped "XCC-ROM"
                        ' only for dependent groups.
                        itemAccessory.IsValidSelection = IsValidAccessory(itemAccessory, ocDependsOn)

                        If itemAccessory.IsValidSelection Then
                            ' Called once for every valid ROM entry, so the roof synchronisation
                            ' can run several times in one pass with the same module order code.
                            SelectRoofIfNecessary(accessoryData, ocDependsOn)
                        End If
                        ' Set even when the entry is invalid, overriding the read-only state given
                        ' at the top of the loop.
                        itemAccessory.Group.IsEditable = True
                    Next
                End If

                If Not IsNothing(currentAccessoryGroup.Accessories.Last.Ordercode) AndAlso currentAccessoryGroup.Accessories.Last.Ordercode.Serie = "XCC-Feet" Then
                    'Feet
                    Dim itm As IAccessory = currentAccessoryGroup.Accessories.FirstOrDefault(Function(a) a.Ordercode IsNot Nothing AndAlso parentOrdercode.GetPart("11").GetOption("01").CurrentPresentation.Equals(a.Ordercode.GetOriginalOrderCode(Of IOrderCode)().GetPart("01").GetOption("01").CurrentPresentation) AndAlso a.Ordercode.GetOriginalOrderCode(Of IOrderCode)().GetPart("01").GetOption("PARENTMACHINE").CurrentPresentation.Contains(parentOrdercode.GetPart("08").GetOption("01").CurrentPresentation))
                    If itm IsNot Nothing Then
                        _CurrentFeetAccessory = itm
                        SetValidFeet(currentAccessoryGroup)
                    Else
                        ' No feet match this unit, so every entry becomes invalid.
                        _CurrentFeetAccessory = Nothing
                        SetValidFeet(currentAccessoryGroup)
                    End If
                End If

                ' The commissioning cost signature becomes "Type2" as soon as any group has a
                ' selected entry from one of the four heater series, and "Type1" otherwise. Groups
                ' later in the visiting order are read with the selection they had before this
                ' pass.
                If Not IsNothing(currentAccessoryGroup.Accessories.Last.Ordercode) AndAlso currentAccessoryGroup.Accessories.Last.Ordercode.Serie = "XCC-Comm-Costs" Then
                    'commisioning costs
                    Dim commisioningCostSignature As String = "Type1"
                    For Each itemAccessory As IAccessoryGroup In accessoryData.Groups.Where(Function(x) x.SelectedAccessory.Ordercode IsNot Nothing AndAlso {"XCC-EHD", "XCC-HD", "XCC-HM", "XCC-HCM"}.Contains(x.SelectedAccessory.Ordercode.Serie))
                        commisioningCostSignature = "Type2"
                    Next
                    ' Applies the signature to every commissioning cost group, not only the
                    ' current one.
                    SetCommitioningCost(accessoryData.Groups, commisioningCostSignature)
                End If

                'for messured value, only automatic selection
                If currentAccessoryGroup.Accessories.Last.Ordercode.Serie = "XCC-MSR" Then
                    ' Selects the single valid entry automatically; SingleOrDefault throws if more
                    ' than one real entry is valid, and nothing changes when none is.
                    Dim defaultAcc = currentAccessoryGroup.Accessories.SingleOrDefault(Function(a) a.IsValidSelection AndAlso a.Ordercode IsNot Nothing)
                    If defaultAcc IsNot Nothing Then
                        defaultAcc.Group.SelectedIndex = defaultAcc.Index
                    End If
                End If


                If currentAccessoryGroup.Accessories.Last.Ordercode.Serie = "XCC-Filters" OrElse currentAccessoryGroup.Accessories.Last.Ordercode.Serie = "XCC-Feet" Then
                    'for Filter and Feet, automatic selection if it is default
                    Dim defaultAcc = currentAccessoryGroup.Accessories.FirstOrDefault(Function(a) a.IsValidSelection AndAlso a.Ordercode IsNot Nothing)
                    ' Only groups 45 and 66 get the first valid real entry selected automatically;
                    ' other filter and feet groups keep their current selection.
                    If defaultAcc IsNot Nothing AndAlso (currentAccessoryGroup.Id = 45 Or currentAccessoryGroup.Id = 66) Then
                        defaultAcc.Group.SelectedIndex = defaultAcc.Index
                    End If
                End If

                ' Repair step. A negative index falls back to the placeholder. A selected entry
                ' that is no longer valid is replaced, and if no replacement is found the group
                ' falls back to index 0.
                If currentAccessoryGroup.SelectedIndex < 0 Then
                    currentAccessoryGroup.SelectedIndex = 0
                ElseIf currentAccessoryGroup.SelectedIndex > 0 Then
                    If Not currentAccessoryGroup.SelectedAccessory.IsValidSelection Then

                        Dim validSelection = currentAccessoryGroup.Accessories.Where(Function(a) a.IsValidSelection)
                        Dim updatedSelection As IAccessory = Nothing

                        ' With exactly two valid entries the second by position is taken, for
                        ' example valid entries at indexes 0 and 4 give index 4. Otherwise
                        ' GetBestSelection looks for a valid entry with the same option
                        ' signatures.
                        If validSelection.Count = 2 Then
                            updatedSelection = validSelection.ElementAtOrDefault(1)
                        Else
                            updatedSelection = GetBestSelection(currentAccessoryGroup.SelectedAccessory, validSelection)
                        End If

                        ' Groups 69 and 70 are never moved here; their selection is driven by
                        ' AddGroup and SelectRoofIfNecessary.
                        If currentAccessoryGroup.Id <> 69 AndAlso currentAccessoryGroup.Id <> 70 Then
                            currentAccessoryGroup.SelectedIndex = If(updatedSelection Is Nothing, 0, updatedSelection.Index)
                        End If
                    End If
                End If
            Next

            ' Runs after every group has been visited so the sensor exclusivity has the last word
            ' on validity.
            AccessoriesControl(accessoryData)
        End If
    End Sub

    ''' <summary>
    ''' Makes the CPC entry of group 62 and the two combined sensors of group 44 mutually exclusive.
    ''' If one side is selected the other side is disabled, and if neither is selected both are
    ''' enabled. It does nothing when group 62 is absent.
    ''' </summary>
    Public Sub AccessoriesControl(ByVal accessoryData As IAccessoryData)
        Dim groups As New Dictionary(Of Integer, IAccessoryGroup)
        Dim CpcGroup As IAccessoryGroup = Nothing
        Dim SensorsGroup As IAccessoryGroup = Nothing

        For Each group As IAccessoryGroup In accessoryData.Groups
            ' Groups.Add throws ArgumentException when two qualifying groups share an Id.
            If {"XCC-CPC", "XCC-S"}.Contains(group.Accessories.Last.Ordercode.Serie) Then
                groups.Add(group.Id, group)
            End If
        Next
        ' TryGetValue leaves the variable Nothing when the Id is absent, which the check below
        ' relies on for group 62.
        groups.TryGetValue(62, CpcGroup)
        groups.TryGetValue(44, SensorsGroup)

        If CpcGroup IsNot Nothing Then
            ' Single throws unless group 62 has exactly one entry whose code contains "XCC-CPC".
            Dim FreeSensor As IAccessory = CpcGroup.Accessories.Single(Function(a) Not IsNothing(a.Ordercode) AndAlso a.Ordercode.OrderCodeAsString.Contains("XCC-CPC"))

            ' Example: with the CPC entry selected in group 62, both listed sensors in group 44
            ' become invalid. With "XCC-S-TCO2HR" selected in group 44 instead, the CPC entry
            ' becomes invalid.
            If Not IsNothing(CpcGroup.SelectedAccessory.Ordercode) AndAlso CpcGroup.SelectedAccessory.Ordercode.OrderCodeAsString.Contains("XCC-CPC") Then
                SetSensor(SensorsGroup, False)
            ElseIf Not IsNothing(SensorsGroup.SelectedAccessory.Ordercode) AndAlso {"XCC-S-CO2VOCD", "XCC-S-TCO2HR"}.Contains(SensorsGroup.SelectedAccessory.Ordercode.OrderCodeAsString) Then
                FreeSensor.IsValidSelection = False
            Else
                SetSensor(SensorsGroup, True)
                FreeSensor.IsValidSelection = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets validity only for the two combined sensor codes; other entries in the group are left
    ''' unchanged.
    ''' </summary>
    Private Sub SetSensor(ByVal sensorAccessoryGroup As IAccessoryGroup, ByVal value As Boolean)
        For Each accessory As IAccessory In sensorAccessoryGroup.Accessories.Where(Function(a) Not IsNothing(a.Ordercode) AndAlso {"XCC-S-CO2VOCD", "XCC-S-TCO2HR"}.Contains(a.Ordercode.OrderCodeAsString))
            accessory.IsValidSelection = value
        Next
    End Sub

    ''' <summary>
    ''' For each commissioning cost group, the single valid real entry has part 01 option 01 of its
    ''' underlying order code set first to "none" and then to the signature. SingleOrDefault throws
    ''' if more than one entry is valid, and groups with none are skipped.
    ''' </summary>
    Private Sub SetCommitioningCost(ByVal accessoryGroups As IEnumerable(Of IAccessoryGroup), ByVal signature As String)
        For Each accessoryGroup As IAccessoryGroup In accessoryGroups.Where(Function(a) a.Accessories.Last.Ordercode.Serie = "XCC-Comm-Costs")
            Dim accessory As IAccessory = accessoryGroup.Accessories.SingleOrDefault(Function(a) a.IsValidSelection AndAlso a.Ordercode IsNot Nothing)
            If accessory IsNot Nothing Then
                CType(accessory.Ordercode.OriginalOrderCode, IOrderCode).GetPart("01").GetOption("01").SetCurrent("none")
                CType(accessory.Ordercode.OriginalOrderCode, IOrderCode).GetPart("01").GetOption("01").SetCurrent(signature)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Maps a coil kind to a fixed group Id: ElectricPreHeater 60, Electric 41, PWW_Duct 38,
    ''' PWW_Modul 39 and PWW_PKW_Modul 40. Single throws if the data has no group with that Id, and
    ''' a Nothing argument returns Nothing.
    ''' </summary>
    Public Function GetAccesoryGroupForKindOfCoil(ByVal accessories As IAccessoryData, ByVal group As HeaterCoolerGroup) As IAccessoryGroup
        Dim result As IAccessoryGroup = Nothing

        If accessories Is Nothing Then Return Nothing


        Select Case group
            Case HeaterCoolerGroup.ElectricPreHeater
                result = accessories.Groups.Single(Function(g) g.Id = 60)
            Case HeaterCoolerGroup.Electric
                result = accessories.Groups.Single(Function(g) g.Id = 41)
            Case HeaterCoolerGroup.PWW_Duct
                result = accessories.Groups.Single(Function(g) g.Id = 38)
            Case HeaterCoolerGroup.PWW_Modul
                result = accessories.Groups.Single(Function(g) g.Id = 39)
            Case HeaterCoolerGroup.PWW_PKW_Modul
                result = accessories.Groups.Single(Function(g) g.Id = 40)
        End Select

        Return result
    End Function

    ''' <summary>
    ''' Returns group 45; Single throws when it is missing, and a Nothing argument returns Nothing.
    ''' </summary>
    Public Function GetAccesoryGroupForFilter(ByVal accessories As IAccessoryData) As IAccessoryGroup
        Dim result As IAccessoryGroup = Nothing

        If accessories Is Nothing Then Return Nothing

        result = accessories.Groups.Single(Function(g) g.Id = 45)

        Return result
    End Function

    ''' <summary>
    ''' Returns the cached list for this OrdercodeID when present. Otherwise it enumerates variants
    ''' into a dictionary keyed by CurrentPresentation, so two settings that print the same are
    ''' stored once. The new list is cached before it is returned, and the same list instance is
    ''' returned on later calls.
    ''' </summary>
    Private Function IterateOrdercode(ByVal ordercode As IOrderCode) As List(Of IOrderCode)
        Dim result As New List(Of IOrderCode)
        Dim allOptions = GetAllOrderCodeOptions(ordercode)
        ' On a hit the list created above is discarded; on a miss TryGetValue leaves result
        ' Nothing until the enumeration assigns it.
        If OCvariants.TryGetValue(ordercode.OrdercodeID, result) Then Return result
        Dim dict = New Dictionary(Of String, IOrderCode)()
        IterateOrdercode(ordercode, dict, allOptions, 0)
        result = dict.Values.ToList()
        OCvariants.Add(ordercode.OrdercodeID, result)
        Return result
    End Function

    ''' <summary>
    ''' Depth-first enumeration that changes ordercode in place. Each non-automatic option from
    ''' optionsListIndex onward is set to each of its changeable signatures in turn. After every
    ''' setting, the current presentation is recorded, and the recursion then varies the options
    ''' that follow. Example: with A {a1,a2} then B {b1,b2} and B starting at b0, the variants are
    ''' recorded in the order a1b0, a1b1, a1b2, a2b2, a2b1.
    ''' </summary>
    Private Sub IterateOrdercode(ByRef ordercode As IOrderCode, ByRef variants As Dictionary(Of String, IOrderCode), ByRef optionsList As List(Of IOrderCodeOption), optionsListIndex As Integer)
        If optionsList.Count = 0 Then
            ' An order code without options yields exactly one variant, its current state.
            variants.Add(ordercode.CurrentPresentation, DirectCast(ordercode.Clone(), IOrderCode))
            Return
        End If

        For i = optionsListIndex To optionsList.Count - 1

            ' Options with AccessState.Automatic keep whatever value they hold and are never
            ' varied.
            If Not (optionsList(i).AccessState = AccessState.Automatic) Then
                For Each option_signature As ISignature In optionsList(i).GetSignatures(AccessStateSignature.Changeable)

                    optionsList(i).SetCurrent(option_signature)

                    ' Stores ordercode.Clone() rather than ordercode itself, because ordercode
                    ' keeps being changed by later SetCurrent calls in this recursion.
                    If Not variants.ContainsKey(ordercode.CurrentPresentation) Then
                        variants.Add(ordercode.CurrentPresentation, DirectCast(ordercode.Clone(), IOrderCode))
                    End If

                    ' Recursion stops at the last option, so the depth never exceeds the number of
                    ' options.
                    If optionsListIndex + 1 <= optionsList.Count - 1 Then
                        Me.IterateOrdercode(ordercode, variants, optionsList, optionsListIndex + 1)
                    End If

                Next
            End If

        Next
    End Sub

    ''' <summary>
    ''' Looks for a replacement that matches the current selection. It compares every option
    ''' signature key of the selected entry except OPERATINGSIDE and PARENTMACHINE, and returns the
    ''' first candidate that matches all of them. It returns Nothing when the selection has no order
    ''' code, has no options left to compare, or nothing matches.
    ''' </summary>
    Private Function GetBestSelection(ByVal selectedAccessory As IAccessory, ByVal accessories As IEnumerable(Of IAccessory)) As IAccessory
        Dim result As IAccessory = Nothing
        Dim orderCodeOptions As New List(Of IOrderCodeOption)

        If selectedAccessory.Ordercode IsNot Nothing Then
            Dim OCparts As List(Of IOrderCodePart) = selectedAccessory.Ordercode.GetOriginalOrderCode(Of IOrderCode)().GetParts()
            If OCparts IsNot Nothing Then
                For Each part As IOrderCodePart In OCparts
                    For Each mainOption As IOrderCodeOption In part.GetOptions()
                        If Not {"OPERATINGSIDE", "PARENTMACHINE"}.Contains(mainOption.Key) Then
                            orderCodeOptions.Add(mainOption)
                        End If
                    Next
                Next

                For Each acc As IAccessory In accessories
                    If acc.Ordercode IsNot Nothing Then
                        Dim iter As IOrderCode = acc.Ordercode.GetOriginalOrderCode(Of IOrderCode)()

                        ' Example: selected options 01 = X and 02 = Y. A candidate with 01 = X and
                        ' 02 = Z leaves the loop at i = 1, while a candidate with X and Y reaches
                        ' the last index and becomes the result.
                        For i = 0 To orderCodeOptions.Count - 1
                            Dim option_ As IOrderCodeOption = orderCodeOptions(i)
                            ' The candidate is searched by the same part and option keys, read
                            ' from each option's parent part.
                            If iter.GetPart(CType(option_.Parent, IOrderCodePart).Key).GetOption(option_.Key).CurrentSignature.SignaturKey <> option_.CurrentSignature.SignaturKey Then Exit For
                            If i = orderCodeOptions.Count - 1 Then
                                result = acc
                            End If
                        Next

                        ' Stops at the first full match, so the order of the candidates decides
                        ' ties.
                        If result IsNot Nothing Then Exit For
                    End If
                Next
            End If
        End If

        Return result
    End Function

    Private Function IsValidAccessory(ByVal accessory As IAccessory, ByVal parent As IOrderCode) As Boolean
        ' Static local: built on the first call for this instance and kept after that; the
        ' singleton therefore builds it once.
        Static validHeaterCoolerOrderCodes As Dictionary(Of String, Tuple(Of String, String)) = CreateHeaterCoolerValveRelation()
        Dim result As Boolean = False

        If accessory.Ordercode Is Nothing Then  'No Ordercode no accessory
            result = True
        Else
            Dim accessoryOrdercode = accessory.Ordercode.GetOriginalOrderCode(Of IOrderCode)
            ' With a Nothing parent, a real entry stays invalid. The parent's Serie chooses the
            ' XCUBE rule first; only for other parents does the entry's own serie pick a rule, and
            ' unknown series are always valid.
            If parent IsNot Nothing Then
                If parent.Serie = "XCUBE" Then
                    Dim operatingSide = XCubeOrderCodeHelper.GetOperatingSideOption(parent).CurrentPresentation
                    Dim heatRecovery = XCubeOrderCodeHelper.GetHeatRecoveryOption(parent).CurrentPresentation
                    Dim volumeFlow = XCubeOrderCodeHelper.GetVolumeflowOption(parent).CurrentPresentation
                    ' The machine type is heat recovery and volume flow joined by a slash;
                    ' presentations "A" and "B" give "A/B", which must equal the key of the
                    ' entry's PARENTMACHINE option.
                    Dim maschinetyp = String.Format("{0}/{1}", heatRecovery, volumeFlow)

                    Dim operatingSideTCUBE As IOrderCodeOption = accessoryOrdercode.GetPart("01").GetOption("OPERATINGSIDE")
                    Dim maschinetypTCUBE As IOrderCodeOption = accessoryOrdercode.GetPart("01").GetOption("PARENTMACHINE")

                    ' An entry without OPERATINGSIDE or PARENTMACHINE passes that part of the
                    ' check, because IsValidCondition accepts a Nothing option.
                    result = IsValidCondition(operatingSideTCUBE, operatingSide) AndAlso IsValidCondition(maschinetypTCUBE, maschinetyp)

                ElseIf accessory.Ordercode.Serie = "XCC-V" Then
                    Dim optionValveTransmission As IOrderCodeOption = accessoryOrdercode.GetPart("01").GetOption("01")

                    If accessory.Group.Id = 59 Then 'cooler
                        ' The parent's full presentation must be a key in the table, otherwise the
                        ' Dictionary indexer throws KeyNotFoundException. Group 59 compares
                        ' against Item2, and any other group against Item1.
                        result = IsValidCondition(optionValveTransmission, validHeaterCoolerOrderCodes(parent.CurrentPresentation).Item2)
                    Else    'heater
                        result = IsValidCondition(optionValveTransmission, validHeaterCoolerOrderCodes(parent.CurrentPresentation).Item1)
                    End If
                ElseIf accessory.Ordercode.Serie = "XCC-MSR" Then
                    Dim optionValveTransmission As IOrderCodeOption = accessoryOrdercode.GetPart("01").GetOption("01")
                    ' Parents of series HM or HD accept only key "CB-1" and HCM only "CB-2"; a
                    ' parent of any other serie makes the entry invalid.
                    result = (parent.Serie = "XCC-HM" AndAlso optionValveTransmission.CurrentSignature.SignaturKey = "CB-1") OrElse
                             (parent.Serie = "XCC-HD" AndAlso optionValveTransmission.CurrentSignature.SignaturKey = "CB-1") OrElse
                             (parent.Serie = "XCC-HCM" AndAlso optionValveTransmission.CurrentSignature.SignaturKey = "CB-2")

                ElseIf accessory.Ordercode.Serie = "XCC-ROM" Then
                    Dim optionValveTransmission As IOrderCodeOption = accessoryOrdercode.GetPart("01").GetOption("01")
                    Dim optionTreeHeadValve As IOrderCodeOption = accessoryOrdercode.GetPart("01").GetOption("02")
                    ' The parent's PARENTMACHINE presentation must equal the entry's option 02
                    ' presentation, and option 01 must carry "HM" for an HM parent or "HCM" for an
                    ' HCM parent.
                    result = parent.GetPart("01").GetOption("PARENTMACHINE").CurrentPresentation = optionTreeHeadValve.CurrentPresentation AndAlso ((parent.Serie = "XCC-HM" AndAlso optionValveTransmission.CurrentSignature.SignaturKey = "HM") OrElse (parent.Serie = "XCC-HCM" AndAlso optionValveTransmission.CurrentSignature.SignaturKey = "HCM"))
                Else
                    result = True
                End If
            End If
        End If

        Return result
    End Function

    ''' <summary>
    ''' A missing option counts as a match; otherwise the option's current signature key must equal
    ''' the given string exactly.
    ''' </summary>
    Private Function IsValidCondition(ByVal accessoryOption As IOrderCodeOption, ByVal parentSignatureKey As String) As Boolean
        Return accessoryOption Is Nothing OrElse accessoryOption.CurrentSignature.SignaturKey = parentSignatureKey
    End Function

    ''' <summary>
    ''' Maps a parent order-code presentation to a pair of option keys. Item1 is checked for valve
    ''' entries outside group 59 and Item2 for entries of group 59. Dictionary.Add throws on a
    ''' repeated key, so every key below must stay unique.
    ''' </summary>
    Private Function CreateHeaterCoolerValveRelation() As Dictionary(Of String, Tuple(Of String, String))
        Dim result As New Dictionary(Of String, Tuple(Of String, String))

        result.Add("XCC-HCM-L-P/1230", Tuple.Create(Of String, String)("063", "25"))
        result.Add("XCC-HCM-L-P/1800", Tuple.Create(Of String, String)("1", "4"))
        result.Add("XCC-HCM-L-P/2400", Tuple.Create(Of String, String)("1", "63"))
        result.Add("XCC-HCM-L-P/3600", Tuple.Create(Of String, String)("16", "10"))
        result.Add("XCC-HCM-L-R/1300", Tuple.Create(Of String, String)("1", "25"))
        result.Add("XCC-HCM-L-R/2000", Tuple.Create(Of String, String)("1", "4"))
        result.Add("XCC-HCM-L-R/3000", Tuple.Create(Of String, String)("16", "63"))
        result.Add("XCC-HCM-L-R/4200", Tuple.Create(Of String, String)("16", "10"))
        result.Add("XCC-HCM-L-R/5250", Tuple.Create(Of String, String)("25", "10"))
        result.Add("XCC-HCM-R-P/1230", Tuple.Create(Of String, String)("063", "25"))
        result.Add("XCC-HCM-R-P/1800", Tuple.Create(Of String, String)("1", "4"))
        result.Add("XCC-HCM-R-P/2400", Tuple.Create(Of String, String)("1", "63"))
        result.Add("XCC-HCM-R-P/3600", Tuple.Create(Of String, String)("16", "10"))
        result.Add("XCC-HCM-R-R/1300", Tuple.Create(Of String, String)("1", "25"))
        result.Add("XCC-HCM-R-R/2000", Tuple.Create(Of String, String)("1", "4"))
        result.Add("XCC-HCM-R-R/3000", Tuple.Create(Of String, String)("16", "63"))
        result.Add("XCC-HCM-R-R/4200", Tuple.Create(Of String, String)("16", "10"))
        result.Add("XCC-HCM-R-R/5250", Tuple.Create(Of String, String)("25", "10"))

        result.Add("XCC-HCM-L-P/1230/FI", Tuple.Create(Of String, String)("063", "25"))
        result.Add("XCC-HCM-L-P/1800/FI", Tuple.Create(Of String, String)("1", "4"))
        result.Add("XCC-HCM-L-P/2400/FI", Tuple.Create(Of String, String)("1", "63"))
        result.Add("XCC-HCM-L-P/3600/FI", Tuple.Create(Of String, String)("16", "10"))
        result.Add("XCC-HCM-L-R/1300/FI", Tuple.Create(Of String, String)("1", "25"))
        result.Add("XCC-HCM-L-R/2000/FI", Tuple.Create(Of String, String)("1", "4"))
        result.Add("XCC-HCM-L-R/3000/FI", Tuple.Create(Of String, String)("16", "63"))
        result.Add("XCC-HCM-L-R/4200/FI", Tuple.Create(Of String, String)("16", "10"))
        result.Add("XCC-HCM-L-R/5250/FI", Tuple.Create(Of String, String)("25", "10"))
        result.Add("XCC-HCM-R-P/1230/FI", Tuple.Create(Of String, String)("063", "25"))
        result.Add("XCC-HCM-R-P/1800/FI", Tuple.Create(Of String, String)("1", "4"))
        result.Add("XCC-HCM-R-P/2400/FI", Tuple.Create(Of String, String)("1", "63"))
        result.Add("XCC-HCM-R-P/3600/FI", Tuple.Create(Of String, String)("16", "10"))
        result.Add("XCC-HCM-R-R/1300/FI", Tuple.Create(Of String, String)("1", "25"))
        result.Add("XCC-HCM-R-R/2000/FI", Tuple.Create(Of String, String)("1", "4"))
        result.Add("XCC-HCM-R-R/3000/FI", Tuple.Create(Of String, String)("16", "63"))
        result.Add("XCC-HCM-R-R/4200/FI", Tuple.Create(Of String, String)("16", "10"))
        result.Add("XCC-HCM-R-R/5250/FI", Tuple.Create(Of String, String)("25", "10"))

        result.Add("XCC-HCM-L-P/1230/FO", Tuple.Create(Of String, String)("063", "25"))
        result.Add("XCC-HCM-L-P/1800/FO", Tuple.Create(Of String, String)("1", "4"))
        result.Add("XCC-HCM-L-P/2400/FO", Tuple.Create(Of String, String)("1", "63"))
        result.Add("XCC-HCM-L-P/3600/FO", Tuple.Create(Of String, String)("16", "10"))
        result.Add("XCC-HCM-L-R/1300/FO", Tuple.Create(Of String, String)("1", "25"))
        result.Add("XCC-HCM-L-R/2000/FO", Tuple.Create(Of String, String)("1", "4"))
        result.Add("XCC-HCM-L-R/3000/FO", Tuple.Create(Of String, String)("16", "63"))
        result.Add("XCC-HCM-L-R/4200/FO", Tuple.Create(Of String, String)("16", "10"))
        result.Add("XCC-HCM-L-R/5250/FO", Tuple.Create(Of String, String)("25", "10"))
        result.Add("XCC-HCM-R-P/1230/FO", Tuple.Create(Of String, String)("063", "25"))
        result.Add("XCC-HCM-R-P/1800/FO", Tuple.Create(Of String, String)("1", "4"))
        result.Add("XCC-HCM-R-P/2400/FO", Tuple.Create(Of String, String)("1", "63"))
        result.Add("XCC-HCM-R-P/3600/FO", Tuple.Create(Of String, String)("16", "10"))
        result.Add("XCC-HCM-R-R/1300/FO", Tuple.Create(Of String, String)("1", "25"))
        result.Add("XCC-HCM-R-R/2000/FO", Tuple.Create(Of String, String)("1", "4"))
        result.Add("XCC-HCM-R-R/3000/FO", Tuple.Create(Of String, String)("16", "63"))
        result.Add("XCC-HCM-R-R/4200/FO", Tuple.Create(Of String, String)("16", "10"))
        result.Add("XCC-HCM-R-R/5250/FO", Tuple.Create(Of String, String)("25", "10"))

        result.Add("XCC-HD-L-P/1230", Tuple.Create(Of String, String)("063", "0"))
        result.Add("XCC-HD-L-P/1800", Tuple.Create(Of String, String)("1", "0"))
        result.Add("XCC-HD-L-P/2400", Tuple.Create(Of String, String)("1", "0"))
        result.Add("XCC-HD-L-P/3600", Tuple.Create(Of String, String)("16", "0"))
        result.Add("XCC-HD-L-R/1300", Tuple.Create(Of String, String)("1", "0"))
        result.Add("XCC-HD-L-R/2000", Tuple.Create(Of String, String)("1", "0"))
        result.Add("XCC-HD-L-R/3000", Tuple.Create(Of String, String)("16", "0"))
        result.Add("XCC-HD-L-R/4200", Tuple.Create(Of String, String)("25", "0"))
        result.Add("XCC-HD-L-R/5250", Tuple.Create(Of String, String)("25", "0"))
        result.Add("XCC-HD-R-P/1230", Tuple.Create(Of String, String)("063", "0"))
        result.Add("XCC-HD-R-P/1800", Tuple.Create(Of String, String)("1", "0"))
        result.Add("XCC-HD-R-P/2400", Tuple.Create(Of String, String)("1", "0"))
        result.Add("XCC-HD-R-P/3600", Tuple.Create(Of String, String)("16", "0"))
        result.Add("XCC-HD-R-R/1300", Tuple.Create(Of String, String)("1", "0"))
        result.Add("XCC-HD-R-R/2000", Tuple.Create(Of String, String)("1", "0"))
        result.Add("XCC-HD-R-R/3000", Tuple.Create(Of String, String)("16", "0"))
        result.Add("XCC-HD-R-R/4200", Tuple.Create(Of String, String)("25", "0"))
        result.Add("XCC-HD-R-R/5250", Tuple.Create(Of String, String)("25", "0"))

        result.Add("XCC-HM-L-P/1230", Tuple.Create(Of String, String)("063", "0"))
        result.Add("XCC-HM-L-P/1800", Tuple.Create(Of String, String)("1", "0"))
        result.Add("XCC-HM-L-P/2400", Tuple.Create(Of String, String)("1", "0"))
        result.Add("XCC-HM-L-P/3600", Tuple.Create(Of String, String)("16", "0"))
        result.Add("XCC-HM-L-R/1300", Tuple.Create(Of String, String)("1", "0"))
        result.Add("XCC-HM-L-R/2000", Tuple.Create(Of String, String)("1", "0"))
        result.Add("XCC-HM-L-R/3000", Tuple.Create(Of String, String)("16", "0"))
        result.Add("XCC-HM-L-R/4200", Tuple.Create(Of String, String)("16", "0"))
        result.Add("XCC-HM-L-R/5250", Tuple.Create(Of String, String)("25", "0"))
        result.Add("XCC-HM-R-P/1230", Tuple.Create(Of String, String)("063", "0"))
        result.Add("XCC-HM-R-P/1800", Tuple.Create(Of String, String)("1", "0"))
        result.Add("XCC-HM-R-P/2400", Tuple.Create(Of String, String)("1", "0"))
        result.Add("XCC-HM-R-P/3600", Tuple.Create(Of String, String)("16", "0"))
        result.Add("XCC-HM-R-R/1300", Tuple.Create(Of String, String)("1", "0"))
        result.Add("XCC-HM-R-R/2000", Tuple.Create(Of String, String)("1", "0"))
        result.Add("XCC-HM-R-R/3000", Tuple.Create(Of String, String)("16", "0"))
        result.Add("XCC-HM-R-R/4200", Tuple.Create(Of String, String)("16", "0"))
        result.Add("XCC-HM-R-R/5250", Tuple.Create(Of String, String)("25", "0"))

        result.Add("XCC-HM-L-P/1230/FO", Tuple.Create(Of String, String)("063", "0"))
        result.Add("XCC-HM-L-P/1800/FO", Tuple.Create(Of String, String)("1", "0"))
        result.Add("XCC-HM-L-P/2400/FO", Tuple.Create(Of String, String)("1", "0"))
        result.Add("XCC-HM-L-P/3600/FO", Tuple.Create(Of String, String)("16", "0"))
        result.Add("XCC-HM-L-R/1300/FO", Tuple.Create(Of String, String)("1", "0"))
        result.Add("XCC-HM-L-R/2000/FO", Tuple.Create(Of String, String)("1", "0"))
        result.Add("XCC-HM-L-R/3000/FO", Tuple.Create(Of String, String)("16", "0"))
        result.Add("XCC-HM-L-R/4200/FO", Tuple.Create(Of String, String)("16", "0"))
        result.Add("XCC-HM-L-R/5250/FO", Tuple.Create(Of String, String)("25", "0"))
        result.Add("XCC-HM-R-P/1230/FO", Tuple.Create(Of String, String)("063", "0"))
        result.Add("XCC-HM-R-P/1800/FO", Tuple.Create(Of String, String)("1", "0"))
        result.Add("XCC-HM-R-P/2400/FO", Tuple.Create(Of String, String)("1", "0"))
        result.Add("XCC-HM-R-P/3600/FO", Tuple.Create(Of String, String)("16", "0"))
        result.Add("XCC-HM-R-R/1300/FO", Tuple.Create(Of String, String)("1", "0"))
        result.Add("XCC-HM-R-R/2000/FO", Tuple.Create(Of String, String)("1", "0"))
        result.Add("XCC-HM-R-R/3000/FO", Tuple.Create(Of String, String)("16", "0"))
        result.Add("XCC-HM-R-R/4200/FO", Tuple.Create(Of String, String)("16", "0"))
        result.Add("XCC-HM-R-R/5250/FO", Tuple.Create(Of String, String)("25", "0"))

        result.Add("XCC-HM-L-P/1230/FI", Tuple.Create(Of String, String)("063", "0"))
        result.Add("XCC-HM-L-P/1800/FI", Tuple.Create(Of String, String)("1", "0"))
        result.Add("XCC-HM-L-P/2400/FI", Tuple.Create(Of String, String)("1", "0"))
        result.Add("XCC-HM-L-P/3600/FI", Tuple.Create(Of String, String)("16", "0"))
        result.Add("XCC-HM-L-R/1300/FI", Tuple.Create(Of String, String)("1", "0"))
        result.Add("XCC-HM-L-R/2000/FI", Tuple.Create(Of String, String)("1", "0"))
        result.Add("XCC-HM-L-R/3000/FI", Tuple.Create(Of String, String)("16", "0"))
        result.Add("XCC-HM-L-R/4200/FI", Tuple.Create(Of String, String)("16", "0"))
        result.Add("XCC-HM-L-R/5250/FI", Tuple.Create(Of String, String)("25", "0"))
        result.Add("XCC-HM-R-P/1230/FI", Tuple.Create(Of String, String)("063", "0"))
        result.Add("XCC-HM-R-P/1800/FI", Tuple.Create(Of String, String)("1", "0"))
        result.Add("XCC-HM-R-P/2400/FI", Tuple.Create(Of String, String)("1", "0"))
        result.Add("XCC-HM-R-P/3600/FI", Tuple.Create(Of String, String)("16", "0"))
        result.Add("XCC-HM-R-R/1300/FI", Tuple.Create(Of String, String)("1", "0"))
        result.Add("XCC-HM-R-R/2000/FI", Tuple.Create(Of String, String)("1", "0"))
        result.Add("XCC-HM-R-R/3000/FI", Tuple.Create(Of String, String)("16", "0"))
        result.Add("XCC-HM-R-R/4200/FI", Tuple.Create(Of String, String)("16", "0"))
        result.Add("XCC-HM-R-R/5250/FI", Tuple.Create(Of String, String)("25", "0"))

        Return result
    End Function

    ''' <summary>
    ''' Flattens all options, part by part in the order GetParts returns them.
    ''' </summary>
    Private Function GetAllOrderCodeOptions(ByVal ordercode As IOrderCode) As List(Of IOrderCodeOption)
        Dim result As New List(Of IOrderCodeOption)
        For Each part As IOrderCodePart In ordercode.GetParts()
            For Each mainOption As IOrderCodeOption In part.GetOptions()
                result.Add(mainOption)
            Next
        Next
        Return result
    End Function

    Private Function IsAllDefault(ByVal ordercode As IOrderCode) As Boolean
        Return IsAllDefault(GetAllOrderCodeOptions(ordercode))
    End Function

    ''' <summary>
    ''' Returns True when each option that has a default signature currently holds it; options
    ''' without a default are ignored and an empty list gives True.
    ''' </summary>
    Private Function IsAllDefault(ByVal ordercodeOptions As List(Of IOrderCodeOption)) As Boolean
        Dim result As Boolean = True
        For Each mainOption As IOrderCodeOption In ordercodeOptions
            Dim signatures As ISignatureSet = mainOption.GetSignatures()
            ' SingleOrDefault throws if an option marks more than one signature as default.
            Dim defaultSig As ISignature = signatures.SingleOrDefault(Function(s) s.IsDefault)

            If defaultSig IsNot Nothing Then
                If Not mainOption.CurrentSignature.Equals(defaultSig) Then
                    result = False
                    Exit For
                End If
            End If
        Next
        Return result
    End Function

    ''' <summary>
    ''' Does nothing while DefaultFilter is Nothing. Otherwise an entry is valid when its code
    ''' contains the default filter's code. Outside group 45, it is also valid when the default
    ''' filter's code contains the entry's PARENTMACHINE presentation. Example: default "ABC-1"
    ''' makes "ABC-1-X" valid by the first test.
    ''' </summary>
    Private Sub SetValidFilter(ByVal accessoryData As IAccessoryGroup)
        If DefaultFilter IsNot Nothing Then
            For Each accessory As IAccessory In accessoryData.Accessories.Where(Function(a) Not IsNothing(a.Ordercode))
                If accessory.Ordercode.OrderCodeAsString.Contains(DefaultFilter.Ordercode.OrderCodeAsString) OrElse (accessoryData.Id <> 45 AndAlso DefaultFilter.Ordercode.OrderCodeAsString.Contains(CType(accessory.Ordercode.OriginalOrderCode, IOrderCode).GetPart("01").GetOption("PARENTMACHINE").CurrentPresentation)) Then
                    accessory.IsValidSelection = True
                Else
                    accessory.IsValidSelection = False
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Valid means the entry's code contains CurrentFeet's code as a substring. The placeholder is
    ''' never touched, so after a failed match only index 0 can remain valid.
    ''' </summary>
    Private Sub SetValidFeet(ByVal accessoryData As IAccessoryGroup)
        If CurrentFeet IsNot Nothing Then
            For Each accessory As IAccessory In accessoryData.Accessories.Where(Function(a) Not IsNothing(a.Ordercode))
                If accessory.Ordercode.OrderCodeAsString.Contains(CurrentFeet.Ordercode.OrderCodeAsString) Then
                    accessory.IsValidSelection = True
                Else
                    accessory.IsValidSelection = False
                End If
            Next
        Else
            For Each accessory As IAccessory In accessoryData.Accessories.Where(Function(a) Not IsNothing(a.Ordercode))
                accessory.IsValidSelection = False
            Next
        End If
    End Sub

    ''' <summary>
    ''' Keeps the roof dependency groups in step with the roof group, which is found by the
    ''' translated key "Dach", using SenderID to tell which control started the update. parent is
    ''' the module selected in the group a ROM entry depends on; only series XCC-HM and XCC-HCM are
    ''' handled, and any other serie does nothing.
    ''' </summary>
    Private Sub SelectRoofIfNecessary(ByVal accessoryData As IAccessoryData, ByVal parent As IOrderCode)
        Dim translationService As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim roofDepHeaterModuleName As String = translationService.Translate("Roof (heater module)")
        Dim roofDepHeaterCoolerModuleName As String = translationService.Translate("Roof (heater and cooler module)")
        Dim roofGroupIndex As Integer = accessoryData.GetGroup(translationService.Translate("Dach")).SelectedIndex
        Dim roofDepHeaterModuleIndex As Integer = accessoryData.GetGroup(roofDepHeaterModuleName).SelectedIndex
        Dim roofDepHeaterModuleGroup As IAccessoryGroup = accessoryData.GetGroup(roofDepHeaterModuleName)
        Dim roofDepHeaterCoolerIndex As Integer = accessoryData.GetGroup(roofDepHeaterCoolerModuleName).SelectedIndex
        Dim roofDepHeaterCoolerGroup As IAccessoryGroup = accessoryData.GetGroup(roofDepHeaterCoolerModuleName)

        Select Case parent.Serie
            Case "XCC-HM"
                ' Synchronisation is needed when the dependency group's index differs from the
                ' roof group's, for example roof 2 against dependency 0, and the dependency group
                ' was not changed directly.
                If ((roofGroupIndex > 0 AndAlso roofDepHeaterModuleIndex = 0) OrElse roofGroupIndex <> roofDepHeaterModuleIndex) AndAlso Not roofDepHeaterModuleGroup.SelectedIndexChangedDirectly Then
                    For Each acc As IAccessory In roofDepHeaterModuleGroup.Accessories.Where(Function(x) x.IsValidSelection AndAlso x.Ordercode IsNot Nothing)
                        ' Under sender 37, unless blocked, each valid real entry is selected in
                        ' turn, so the last one in the list ends up selected. The group is
                        ' remembered for AddGroup, and the note is shown once per valid entry
                        ' while ShowInfDialog is True.
                        If SenderID = 37 AndAlso Not DoNotChangeSelectedIndex Then
                            roofDepHeaterModuleGroup.SelectedIndex = acc.Index
                            SelectedHeaterCoolerRoof = roofDepHeaterModuleGroup
                            SelectedHeaterCoolerRoof.SelectedIndex = acc.Index
                            If ShowInfDialog Then ShowInfoDialog("Roof (heater module)")
                        ElseIf SenderID = 69 AndAlso roofDepHeaterModuleGroup.SelectedIndexChangedDirectly Then
                            SelectedHeaterCoolerRoof = roofDepHeaterModuleGroup

                            If roofDepHeaterModuleGroup.SelectedIndex = 0 Then
                                DoNotChangeSelectedIndex = True
                            Else
                                DoNotChangeSelectedIndex = False
                            End If
                            roofDepHeaterModuleGroup.SelectedIndexChangedDirectly = False
                        End If
                    Next
                ElseIf SenderID = 69 Then
                    For Each acc As IAccessory In roofDepHeaterModuleGroup.Accessories.Where(Function(x) x.IsValidSelection AndAlso x.Ordercode IsNot Nothing)
                        If roofDepHeaterModuleGroup.SelectedIndexChangedDirectly Then
                            SelectedHeaterCoolerRoof = roofDepHeaterModuleGroup

                            If roofDepHeaterModuleGroup.SelectedIndex = 0 Then
                                DoNotChangeSelectedIndex = True
                            Else
                                DoNotChangeSelectedIndex = False
                            End If
                            roofDepHeaterModuleGroup.SelectedIndexChangedDirectly = False
                        End If
                    Next
                End If
            Case "XCC-HCM"
                ' Same handling as the heater case, for the heater and cooler roof group and
                ' sender 70.
                If ((roofGroupIndex > 0 AndAlso roofDepHeaterCoolerIndex = 0) OrElse roofGroupIndex <> roofDepHeaterCoolerIndex) AndAlso Not roofDepHeaterCoolerGroup.SelectedIndexChangedDirectly Then
                    For Each acc As IAccessory In roofDepHeaterCoolerGroup.Accessories.Where(Function(x) x.IsValidSelection AndAlso x.Ordercode IsNot Nothing)
                        ' Last valid entry wins, as in the heater case, and the heater and cooler
                        ' note is shown.
                        If SenderID = 37 AndAlso Not DoNotChangeSelectedIndex Then
                            roofDepHeaterCoolerGroup.SelectedIndex = acc.Index
                            SelectedHeaterCoolerRoof = roofDepHeaterCoolerGroup

                            SelectedHeaterCoolerRoof.SelectedIndex = acc.Index

                            If ShowInfDialog Then ShowInfoDialog("Roof (heater and cooler module)")
                        ElseIf SenderID = 70 AndAlso roofDepHeaterCoolerGroup.SelectedIndexChangedDirectly Then
                            SelectedHeaterCoolerRoof = roofDepHeaterCoolerGroup

                            If roofDepHeaterCoolerGroup.SelectedIndex = 0 Then
                                DoNotChangeSelectedIndex = True
                            Else
                                DoNotChangeSelectedIndex = False
                            End If
                            roofDepHeaterCoolerGroup.SelectedIndexChangedDirectly = False
                        End If
                    Next
                ElseIf SenderID = 70 Then
                    For Each acc As IAccessory In roofDepHeaterCoolerGroup.Accessories.Where(Function(x) x.IsValidSelection AndAlso x.Ordercode IsNot Nothing)
                        If roofDepHeaterCoolerGroup.SelectedIndexChangedDirectly Then
                            SelectedHeaterCoolerRoof = roofDepHeaterCoolerGroup

                            If roofDepHeaterCoolerGroup.SelectedIndex = 0 Then
                                DoNotChangeSelectedIndex = True
                            Else
                                DoNotChangeSelectedIndex = False
                            End If
                            roofDepHeaterCoolerGroup.SelectedIndexChangedDirectly = False
                        End If
                    Next
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Narrows the heater module group (for an XCC-HM default) or the heater/cooler module group
    ''' (for an XCC-HCM default). Entries whose part 02 option 01 presentation differs from the
    ''' parent's part 11 option 01 become invalid. Other series do nothing.
    ''' </summary>
    Private Sub SelectHeaterCoolerIfNecessary(ByVal accessoryData As IAccessoryData, ByVal parentOrdercode As IOrderCode, ByVal defaultAccessory As IAccessory)
        Dim translationService As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        ' The indexes are read before any entry is invalidated, and are written back unchanged
        ' below, so the current selection is not moved here.
        Dim heaterModIdx As Integer = accessoryData.GetGroup(translationService.Translate("Erhitzermodul")).SelectedIndex
        Dim heaterCoolerModIdx As Integer = accessoryData.GetGroup(translationService.Translate("Erhitzer/Kühler-Modul")).SelectedIndex
        Select Case defaultAccessory.Ordercode.Serie
            Case "XCC-HM"
                Dim heater As String = translationService.Translate("Erhitzermodul")
                For Each heaterAccessory As IAccessory In accessoryData.GetGroup(heater).Accessories.Where(Function(x) x.IsValidSelection AndAlso x.Ordercode IsNot Nothing)
                    Dim valveType As IOrderCodePart = CType(heaterAccessory.Ordercode.OriginalOrderCode, IOrderCode).GetPart("02")
                    If valveType.GetOption("01").CurrentSignature.Presentation = parentOrdercode.GetPart("11").GetOption("01").CurrentSignature.Presentation Then
                        ' Re-assigns the index read at the start for each matching entry, leaving
                        ' the selection where it was.
                        accessoryData.GetGroup(heater).SelectedIndex = heaterModIdx
                    Else
                        heaterAccessory.IsValidSelection = False
                    End If

                Next
            Case "XCC-HCM"
                Dim heaterCooler As String = translationService.Translate("Erhitzer/Kühler-Modul")
                For Each heaterCoolerAccessory As IAccessory In accessoryData.GetGroup(heaterCooler).Accessories.Where(Function(x) x.IsValidSelection AndAlso x.Ordercode IsNot Nothing)
                    Dim valveType As IOrderCodePart = CType(heaterCoolerAccessory.Ordercode.OriginalOrderCode, IOrderCode).GetPart("02")
                    If valveType.GetOption("01").CurrentSignature.Presentation = parentOrdercode.GetPart("11").GetOption("01").CurrentSignature.Presentation Then
                        accessoryData.GetGroup(heaterCooler).SelectedIndex = heaterCoolerModIdx
                    Else
                        heaterCoolerAccessory.IsValidSelection = False
                    End If
                Next
        End Select
    End Sub

    ''' <summary>
    ''' Shows the roof adaptation note with the translated roof name inserted into the translated
    ''' template. Once the dialog's checkbox has been ticked, no further notes appear, because the
    ''' shared dialog keeps its state.
    ''' </summary>
    Private Sub ShowInfoDialog(ByVal roofIdentifier As String)
        Dim translationService As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim message As String = String.Format(translationService.Translate("roof adaptation notification"), translationService.Translate(roofIdentifier))

        ' The dialog is modal, so the current update waits until the user closes it.
        If Not _dialog.chkShownState.Checked Then
            _dialog.Message = message
            _dialog.Caption = translationService.Translate("Note1")
            _dialog.TopMost = True
            _dialog.StartPosition = Windows.Forms.FormStartPosition.CenterParent
            _dialog.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' Puts both roof dependency groups back to their placeholder and shows the heater and cooler
    ''' note at most once. It then turns ShowInfDialog off, which also silences the notes from
    ''' SelectRoofIfNecessary until a caller turns it back on.
    ''' </summary>
    Public Sub ResetHeaterCoolerRoof(ByVal accessoryData As IAccessoryData)
        Dim translationService As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        Dim roofDepHeaterGroup As String = translationService.Translate("Roof (heater module)")
        Dim roofDepHeaterCoolerGroup As String = translationService.Translate("Roof (heater and cooler module)")
        accessoryData.GetGroup(roofDepHeaterGroup).SelectedIndex = 0
        accessoryData.GetGroup(roofDepHeaterCoolerGroup).SelectedIndex = 0
        If ShowInfDialog Then
            ShowInfoDialog("Roof (heater and cooler module)")
        End If
        ShowInfDialog = False
    End Sub
End Class
