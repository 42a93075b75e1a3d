' Shows a label and a DevExpress lookup for choosing a cladding value from ILabControlBindingData,
' hiding both when the data reports that no cladding is possible. The constructor only stores
' services and subscribes to language changes; InitGui must run afterwards to dock the control,
' build the bindings and set the label text. Bindings only read from the data, so a choice reaches
' it through the Validating and Validated handlers, which the focus bounce on EditValueChanged
' triggers. Validating rejects a choice that WouldHaveValidResults refuses, restoring the stored
' cladding and showing a warning.
Imports System.ComponentModel
Imports CYSADEX.Core
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core.Services
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports CYSADEX.Core.Settings

Friend Class CladdingLayout
    Implements ICladdingControl
    Private _BindingSource As BindingSource
    Private _BindingData As ILabControlBindingData
    Private _TranslationService As ITranslatingService
    Private WithEvents _NotificationService As INotificationService

#Region "Properties"
    Public ReadOnly Property PreferredParentHeight As Integer Implements ILayoutComponent.PreferredParentHeight
        Get
            Return 80
        End Get
    End Property
#End Region

#Region "ctor"
    Sub New(ByVal bindingData As ILabControlBindingData, ByVal translation As ITranslatingService, ByVal notification As INotificationService)

        InitializeComponent()
        If components Is Nothing Then
            components = New Container()
        End If
        ' Hands OnDisposing to the components container so the cleanup runs alongside the
        ' designer's disposal.
        components.Add(New DisposerComponent(AddressOf OnDisposing))
        _TranslationService = translation
        _NotificationService = notification
        ' With no notification service, the label is still translated once, because InitGui calls
        ' OnLanguageChanged directly.
        _NotificationService?.AddSubscriber(Of LanguageChangedMessage)(AddressOf OnLanguageChanged)

        _BindingData = bindingData
    End Sub
#End Region

#Region "Events"
    ''' <summary>
    ''' Validates if the selecte Item is avaiable
    ''' </summary>
    Private Sub LookUpCladding_Validating(sender As Object, e As CancelEventArgs) Handles LookUpCladding.Validating
        ' Skips the check when another handler has already cancelled validation.
        If Not e.Cancel Then

            Dim c = DirectCast(sender, LookUpEdit)
            Dim curCladding = _BindingData.CurrentCladding.Value
            Dim newItem = TryCast(c.EditValue, ComboBoxItem(Of Integer))
            If newItem Is Nothing Then
                ' An emptied editor takes the stored cladding back, so Validated never writes Nothing.
                c.EditValue = _BindingData.CurrentCladding
                Return
            End If
            Dim newCladding = newItem.Value

            ' The data is only queried when the selection really differs from the stored cladding.
            If curCladding <> newCladding Then
                If Not _BindingData.WouldHaveValidResults(LabControlBindingDataBase.ChangedField.CLADDING, CType(newCladding, Double), False) Then
                    c.EditValue = _BindingData.CurrentCladding
                    ' Uses untranslated text once disposed, since OnDisposing clears the
                    ' translation service.
                    XtraMessageBox.Show(If(IsDisposed, $"No VFC for this value{Environment.NewLine}Set value back", _TranslationService.TranslateFormat("{0}{1}{2}", True, "No VFC for this value", Environment.NewLine, "Set value back")), If(IsDisposed, "Warning", _TranslationService.Translate("Warning")))
                End If
            End If
        End If
    End Sub

    Private Sub LookUpCladding_Validated(sender As Object, e As EventArgs) Handles LookUpCladding.Validated
        ' Both lookup bindings use DataSourceUpdateMode.Never, so this is the only place a
        ' selection is written back to the binding data.
        _BindingData.CurrentCladding = TryCast(LookUpCladding.EditValue, ComboBoxItem(Of Integer))
    End Sub
    Private Sub LookUpCladding_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LookUpCladding.EditValueChanged
        ' Moving focus to the label and back makes the editor validate at once, so each pick is
        ' checked and committed immediately rather than on leaving the control.
        lblCladding.Focus()
        LookUpCladding.Focus()
    End Sub

    ''' <summary> Gets called when the language changed </summary>
    Private Sub OnLanguageChanged(message As LanguageChangedMessage)
        ' After disposal the service fields are cleared, so a late message must not touch them.
        If IsDisposed Then Return

        lblCladding.Text = _TranslationService.Translate("Cladding")
    End Sub
#End Region

#Region "Init"

    Friend Sub InitGui() Implements ILayoutComponent.InitGui
        AdjustLayout()

        InitDataBinding()

        ' The message argument is not read, so Nothing is enough to apply the current language.
        OnLanguageChanged(Nothing)
    End Sub

    Friend Sub InitGui(ByVal bindingData As ILabControlBindingData) Implements ICladdingControl.InitGui
        _BindingData = bindingData

        InitGui()
    End Sub

    Private Sub InitDataBinding()
        ' A repeated InitGui replaces the previous binding source and disposes the old one.
        _BindingSource?.Dispose()
        _BindingSource = New BindingSource()
        _BindingSource.DataSource = _BindingData

        LookUpCladding.Visible = False
        LookUpCladding.DataBindings.Clear()

        ' The item list is set before the EditValue binding so the bound cladding can be matched
        ' to an item.
        LookUpCladding.Properties.DataSource = _BindingData.CladdingItems

        LookUpCladding.DataBindings.Add("Visible", _BindingSource, "CanHaveCladding", False, DataSourceUpdateMode.Never)
        LookUpCladding.DataBindings.Add("EditValue", _BindingSource, "CurrentCladding", False, DataSourceUpdateMode.Never)


        ' Füllen Sie die Combobox
        LookUpCladding.Properties.DisplayMember = "Description"

        LookUpCladding.Properties.Columns.Clear()
        LookUpCladding.Properties.Columns.Add(New LookUpColumnInfo("Description"))
        LookUpCladding.Visible = True

        lblCladding.DataBindings.Clear()
        ' This label binding keeps the default update mode, unlike the two lookup bindings.
        lblCladding.DataBindings.Add("Visible", _BindingSource, "CanHaveCladding")
    End Sub


    Private Sub AdjustLayout()
        Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right
        Dock = DockStyle.Top
    End Sub
#End Region

#Region "Dispose"
    Private Sub OnDisposing(disposing As Boolean)
        ' Nothing is released when called outside explicit disposal.
        If Not disposing Then Return

        If _BindingSource IsNot Nothing Then
            _BindingSource.Dispose()
            _BindingSource = Nothing
        End If

        _BindingData = Nothing

        If _NotificationService IsNot Nothing Then
            ' Pairs with the subscription made in the constructor.
            _NotificationService.RemoveSubscriber(Me)
            _NotificationService = Nothing
        End If

        _TranslationService = Nothing
    End Sub
#End Region
End Class
