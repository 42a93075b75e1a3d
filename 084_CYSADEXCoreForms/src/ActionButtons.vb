' Provides a fixed-size strip of action buttons whose visible set comes from a flags value, and
' that reports each press as a single action value through the ActionSelected event. Setting
' AvailableActions, and loading the control, runs InitButtons, which toggles each button's
' visibility and recomputes the width; SetBoundsCore then holds that width and a one-button height
' whatever a caller or layout asks for. Outside the development environment, Load fetches tooltip
' texts through the service locator and subscribes to language changes so they are refreshed. The
' disposal hook registered in the constructor removes that subscription.
Imports System.ComponentModel
Imports DevExpress.Utils
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Core.Extensions
Imports CommonServiceLocator

<DefaultEvent("ActionSelected")>
<Designer(GetType(ActionButtons.FixedSizeControlDesigner))>
<ToolboxItem(False)>
Public Class ActionButtons
    Inherits DevExpress.XtraEditors.XtraUserControl

    ''' <summary>
    ''' Edge length in pixels of one button slot; it sets the control's height and the unit of its
    ''' width.
    ''' </summary>
    Friend Const ButtonSize As Integer = 23

    ''' <summary>
    ''' Event-Klasse des ActionSelected-Events.
    ''' </summary>
    Public Class ActionSelectedEventArgs
        Inherits EventArgs

        ''' <summary>
        ''' Set once in the constructor, so a handler cannot change the action reported to other
        ''' handlers.
        ''' </summary>
        Private _SelectedAction As ButtonAction

        Public Sub New(selectedAction As ButtonAction)
            _SelectedAction = selectedAction
        End Sub

        Public ReadOnly Property SelectedAction As ButtonAction
            Get
                Return _SelectedAction
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Power-of-two members so that several buttons can be combined in one value; CatalogMode = 12
    ''' is AddNewPosition (4) Or ResetDefaults (8).
    ''' </summary>
    <Flags>
    Public Enum ButtonActions As Integer
        ''' <summary>
        ''' Keine Aktionsbuttons
        ''' </summary>
        None = 0

        ''' <summary>
        ''' Aktionsbutton zum Übernehmen von geänderten Werten in der Bemusterungsstruktur.
        ''' </summary>
        AcceptChanges = 1

        ''' <summary>
        ''' Aktionsbutton zum Verwerfen von geänderten Werten in der Bemusterungsstruktur.
        ''' </summary>
        RevertChanges = 2

        ''' <summary>
        ''' Aktionsbutton zum Hinzufügen einer neuen Bemusterungsposition.
        ''' </summary>
        AddNewPosition = 4

        ''' <summary>
        ''' Aktionsbutton zum Zurücksetzen der Werte in der Bemusterungsstruktur auf die
        ''' Standardwerte.
        ''' </summary>
        ResetDefaults = 8

        ''' <summary>
        ''' Aktionsbutton zum Ersetzen Bemusterungsposition.
        ''' </summary>
        ReplacePosition = 16

        ''' <summary>
        ''' Aktionsbutton zum Exportieren aus der Bemusterung
        ''' </summary>
        ExportToClient = 32

        ''' <summary>
        ''' Aktionsbutton zum Rückgängig
        ''' </summary>
        Undo = 64

        ''' <summary>
        ''' Aktionsbutton zum Wiederherstellen
        ''' </summary>
        Redo = 128

        ''' <summary>
        ''' Alle Aktionen, die in der ModelCatalog-View verfügbar sind
        ''' </summary>
        CatalogMode = 12

        ''' <summary>
        ''' Alle Aktionen, die in der UserPlanCalCreation-View verfügbar sind.
        ''' </summary>
        PositionMode = AcceptChanges Or _
                       RevertChanges

        ''' <summary>
        ''' Alle verfügbaren Aktionen.
        ''' </summary>
        All = AcceptChanges Or _
              RevertChanges Or _
              AddNewPosition Or _
              ResetDefaults
    End Enum

    ''' <summary>
    ''' Sequential values that name the one button that was pressed, unlike the bit values of
    ''' ButtonActions, so the two enums must not be cast into each other.
    ''' </summary>
    Public Enum ButtonAction As Integer
        None = 0
        AcceptChanges = 1
        RevertChanges = 2
        AddNewPosition = 3
        ResetDefaults = 4
        ReplacePosition = 5
        ExportToClient = 6
        Undo = 7
        Redo = 8
    End Enum

    Friend Class FixedSizeControlDesigner
        Inherits System.Windows.Forms.Design.ControlDesigner

        ''' <summary>
        ''' Returning only Moveable gives the control no resize handles in the designer, since its
        ''' size is computed, not chosen.
        ''' </summary>
        Public Overrides ReadOnly Property SelectionRules As System.Windows.Forms.Design.SelectionRules

            Get
                Return System.Windows.Forms.Design.SelectionRules.Moveable
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Tritt auf, wenn ein Aktionsbutton gedrückt wurde.
    ''' </summary>
    Public Event ActionSelected As EventHandler(Of ActionSelectedEventArgs)

    ''' <summary>
    ''' Protected so that derived controls can raise ActionSelected with their own arguments.
    ''' </summary>
    Protected Sub OnActionSelected(args As ActionSelectedEventArgs)
        RaiseEvent ActionSelected(Me, args)
    End Sub

    ''' <summary>
    ''' Starts as PositionMode to match the DefaultValue attribute, so the designer writes no code
    ''' for the default; the initializer bypasses the setter, which is why Load calls InitButtons
    ''' again.
    ''' </summary>
    Private _AvailableActions As ButtonActions = ButtonActions.PositionMode

    ''' <summary>
    ''' Beschreibt, welche Aktionen in der ActionButton-Komponente zur Verfügung stehen.
    ''' </summary>
    <DefaultValue(ButtonActions.PositionMode)>
    <Description("Beschreibt, welche Aktionen in der ActionButton-Komponente zur Verfügung stehen.")>
    Public Property AvailableActions As ButtonActions
        Get
            Return _AvailableActions
        End Get
        Set(value As ButtonActions)
            _AvailableActions = value

            ' Refreshes visibility and width at once, so the flags set in the designer take effect
            ' immediately.
            InitButtons()
        End Set
    End Property

    Private _AutoScroll As Boolean

    ''' <summary>
    ''' These scroll and sizing properties are hidden from the property grid and IntelliSense, and
    ''' their setters only store into private fields, so the base control's own scrolling and
    ''' autosizing are not driven by them.
    ''' </summary>
    <Browsable(False)>
    <EditorBrowsable(EditorBrowsableState.Never)>
    Public Overrides  Property AutoScroll As Boolean
        Get
            Return _AutoScroll
        End Get
        Set(value As Boolean)
            _AutoScroll = value
        End Set
    End Property

    Private _AutoScrollOffset As Point
    <Browsable(False)>
    <EditorBrowsable(EditorBrowsableState.Never)>
    Public Overrides  Property AutoScrollOffset As Point
        Get
            Return _AutoScrollOffset
        End Get
        Set(value As Point)
            _AutoScrollOffset = value
        End Set
    End Property

    Private _AutoScrollMargin As Size
    <Browsable(False)>
    <EditorBrowsable(EditorBrowsableState.Never)>
    Public  Property AutoScrollMargin As Size
        Get
            Return _AutoScrollMargin
        End Get
        Set(value As Size)
            _AutoScrollMargin = value
        End Set
    End Property

    Private _AutoScrollMinSize As Size
    <Browsable(False)>
    <EditorBrowsable(EditorBrowsableState.Never)>
    Public  Property AutoScrollMinSize As Size
        Get
            Return _AutoScrollMinSize
        End Get
        Set(value As Size)
            _AutoScrollMinSize = value
        End Set
    End Property

    Private _AutoSize As Boolean
    <Browsable(False)>
    <EditorBrowsable(EditorBrowsableState.Never)>
    Public Overrides  Property AutoSize As Boolean
        Get
            Return _AutoSize
        End Get
        Set(value As Boolean)
            _AutoSize = value
        End Set
    End Property

    Private _AutoSizeMode As AutoSizeMode
    <Browsable(False)>
    <EditorBrowsable(EditorBrowsableState.Never)>
    Public Property AutoSizeMode As AutoSizeMode
        Get
            Return _AutoSizeMode
        End Get
        Set(value As AutoSizeMode)
            _AutoSizeMode = value
        End Set
    End Property

    Private _AutoValidate As AutoValidate
    <Browsable(False)>
    <EditorBrowsable(EditorBrowsableState.Never)>
    Public Overrides  Property AutoValidate As AutoValidate
        Get
            Return _AutoValidate
        End Get
        Set(value As AutoValidate)
            _AutoValidate = value
        End Set
    End Property

    ''' <summary>
    ''' Whatever width and height are requested, the control is sized to ButtonSize times GetBitsOn
    ''' of the current flags by ButtonSize, so docking, anchoring or the designer cannot stretch it.
    ''' </summary>
    Protected Overrides Sub SetBoundsCore(x As Integer, y As Integer, width As Integer, height As Integer, specified As BoundsSpecified)

        ' Spezifizierte Breite ignorieren und vorgegebene Breite verwenden.
        MyBase.SetBoundsCore(x, y, ButtonSize * _AvailableActions.GetBitsOn(), ButtonSize, specified)
    End Sub

    Private ReadOnly _isDevelopmentEnvironment As Boolean 

    Public Sub New()

        InitializeComponent()

        ' Read once and kept, so all later calls to Translate, subscribing and unsubscribing make
        ' the same choice for this instance.
        _isDevelopmentEnvironment = EnvironmentHelper.InDevelopmentEnvironment

        ' The designer code may leave components unset when the control owns no components, so one
        ' is created before it is used.
        If components Is Nothing Then
            components = New System.ComponentModel.Container
        End If

        ' Ties OnDisposing to the components container, so the notification subscription is
        ' dropped together with the container.
        components.Add(New DisposerComponent(AddressOf OnDisposing))

    End Sub

    Private Sub ActionButton_Load(sender As Object, e As EventArgs) Handles Me.Load
        InitButtons()

        ' In the development environment no services are queried, so the control can be shown in
        ' the designer without a configured service locator.
        If Not _isDevelopmentEnvironment Then
            Translate()
            ' Any exception from resolving the service or subscribing is caught and ignored, so
            ' the control still loads, only without language updates.
            Try
                ServiceLocator.Current.GetInstance(Of INotificationService)().AddSubscriber(Of LanguageChangedMessage)(AddressOf OnLanguageChanged)
            Catch ex As Exception
            End Try

        End If

    End Sub

    Private Sub Button_Click(sender As Object, e As EventArgs) Handles ResetDefaultsButton.Click, _
                                                                       RevertChangesButton.Click, _
                                                                       ReplacePositionButton.Click, _
                                                                       AddNewPositionButton.Click, _
                                                                       AcceptChangesButton.Click, _
                                                                       ExportToClientButton.Click, _
                                                                       RedoButton.Click, _
                                                                       UndoButton.Click
        ' All eight handled buttons are ActionButton instances; a sender of another type would
        ' make DirectCast throw.
        Dim button As ActionButton = DirectCast(sender, ActionButton)

        OnActionSelected(New ActionSelectedEventArgs(button.Action))
    End Sub


    ''' <summary>
    ''' Stellt die Befehle Hinzufügen der Bemusterungsstruktur zur Verfügung.
    ''' </summary>
    Private Sub InitButtons()

        ' Each line shows a button only if its bit is set; with PositionMode (1 Or 2 = 3), Accept
        ' and Revert are shown and the other six hidden.
        AcceptChangesButton.Visible = ((_AvailableActions And ButtonActions.AcceptChanges) = ButtonActions.AcceptChanges)
        RevertChangesButton.Visible = ((_AvailableActions And ButtonActions.RevertChanges) = ButtonActions.RevertChanges)
        AddNewPositionButton.Visible = ((_AvailableActions And ButtonActions.AddNewPosition) = ButtonActions.AddNewPosition)
        ResetDefaultsButton.Visible = ((_AvailableActions And ButtonActions.ResetDefaults) = ButtonActions.ResetDefaults)
        ReplacePositionButton.Visible = ((_AvailableActions And ButtonActions.ReplacePosition) = ButtonActions.ReplacePosition)
        ExportToClientButton.Visible = ((_AvailableActions And ButtonActions.ExportToClient) = ButtonActions.ExportToClient)
        UndoButton.Visible = ((_AvailableActions And ButtonActions.Undo) = ButtonActions.Undo)
        RedoButton.Visible = ((_AvailableActions And ButtonActions.Redo) = ButtonActions.Redo)

        ' Goes through SetBoundsCore, which applies the same formula, so the two places agree on
        ' the width.
        Width = ButtonSize * _AvailableActions.GetBitsOn()

    End Sub

    ''' <summary>
    ''' Übersetzt die Oberfläche.
    ''' </summary>
    ''' <remarks>
    ''' Diese Subroutine kann nicht als abstrakt oder virtuell deklariert werden, damit
    ''' man sie auch aus dem Designer-Quellcode aufrufen kann.
    ''' </remarks>
    Protected Sub Translate()

        ' Also checked here because the method is protected and can be called from outside Load.
        If _isDevelopmentEnvironment Then Return

        Dim settingsService As Settings.ISettingsService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of Settings.ISettingsService)()
        ' Shortcut letters are added to the tooltips only when these settings are on; the
        ' plan-calendar setting governs the Export tooltip alone.
        Dim displayPositionShortcuts = settingsService.GetSettings(Of SettingsShortCutsData)(Nothing).DisplayPositionShortcuts.Value
        Dim displayPlanCalShortcuts = settingsService.GetSettings(Of SettingsShortCutsData)(Nothing).DisplayPlanCalShortcuts.Value

        If CommonServiceLocator.ServiceLocator.Current IsNot Nothing Then

            Dim translatingService As ITranslatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)()
            If translatingService IsNot Nothing Then
                ' For example, with position shortcuts on, this tooltip becomes the translation of
                ' "Add position" followed by " (Q)".
                AddNewPositionButton.ToolTip = translatingService.Translate("Add position") & If(displayPositionShortcuts, " (Q)", "")
                AcceptChangesButton.ToolTip = translatingService.Translate("Accept Changes") & If(displayPositionShortcuts, " (W)", "")
                RevertChangesButton.ToolTip = translatingService.Translate("Discard Changes") & If(displayPositionShortcuts, " (E)", "")
                ResetDefaultsButton.ToolTip = translatingService.Translate("Reset to Default") & If(displayPositionShortcuts, " (E)", "")
                ReplacePositionButton.ToolTip = translatingService.Translate("Replace Line") & If(displayPositionShortcuts, " (W)", "")
                ExportToClientButton.ToolTip = translatingService.Translate("Export") & If(displayPlanCalShortcuts, " (R)", "")
                ' Undo and Redo never get a shortcut suffix.
                UndoButton.ToolTip = translatingService.Translate("Undo")
                RedoButton.ToolTip = translatingService.Translate("Redo")
            End If

        End If
    End Sub

    Private Sub OnDisposing(disposing As Boolean)

        ' Nothing was subscribed in the development environment, so there is nothing to remove.
        If _isDevelopmentEnvironment Then Return

        ' Removes this instance as a subscriber, so the notification service no longer calls
        ' OnLanguageChanged on a disposed control.
        ServiceLocator.Current.GetInstance(Of INotificationService)().RemoveSubscriber(Me)
    End Sub

    ''' <summary>
    ''' Called by the notification service on a language change; it re-runs Translate so the
    ''' tooltips follow the new language.
    ''' </summary>
    Protected Sub OnLanguageChanged(message As LanguageChangedMessage)
        Me.Translate()
    End Sub
End Class
