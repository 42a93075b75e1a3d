' Hosts a grid of volume flow controllers with silencer and cladding radio filters and minimum and
' maximum volume flow inputs, and passes user actions to the owning form through three events. The
' owner sets gridContent and the filter indexes, and then reacts to the events. Outside the
' development environment, the constructor translates the captions, subscribes to language changes
' and registers a handler that draws a translated "no data" message over an empty grid. Load
' translates everything again, including the volume flow labels.
Imports DevExpress.Utils
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports Tools
Imports Tools.Interchange


Public Class VolumeFlowControllerPanel
    Inherits DevExpress.XtraEditors.XtraUserControl

#Region "Constants/Fields"

    Private Const _cLCRAHintInput As String = "LCRAHintInput"
    Private Const _cLCRAHintTCU As String = "LCRAHintTCU"
    Private Const _cLCRAHintEASY As String = "LCRAHintEASY"
    Private Const _cLCRAHintPressureControl As String = "LCRAHintPressureControl"
    Private Const _cLCRAHintPCText As String = "LCRAHintPCText"
    ''' <summary>
    ''' Only read by the Resize handler, which returns early when it is Nothing.
    ''' </summary>
    Private _warningTable As DataTable
    Private _LanguageChangedExecute As Boolean = False
    Private _FilterCladdingIndex As Integer = 0
    Private _FilterSilencerIndex As Integer = 0
    Private _SubPressControllersGridSelectionChanged As Boolean = False
    Private _DataTable As DataTable
    
#End Region

#Region "Form"
    ''' <summary>
    ''' Each event passes on the sender and arguments of the grid, radio group or editor that
    ''' triggered it, so handlers can use sender to tell the filters or the min and max inputs
    ''' apart.
    ''' </summary>
    Public Event ControllersGridSelectionChanged(ByVal sender As Object, ByVal e As EventArgs)
    Public Event ResultGridFilterChanged(ByVal sender As Object, ByVal e As EventArgs)
    Public Event VolumeFlowChanged(ByVal sender As Object, ByVal e As EventArgs)

#End Region

