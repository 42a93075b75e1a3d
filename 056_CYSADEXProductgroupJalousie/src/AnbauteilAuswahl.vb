' A user control for choosing an attachment part through a chain of lookup combos: construction,
' type, power supply, operating pressure and finally the attachment itself. Each upstream choice
' narrows the parts offered by GetSelectionData, while the visibility rules decide which combos
' take part in the filter. Initialize must run before use, because it is what binds the combos and
' loads the cached part list. Setting SelectedPart pushes a part's attributes back into the combos
' under the Initializing flag. Picking or resetting a part updates _SelectedPart and raises
' SelectedPartChanged.
Imports System.ComponentModel

Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository

Imports CommonServiceLocator

Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Model.Enumeration
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Data.DataAccess.Interfaces
Imports CYSADEX.Data.Models


''' <summary>
''' The attachment combo's EditValue and _SelectedPart both hold the part's Anbauteil key string.
''' </summary>
Public Class AnbauteilAuswahl

    ' Hilfsklassen

    Private Class SystematicDropDownItem
        ''' <summary>
        ''' ID is the value member stored in EditValue, and DisplayCategory is what the combo shows.
        ''' </summary>
        Public Property ID As String
        Public Property DisplayCategory As String
        Public Property Category As String
        Public Property Criterion As Integer

        ''' <summary>
        ''' The raw Kategorie is kept in Category beside its translation, so the untranslated key
        ''' stays available.
        ''' </summary>
        Friend Sub New(ByVal source As JZ_SystematikLegacy)
            Dim Translator As ITranslatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)()
            With source
                Me.ID = .ID
                Me.DisplayCategory = Translator.Translate(.Kategorie)
                Me.Category = .Kategorie
                Me.Criterion = .Kriterium
            End With
        End Sub
    End Class

    Private Class SystematicDropDownSource : Inherits List(Of SystematicDropDownItem)
        Friend Sub New(ByVal source As IEnumerable(Of JZ_SystematikLegacy))
            For Each item As JZ_SystematikLegacy In source
                Me.Add(New SystematicDropDownItem(item))
            Next
        End Sub
    End Class

    ''' <summary>
    ''' PopulateColumns in cboAnbauteil_QueryPopUp builds the popup's columns from these three
    ''' public properties, so renaming one changes its column name and breaks the "Drehmoment"
    ''' column lookup there.
    ''' </summary>
    Private Class SparePartDropDownItem
        Public Property Anbauteil As String
        Public Property Drehmoment As Double?
        Public Property Beschreibung As String

        ''' <summary>
        ''' The pressure only matters for "PD" parts and may be NaN when the pressure combo is
        ''' hidden.
        ''' </summary>
        Friend Sub New(ByVal source As JZ_AnbauteileLegacy, ByVal pressure As Double)
            Dim Translator As ITranslatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)()
            Me.Anbauteil = source.Anbauteil
            ' For "PD" the torque is computed for the pressure passed in; otherwise it is read from the record.
            If "PD".Equals(source.Art) Then
                Me.Drehmoment = GetTorque(source, pressure)
            Else
                Me.Drehmoment = source.Drehmoment
            End If
            Me.Beschreibung = Translator.Translate(source.Beschreibung)
        End Sub
    End Class

    Private Class SparePartDropDownSource : Inherits List(Of SparePartDropDownItem)
        Friend Sub New(ByVal source As List(Of JZ_AnbauteileLegacy), ByVal pressure As Double)
            For Each item As JZ_AnbauteileLegacy In source
                Me.Add(New SparePartDropDownItem(item, pressure))
            Next
        End Sub
    End Class

    ' Drop Down Sources
    Private Function GetSystematicDropDownSource(ByVal criterion As Integer) As SystematicDropDownSource
        ' The repository is resolved once per control instance and kept in a Static local, but
        ' GetAll runs again on every call, so the list is re-read each time.
        Static Repository As IJZ_SystematikRepository = ServiceLocator.Current.GetInstance(Of IJZ_SystematikRepository)()
        Return New SystematicDropDownSource(Repository.GetAll(criterion))
    End Function

    Private ReadOnly Property SelectionData As IEnumerable(Of JZ_AnbauteileLegacy)
        Get
            ' The part list is loaded on first access and held per instance for the control's
            ' lifetime, so later repository changes are not seen here.
            Static Data As IEnumerable(Of JZ_AnbauteileLegacy) = ServiceLocator.Current.GetInstance(Of IJZ_AnbauteileRepository)().GetAll()
            Return Data
        End Get
    End Property

    Private ReadOnly Property Translator As ITranslatingService
        Get
            ' The translating service is resolved lazily on first use and then reused by this
            ' instance.
            Static translatingService As ITranslatingService = Nothing
            If translatingService Is Nothing Then
                translatingService = ServiceLocator.Current _
                                                .GetInstance(Of ITranslatingService)()
            End If
            Return translatingService
        End Get
    End Property


    ' Private Members
    Private Initializing As Boolean
    ''' <summary>
    ''' Maps each pressure in bar to its display text, and doubles as the "already built" marker for
    ''' RefreshDruckCombo.
    ''' </summary>
    Private PressureSelection As New Dictionary(Of Double, String)

    Private ChangeaAccesory As Boolean

#Region "Privates Member"

    ''' <summary>
    ''' The order matters here. Construction is filled first, then type, which reads the
    ''' construction value, then supply, which filters on both.
    ''' </summary>
    Friend Sub Initialize()
        For Each combo As DevExpress.XtraEditors.LookUpEdit In New DevExpress.XtraEditors.LookUpEdit() {cboAusführung, cboArt, cboSpannung, cboDruck, cboAnbauteil}
            combo.Properties.NullText = Translator.Translate("Select") & " ..."
        Next

        RefreshAusführungCombo()
        RefreshArtCombo()
        ' True lets the construction and type values filter the supply list even when their combos
        ' are hidden.
        RefreshSpannungCombo(True)
        RefreshDruckCombo()

        cboAnbauteil.Properties.ValueMember = "Anbauteil"
        cboAnbauteil.Properties.DisplayMember = "Anbauteil"
        cboAnbauteil.Properties.ShowHeader = False
        cboAnbauteil.Properties.ShowFooter = False
        ' The unfiltered list stays the data source outside a popup, so any stored part key can
        ' resolve to a row.
        cboAnbauteil.Properties.DataSource = SelectionData

        ' Resets of an invalid part only happen after this point, since the property defaults to
        ' False.
        ChangeAccesoryAllowed = True
        cboAnbauteil_SetEnabled()

        lblAusführung.Text = Translator.Translate("Construction")
        lblArt.Text = Translator.Translate("JalousieType")
        lblSpannung.Text = Translator.Translate("Power Supply")
        lblDruck.Text = Translator.Translate("Operating pressure")
        lblAnbauteil.Text = Translator.Translate("Attachment")
    End Sub

    ''' <summary>
    ''' Returns an empty string rather than Nothing when no part has been chosen.
    ''' </summary>
    Friend Function GetText() As String
        If _SelectedPart IsNot Nothing Then
            Return GetText(_SelectedPart)
        Else
            Return String.Empty
        End If
    End Function

    Private Sub cboAusführung_EditValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboAusführung.EditValueChanged
        ' Type and supply are shown only when a construction is chosen and it is not "FE". For
        ' example, choosing "FE" hides both combos and clears their values in the Else branch.
        cboArt.Visible = Not "FE".Equals(cboAusführung.EditValue) AndAlso cboAusführung.EditValue IsNot Nothing
        cboSpannung.Visible = Not "FE".Equals(cboAusführung.EditValue) AndAlso cboAusführung.EditValue IsNot Nothing
        cboDruck.Visible = "PD".Equals(cboArt.EditValue)
        cboAnbauteil_SetEnabled()
        ' The type list is refreshed before the supply list, because RefreshArtCombo may clear the
        ' type and the supply list is built from it.
        If cboArt.Visible Then
            RefreshArtCombo()
            RefreshSpannungCombo(False)
        Else
            cboArt.EditValue = Nothing
            cboSpannung.EditValue = Nothing
        End If
    End Sub

    Private Sub cboArt_EditValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboArt.EditValueChanged
        ' The pressure combo is only relevant when the type is "PD".
        cboDruck.Visible = "PD".Equals(cboArt.EditValue)
        cboAnbauteil_SetEnabled()
        If cboArt.EditValue IsNot Nothing Then
            RefreshSpannungCombo(False)
        End If
    End Sub

    Private Sub cboAnbauteil_CloseUp(ByVal sender As Object, ByVal e As CloseUpEventArgs) Handles cboAnbauteil.CloseUp
        ' Restores the full part list after the filtered popup closes, so the selected key still
        ' resolves when the filters later change.
        cboAnbauteil.Properties.DataSource = SelectionData
    End Sub

    Private Sub cboAnbauteil_CustomDisplayText(ByVal sender As Object, ByVal e As CustomDisplayTextEventArgs) Handles cboAnbauteil.CustomDisplayText
        If e.Value IsNot Nothing Then
            ' Shows the richer "Attachment: ..." text built by GetText instead of the bare key.
            e.DisplayText = GetText(e.Value.ToString())
        End If
    End Sub

    Private Sub cboSpannung_EditValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboSpannung.EditValueChanged
        cboAnbauteil_SetEnabled()
    End Sub

    Private Sub cboAnbauteil_EditValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboAnbauteil.EditValueChanged
        ' Runs before the new value is stored, so a part that does not fit the current filters can
        ' be reset immediately.
        cboAnbauteil_SetEnabled()
        If cboAnbauteil.EditValue IsNot Nothing Then
            ' A cleared combo does not clear _SelectedPart or raise the event; only a non-empty
            ' value does.
            _SelectedPart = cboAnbauteil.EditValue.ToString()
            RaiseEvent SelectedPartChanged(Me, EventArgs.Empty)
        End If
    End Sub

    ' Sichtbarkeit überwachen
    Private Sub Me_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.VisibleChanged
        ' Re-checks the enabled state whenever the control is shown, since visibility feeds into
        ' that check.
        If Me.Visible Then
            cboAnbauteil_SetEnabled()
        End If
    End Sub

    ' Keine Auswahl wenn gewisse Details nicht eingestellt sind
    Private Sub cboAnbauteil_SetEnabled()
        ' Resetting comes first so that a now-invalid part is dropped before the enabled state is
        ' recomputed.
        ResetAnbauteilIfNeeded()
        ' Each visible combo must have a value, and hidden combos never block. For example, with
        ' construction "FE", only construction (and pressure, if it is visible) must be filled.
        cboAnbauteil.Enabled = (Not cboAusführung.Visible OrElse cboAusführung.EditValue IsNot Nothing) _
                               AndAlso (Not cboArt.Visible OrElse cboArt.EditValue IsNot Nothing) _
                               AndAlso (Not cboSpannung.Visible OrElse cboSpannung.EditValue IsNot Nothing) _
                               AndAlso (Not cboDruck.Visible OrElse cboDruck.EditValue IsNot Nothing)
    End Sub

    Private Sub cboAnbauteil_QueryPopUp(ByVal sender As Object, ByVal e As CancelEventArgs) Handles cboAnbauteil.QueryPopUp
        ' Rebuilds the list on every popup from the current visible filters. An unset
        ' MinDrehmoment (NaN) becomes 0.0, and a hidden pressure combo passes NaN.
        cboAnbauteil.Properties.DataSource = New SparePartDropDownSource(GetSelectionData(If(cboAusführung.Visible, cboAusführung.EditValue, Nothing),
                                                                                          If(cboArt.Visible, cboArt.EditValue, Nothing),
                                                                                          If(cboSpannung.Visible, cboSpannung.EditValue, Nothing),
                                                                                          If(Double.IsNaN(_MinDrehmoment), 0.0, _MinDrehmoment)),
                                                                         CDbl(If(cboDruck.Visible, cboDruck.EditValue, Double.NaN)))
        cboAnbauteil.Properties.PopulateColumns()
        ' The torque column appears only while the type combo is visible.
        cboAnbauteil.Properties.Columns("Drehmoment").Visible = cboArt.Visible
    End Sub

    ''' <summary>
    ''' Liefert eine individuelle Textanzeige bei der Auswahl eines Anbauteiles
    ''' </summary>
    Private Function GetText(ByVal anbauteil As String) As String
        ' Returns Nothing for Nothing, and a fixed "Attachment: none" text for an empty key.
        If anbauteil Is Nothing Then
            Return Nothing
        End If

        Dim translatingService As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        If anbauteil.Equals(String.Empty) Then
            Return String.Join(": ", {translatingService.Translate("Attachment"), translatingService.Translate("none")})
        End If

        ' The key must match exactly one cached part; otherwise the raw key is returned unchanged.
        Dim parts As IEnumerable(Of JZ_AnbauteileLegacy) = SelectionData.Where(Function(i) i.Anbauteil.Equals(anbauteil))
        If parts.Count() = 1 Then
            Dim part As JZ_AnbauteileLegacy = parts.First()
            ' For a part "A1" with torque 24 and a description, the result is "Attachment: A1 | 24
            ' Nm | <translated description>". Empty pieces such as a missing torque are dropped
            ' before joining.
            Return String.Join(": ", {translatingService.Translate("Attachment"),
                                      String.Join(" | ", {part.Anbauteil, part.Drehmoment.Format("0 Nm"), translatingService.Translate(part.Beschreibung)}.Where(Function(i) Not String.IsNullOrEmpty(i)))})
        Else
            parts = Nothing
            Return anbauteil
        End If
    End Function

    ''' <summary>
    ''' A Nothing argument switches that filter off, and each applied filter materializes a new
    ''' list.
    ''' </summary>
    Private Function GetSelectionData(ByVal ausfuehrung As Object, ByVal art As Object, ByVal spannung As Object, ByVal drehmoment As Object) As List(Of JZ_AnbauteileLegacy)
        Dim result As IEnumerable(Of JZ_AnbauteileLegacy) = SelectionData

        If ausfuehrung IsNot Nothing Then
            result = result.Where(Function(i) ausfuehrung.Equals(i.Ausfuehrung)).ToList()
        End If
        If art IsNot Nothing Then
            result = result.Where(Function(i) art.Equals(i.Art)).ToList()
        End If
        If spannung IsNot Nothing Then
            ' The supply combo holds translated strings, so the comparison is made against the
            ' translated Versorgungsspannung.
            result = result.Where(Function(i) spannung.Equals(Translator.Translate(i.Versorgungsspannung))).ToList()
        End If
        ' The torque filter needs both a minimum and a chosen pressure. In that case
        ' CurrentOrderCode must be set, since it supplies the allowed signature keys.
        If drehmoment IsNot Nothing AndAlso cboDruck.EditValue IsNot Nothing Then
            Dim minTorque As Double = CDbl(drehmoment)
            Dim pressure As Double = CDbl(cboDruck.EditValue)
            Dim signatures As IEnumerable(Of String) = CurrentOrderCode.GetOptionByReference("04", "01") _
                                                                       .GetSignatures(AccessStateSignature.Allowed) _
                                                                       .Select(Function(s) s.SignaturKey)
            ' Keeps only parts allowed by the order code's option whose torque at this pressure
            ' reaches the minimum. For example, a "PD" part with prefix "Z63" at 4 bar gives 24,
            ' which passes a minimum of 20. A non-PD part without a stored torque counts as
            ' Double.MaxValue and always passes.
            result = result.Where(Function(i) signatures.Contains(i.Anbauteil) AndAlso GetTorque(i, pressure) >= minTorque).ToList()
        End If

        ' Parts without a torque sort before all others, because Nullable comparison puts Nothing
        ' first; ties are ordered by key.
        Return result.OrderBy(Function(i) i.Drehmoment).ThenBy(Function(i) i.Anbauteil).ToList()
    End Function

    Private Sub RefreshAusführungCombo()
        With cboAusführung.Properties
            ' The columns and members are set only on the first call, while the data source is
            ' replaced on every call.
            If .Columns.Count = 0 Then
                .Columns.Add(New LookUpColumnInfo("DisplayCategory"))
                .DisplayMember = "DisplayCategory"
                .ValueMember = "ID"
            End If
            If AllowExplosiveParts Then
                .DataSource = GetSystematicDropDownSource(1).ToList()
            Else
                ' Unless AllowExplosiveParts is set, the entry with ID "SX" is left out of the
                ' construction list.
                .DataSource = GetSystematicDropDownSource(1).Where(Function(i) i.ID <> "SX").ToList()
            End If
        End With
    End Sub

    ' Anzeige für Art einstellen
    Private Sub RefreshArtCombo()
        With cboArt.Properties
            If .Columns.Count = 0 Then
                .Columns.Add(New LookUpColumnInfo("DisplayCategory"))
                .DisplayMember = "DisplayCategory"
                .ValueMember = "ID"
            End If
            ' Collects the distinct Art values of the parts for the chosen construction; with no
            ' construction, the list is empty.
            Dim arten As String() = SelectionData.Where(Function(i) cboAusführung.EditValue IsNot Nothing AndAlso cboAusführung.EditValue.Equals(i.Ausfuehrung)) _
                                                 .Select(Function(i) i.Art) _
                                                 .Distinct() _
                                                 .ToArray()
            Dim items As List(Of SystematicDropDownItem) = GetSystematicDropDownSource(2).Where(Function(i) arten.Contains(i.ID)).ToList()
            .DataSource = items
            ' If the current type is no longer offered, both type and supply are cleared, since
            ' the supply depends on the type.
            If items.Where(Function(i) i.ID.Equals(cboArt.EditValue)).Count() = 0 Then
                cboArt.EditValue = Nothing
                cboSpannung.EditValue = Nothing
            End If
        End With
    End Sub

    ' Anzeige für Spannung einstellen
    Private Sub RefreshSpannungCombo(Optional ByVal ignoreVisibility As Boolean = False)
        Dim properties As RepositoryItemLookUpEdit = cboSpannung.Properties
        ' A hidden combo's value is used only when ignoreVisibility is True. Pressure and torque
        ' are not applied, so the supply list ignores them.
        Dim spannungen As List(Of String) = GetSelectionData(If(cboAusführung.Visible, cboAusführung.EditValue, If(ignoreVisibility, If(cboAusführung.EditValue IsNot Nothing, cboAusführung.EditValue, Nothing), Nothing)),
                                                             If(cboArt.Visible, cboArt.EditValue, If(ignoreVisibility, If(cboArt.EditValue IsNot Nothing, cboArt.EditValue, Nothing), Nothing)),
                                                             Nothing,
                                                             Nothing) _
                                            .Select(Function(i) Translator.Translate(i.Versorgungsspannung)) _
                                            .Distinct() _
                                            .Where(Function(s) Not String.IsNullOrEmpty(s)) _
                                            .ToList()
        properties.DataSource = spannungen
        ' The supply is cleared when its current text is not among the new entries.
        If spannungen.Where(Function(i) i.Equals(cboSpannung.EditValue)).Count() = 0 Then
            cboSpannung.EditValue = Nothing
        End If
    End Sub

    Private Sub RefreshDruckCombo()
        ' Builds the pressure list only once, so later calls leave the user's choice untouched.
        If PressureSelection.Count = 0 Then
            For Each pressure As Double In New Double() {1.2, 2.5, 3, 4, 5, 6}
                ' Display text comes from Double.ToString under the current culture, so 1.2 may
                ' appear as "1.2 bar" or "1,2 bar".
                PressureSelection.Add(pressure, pressure.ToString() & " bar")
            Next
            Dim properties As RepositoryItemLookUpEdit = cboDruck.Properties
            properties.Columns.Add(New LookUpColumnInfo("Value"))
            properties.DisplayMember = "Value"
            properties.ValueMember = "Key"
            properties.DataSource = PressureSelection.ToList()
            ' 6 bar is preselected, which makes cboDruck.EditValue non-null and enables the torque
            ' filter in GetSelectionData.
            cboDruck.EditValue = 6
        End If
    End Sub

    ' Anzeige für Anbauteil einstellen
    Private Sub ShowSelectedPart()
        Initializing = True
        If _SelectedPart IsNot Nothing Then
            ' If several parts share the key, the first match supplies the combo values.
            Dim parts As IEnumerable(Of JZ_AnbauteileLegacy) = SelectionData.Where(Function(i) i.Anbauteil.Equals(_SelectedPart))
            If parts.Count() > 0 Then
                With parts.First()
                    cboAusführung.EditValue = .Ausfuehrung
                    cboArt.EditValue = .Art
                    ' The supply is stored translated, to match the strings listed by
                    ' RefreshSpannungCombo.
                    cboSpannung.EditValue = Translator.Translate(.Versorgungsspannung)
                    cboAnbauteil.EditValue = _SelectedPart
                End With
                Initializing = False
                Return
            End If
            parts = Nothing
        End If
        ' A key that is Nothing or unknown clears all four combos.
        cboAusführung.EditValue = Nothing
        cboArt.EditValue = Nothing
        cboSpannung.EditValue = Nothing
        cboAnbauteil.EditValue = Nothing
        Initializing = False
    End Sub

    ''' <summary>
    ''' Static locals in a Shared function, so both tables are shared by every instance. Keys are
    ''' the six pressures offered in the pressure combo.
    ''' </summary>
    Private Shared Function GetTorque(ByVal item As JZ_AnbauteileLegacy, ByVal pressure As Double) As Double
        Static torquesSmall As New Dictionary(Of Double, Double) From {{1.2, 8}, {2.5, 15}, {3, 18}, {4, 24}, {5, 29}, {6, 35}}
        Static torquesLarge As New Dictionary(Of Double, Double) From {{1.2, 14}, {2.5, 30}, {3, 36}, {4, 47}, {5, 58}, {6, 70}}

        If "PD".Equals(item.Art) Then
            ' Chooses the table by the first three characters of the key. For example, "Z66…" at
            ' 2.5 bar gives 30. A pressure outside the table's keys fails the dictionary lookup,
            ' and a key shorter than three characters makes Substring throw.
            Select Case item.Anbauteil.Substring(0, 3)
                Case "Z60", "Z61", "Z62", "Z63", "Z64", "Z65"
                    Return torquesSmall(pressure)
                Case "Z66", "Z67", "Z68", "Z69", "Z70", "Z71"
                    Return torquesLarge(pressure)
                Case Else
                    Throw New ArgumentOutOfRangeException()
            End Select
        Else
            ' A missing stored torque becomes Double.MaxValue, so it satisfies any minimum.
            Return item.Drehmoment.GetValueOrDefault(Double.MaxValue)
        End If
    End Function

    ' Anbauteil entfernen, wenn nicht mehr vorhanden
    Private Sub ResetAnbauteilIfNeeded()
        ' Skipped during ShowSelectedPart and when no part is chosen.
        If cboAnbauteil.EditValue IsNot Nothing AndAlso Not Initializing Then
            Dim parts As List(Of JZ_AnbauteileLegacy) = GetSelectionData(If(cboAusführung.Visible, cboAusführung.EditValue, Nothing),
                                                                         If(cboArt.Visible, cboArt.EditValue, Nothing),
                                                                         If(cboSpannung.Visible, cboSpannung.EditValue, Nothing),
                                                                         If(Double.IsNaN(_MinDrehmoment), 0.0, _MinDrehmoment))
            ' An empty filtered list keeps the current part, so a reset only happens when other
            ' candidates exist.
            If parts.Count > 0 Then
                If parts.Where(Function(i) i.Anbauteil.Equals(cboAnbauteil.EditValue)).Count() <> 1 AndAlso ChangeAccesoryAllowed Then
                    ' Clearing re-enters cboAnbauteil_EditValueChanged, but with EditValue Nothing
                    ' that pass stops here and raises no event.
                    cboAnbauteil.EditValue = Nothing
                    ' The default is written only to _SelectedPart and is not shown in the combo.
                    _SelectedPart = DefaultAccessory
                    RaiseEvent SelectedPartChanged(Me, EventArgs.Empty)
                End If
            End If
        End If
    End Sub

#End Region


#Region "Properties"

    ''' <summary>
    ''' Raised with the new key already stored in _SelectedPart, whether it came from a user pick or
    ''' a reset to DefaultAccessory.
    ''' </summary>
    Public Event SelectedPartChanged As EventHandler

    ''' <summary>
    ''' Liefert den Namen des gewählten Anbauteiles
    ''' Zeigt das gewählte Anbauteil an
    ''' </summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property SelectedPart As String
        Get
            Return _SelectedPart
        End Get
        Set(ByVal value As String)
            ' The field is stored before ShowSelectedPart runs. Setting the combo there can also
            ' raise SelectedPartChanged through cboAnbauteil_EditValueChanged.
            _SelectedPart = value
            ShowSelectedPart()
        End Set
    End Property
    Private _SelectedPart As String

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property AllowExplosiveParts As Boolean
        Get
            Return _AllowExplosiveParts
        End Get
        Set(ByVal value As Boolean)
            ' The construction list is rebuilt at once, adding or removing the "SX" entry.
            _AllowExplosiveParts = value
            RefreshAusführungCombo()
        End Set
    End Property
    Private _AllowExplosiveParts As Boolean = False

    ''' <summary>
    ''' Wenn gesetzt wird einschließlich des minimalen Anzugsmomentes selektiert.
    ''' </summary>
    ''' <value>The min drehmoment.</value>
    ''' <remarks>
    ''' Derzeit gilt nur für JZ.
    ''' </remarks>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property MinDrehmoment As Double
        Get
            Return _MinDrehmoment
        End Get
        Set(ByVal value As Double)
            _MinDrehmoment = value
        End Set
    End Property
    ''' <summary>
    ''' NaN marks "no minimum", and callers pass 0.0 in that case.
    ''' </summary>
    Private _MinDrehmoment As Double = Double.NaN

    Public Property ChangeAccesoryAllowed As Boolean
        Get
            Return _ChangeAccesoryAllowed
        End Get
        Set(value As Boolean)
            _ChangeAccesoryAllowed = value
        End Set
    End Property
    ''' <summary>
    ''' Gates the reset in ResetAnbauteilIfNeeded.
    ''' </summary>
    Private _ChangeAccesoryAllowed As Boolean = False

    Public Property DefaultAccessory As String
        Get
            Return _DefaultAccessory
        End Get
        Set(value As String)
            _DefaultAccessory = value
        End Set
    End Property
    Private _DefaultAccessory As String

    ''' <summary>
    ''' Read only in GetSelectionData's torque branch, to get the allowed attachment signatures of
    ''' option ("04", "01").
    ''' </summary>
    Public Property CurrentOrderCode As IOrderCode
        Get
            Return _currentOrderCode
        End Get
        Set(value As IOrderCode)
            _currentOrderCode = value
        End Set
    End Property
    Private _currentOrderCode As IOrderCode

#End Region

    ''' <summary>
    ''' Only the designer components are created here; combo data is bound later by Initialize.
    ''' </summary>
    Public Sub New()

        ' Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.


    End Sub

End Class