#Region "Properties"
    Public Property gridContent As DataTable
        Get
            Return _DataTable
        End Get
        Set(ByVal value As DataTable)
            _DataTable = value
            ' Rebinding the grid can fire FocusedRowChanged; raising this flag around the
            ' assignment stops that from being reported as a user selection through
            ' ControllersGridSelectionChanged.
            _SubPressControllersGridSelectionChanged = True
            gridVolumeflowControllers.DataSource = value
            _SubPressControllersGridSelectionChanged = False
        End Set
    End Property

    ''' <summary>
    ''' Write-only; the value is only stored in the backing field.
    ''' </summary>
    Public WriteOnly Property FilterCladdingIndex() As Integer
        Set(ByVal value As Integer)
            _FilterCladdingIndex = value
        End Set
    End Property

    Public WriteOnly Property FilterSilencerIndex() As Integer
        Set(ByVal value As Integer)
            _FilterSilencerIndex = value
        End Set
    End Property
#End Region

#Region "Init"

    Public Sub New()
        InitializeComponent()

        ' When InDevelopmentEnvironment returns true, no services are resolved, so the designer
        ' captions stay and no empty-grid drawing handler is attached.
        If Not CYSADEX.Core.Extensions.EnvironmentHelper.InDevelopmentEnvironment() Then
            Dim notifyService As CYSADEX.Core.INotificationService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of CYSADEX.Core.INotificationService)

            If Not (notifyService Is Nothing) Then
                'register to notification                
                notifyService.AddSubscriber(Of CYSADEX.Core.LanguageChangedMessage)(AddressOf OnLanguageChanged)
            End If
            Dim translateService As CYSADEX.Core.ITranslatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of CYSADEX.Core.ITranslatingService)
            Me.lcgSilencerCladdingFilter.Text = translateService.Translate("XAir_lcgSilencerCladdingFilter_Text")
            Me.lcifilterSilencer.Text = translateService.Translate("XAir_lcifilterSilencer_Text")
            Me.lciFilterCladding.Text = translateService.Translate("XAir_lcifilterCladding_Text")
            ' The empty-foreground handler reads this field on every paint, so changing it updates
            ' the message at the next redraw.
            noMatchesFoundText = translateService.Translate("no data available")
          
            ' Item indexes 0, 1 and 2 of both radio groups are assumed to mean with-or-without,
            ' with and without.
            rgSilencer.Properties.Items(0).Description = translateService.Translate("XAir_WithWithout")
            rgSilencer.Properties.Items(1).Description = translateService.Translate("XAir_With")
            rgSilencer.Properties.Items(2).Description = translateService.Translate("XAir_Without")

            rgCladding.Properties.Items(0).Description = translateService.Translate("XAir_WithWithout")
            rgCladding.Properties.Items(1).Description = translateService.Translate("XAir_With")
            rgCladding.Properties.Items(2).Description = translateService.Translate("XAir_Without")

            ' Registered once here. The handler keeps its font and brush for the lifetime of the
            ' control.
            CustomDrawEmptyForeground(gridVolumeflowControllers, gridViewVolumeflowControllers)
        End If
    End Sub

    Private Sub ResultsPanel_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not CYSADEX.Core.Extensions.EnvironmentHelper.InDevelopmentEnvironment() Then

            ' Called with Nothing because OnLanguageChanged ignores its message. This also sets
            ' the volume flow LabelIDs, which the constructor does not set.
            OnLanguageChanged(Nothing)
        End If
    End Sub

    Private Sub ResultsPanel_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        If _warningTable Is Nothing Then
            Exit Sub
        End If
        
    End Sub

#End Region

#Region "Other Methods"
    Private Sub gridViewVolumeflowControllers_FocusedRowChanged(sender As Object, e As DevExpress.XtraGrid.Views.Base.FocusedRowChangedEventArgs) _
    Handles gridViewVolumeflowControllers.FocusedRowChanged
        ' Raised only when exactly one row is selected and no rebinding from gridContent is in
        ' progress.
        If gridViewVolumeflowControllers.SelectedRowsCount = 1 AndAlso _SubPressControllersGridSelectionChanged = False Then
            RaiseEvent ControllersGridSelectionChanged(sender, e)
        End If

    End Sub
    ''' <summary>
    ''' Both radio groups share one handler, so the owner gets a single ResultGridFilterChanged for
    ''' either filter.
    ''' </summary>
    Private Sub FilterSelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rgSilencer.SelectedIndexChanged, rgCladding.SelectedIndexChanged
        RaiseEvent ResultGridFilterChanged(sender, e)
    End Sub

    Private Sub icVolumeFlowMin_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles icVolumeFlowMin.Validated, icVolumeFlowMax.Validated
        RaiseEvent VolumeFlowChanged(sender, e)
    End Sub

    ''' <summary>
    ''' Resolves the translating service on every call, so each language change reuses the current
    ''' service instance.
    ''' </summary>
    Private Sub OnLanguageChanged(ByVal message As Core.LanguageChangedMessage)
        Dim translateService As CYSADEX.Core.ITranslatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of CYSADEX.Core.ITranslatingService)
        Me.lcgSilencerCladdingFilter.Text = translateService.Translate("XAir_lcgSilencerCladdingFilter_Text")
        Me.lcifilterSilencer.Text = translateService.Translate("XAir_lcifilterSilencer_Text")
        Me.lciFilterCladding.Text = translateService.Translate("XAir_lcifilterCladding_Text")
        noMatchesFoundText = translateService.Translate("no data available")

        ' For example, a translation "Volume flow" gives the labels "Volume flow min" and "Volume
        ' flow max"; the suffix itself is not translated.
        icVolumeFlowMin.LabelID = String.Format("{0} min", translateService.Translate("Volume flow"))
        icVolumeFlowMax.LabelID = String.Format("{0} max", translateService.Translate("Volume flow"))


        rgSilencer.Properties.Items(0).Description = translateService.Translate("XAir_WithWithout")
        rgSilencer.Properties.Items(1).Description = translateService.Translate("XAir_With")
        rgSilencer.Properties.Items(2).Description = translateService.Translate("XAir_Without")

        rgCladding.Properties.Items(0).Description = translateService.Translate("XAir_WithWithout")
        rgCladding.Properties.Items(1).Description = translateService.Translate("XAir_With")
        rgCladding.Properties.Items(2).Description = translateService.Translate("XAir_Without")
    End Sub


    Private Sub SetHints()

    End Sub
#End Region
#Region "Empty grid text"

    Private noMatchesFoundText As String = String.Empty

    Private Function GetViewInfo(ByVal view As GridView) As GridViewInfo
        ' Reads the non-public ViewInfo property through reflection. DeclaredOnly limits the
        ' lookup to members declared on the view's runtime type itself, not on its base types.
        Return TryCast(view.[GetType]().GetProperty("ViewInfo", System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.DeclaredOnly).GetValue(view, Nothing), GridViewInfo)
    End Function

    Private Function GetRowHeight(ByVal view As GridView, ByVal rowHandle As Integer) As Integer
        ' Measures the row with a Graphics object created from this control, using 0 for the
        ' remaining CalcRowHeight arguments.
        Return GetViewInfo(view).CalcRowHeight(Me.CreateGraphics(), rowHandle, 0, 0)
    End Function


    ''' <summary>
    ''' Despite its name, hiddenRowsCount adds up pixel heights. It walks visible indexes 0 to
    ''' RowCount - 1 and counts every row whose state is anything other than fully Visible,
    ''' including partly shown rows.
    ''' </summary>
    Private Function GetInvisibleRowsHeight(ByVal view As GridView) As Integer
        Dim hiddenRowsCount As Integer = 0
        For i As Integer = 0 To view.RowCount - 1
            Dim rowHandle As Integer = view.GetVisibleRowHandle(i)
            If view.IsRowVisible(rowHandle) <> RowVisibleState.Visible Then
                hiddenRowsCount += GetRowHeight(view, rowHandle)
            End If
        Next
        Return hiddenRowsCount
    End Function

    Private Function GetEmptyHeight(ByVal view As GridView) As Integer
        Return GetViewInfo(view).ViewRects.EmptyRows.Height
    End Function

    ''' <summary>
    ''' Height the grid would need to show all rows without empty space. For example, a 300 px grid
    ''' with 60 px of rows out of view and a 100 px empty area gives 300 + 60 - 100 = 260.
    ''' </summary>
    Private Function GetGridMinHeight(ByVal grid As GridControl) As Integer
        Return grid.Height + GetInvisibleRowsHeight(TryCast(grid.MainView, GridView)) - GetEmptyHeight(TryCast(grid.MainView, GridView))
    End Function

    Private Sub CustomDrawEmptyForeground(ByVal grid As GridControl, ByVal view As GridView)

        ' The font and brush are created once and captured by the lambda. The brush colour is
        ' taken from the skin that is active at registration, so a later skin change does not
        ' recolour the text.
        Dim emptyTextFont As New Font("Tahoma", 16, FontStyle.Regular)
        Dim foreBrush As New SolidBrush(DevExpress.Skins.EditorsSkins.GetSkin(DevExpress.LookAndFeel.UserLookAndFeel.Default.ActiveLookAndFeel).Colors("HyperLinkTextColor"))
        Dim lastBounds As Rectangle = Rectangle.Empty
        Dim indent As Integer = 10

        AddHandler view.CustomDrawEmptyForeground, _
        Sub(s, e)
            ' Paints the standard empty-grid background first, so the message is drawn on top of
            ' it.
            e.DefaultDraw()
            e.Appearance.Options.UseFont = True
            e.Appearance.Font = emptyTextFont
            ' Measures the text within the bounds width, so a long translation wraps instead of
            ' overflowing.
            Dim textSize As Size = e.Appearance.CalcTextSize(e.Cache, noMatchesFoundText, e.Bounds.Width).ToSize()
            ' Integer division centres the text horizontally. For example, a width of 900 and a
            ' text width of 200 give x = 350 from the left edge of the bounds.
            Dim x As Integer = e.Bounds.X + (e.Bounds.Width - textSize.Width) \ 2
            ' Places the text 10 px below the top of the empty area instead of centring it
            ' vertically.
            Dim y As Integer = e.Bounds.Y + indent
            ' lastBounds is a captured variable, so it keeps the rectangle from the most recent
            ' paint.
            lastBounds = New Rectangle(New Point(x, y), textSize)
            e.Appearance.DrawString(e.Cache, noMatchesFoundText, lastBounds, foreBrush)
        End Sub


    End Sub

#End Region
End Class
