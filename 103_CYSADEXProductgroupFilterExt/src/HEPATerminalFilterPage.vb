' Hosts the HEPA terminal filter input and result controls on a product page and routes changes
' between them. Data binding gives both controls the page's data object, so a value the input
' control writes back is the value the result control calculates from. A validated input raises
' HEPAFilteInputDataChanged, which makes the result control recalculate. An order code change also
' recalculates and is then forwarded on the module's message channel. Unit, price and market area
' messages go to the input control only.
Imports System.Windows.Forms
Imports DevExpress.XtraEditors

Imports CYSADEX.Core
Imports CYSADEX.Core.Forms
Imports CommonServiceLocator
Imports CYSADEX.Productgroup.FilterExt.Data
Imports CYSADEX.Core.Model.Positions


<Global.System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Usage", "CA2214:DoNotCallOverridableMethodsInConstructors")> _
<Global.System.ComponentModel.ToolboxItem(False)> _
Partial Public Class HEPATerminalFilterPage
    Inherits ProductPage

    Private inputControl As HEPATerminalFilterInputControl = New HEPATerminalFilterInputControl()
    Private resultControl As HEPATerminalFilterResultControl = New HEPATerminalFilterResultControl()

    Public Property HEPATerminalFilterData As Data.HEPATerminalFilterData
        Get
            ' DirectCast throws if ProductData holds any other type; the module creates this page
            ' only with HEPATerminalFilterData.
            Return DirectCast(Me.ProductData, Data.HEPATerminalFilterData)
        End Get
        Set(value As Data.HEPATerminalFilterData)
            Me.ProductData = value
        End Set
    End Property

    Public Sub New()
        Me.InitializeComponent()
    End Sub

#Region "Methods"
    ''' <summary>
    ''' Initializes the control layout
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub InitializeControls()
        MyBase.InitializeControls()

        ' Each control's Initialize disables that control when its data is still Nothing, so the
        ' data must already be bound when these calls run.
        Me.inputControl.Initialize()
        Me.resultControl.Initialize()
    End Sub

    Protected Overrides Sub InitializeDataBinding()
        MyBase.InitializeDataBinding()

        'private inputdata to calculate
        Me.inputControl.HEPATerminalFilterData = Me.HEPATerminalFilterData
        Me.resultControl.HEPATerminalFilterData = Me.HEPATerminalFilterData
    End Sub

    ''' <summary>
    ''' Create the control for inputting data
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function CreateInputControl() As Control
        Dim service As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        Dim gbPanel As New GroupControl()
        gbPanel.Location = New System.Drawing.Point(3, 3)
        gbPanel.Text = service.Translate("Input")

        ' Dock Fill makes the input control fill the whole client area of the translated Input
        ' group box.
        gbPanel.Controls.Add(Me.inputControl)
        Me.inputControl.Dock = DockStyle.Fill

        Return gbPanel
    End Function

    ''' <summary>
    ''' Create the control for presenting the calculated or computed results
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function CreateResultLeftControl() As Control
        Dim service As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        Dim gbPanel As New GroupControl()
        gbPanel.Location = New System.Drawing.Point(3, 3)
        gbPanel.Text = service.Translate("Results")

        gbPanel.Controls.Add(Me.resultControl)
        Me.resultControl.Dock = DockStyle.Fill

        Return gbPanel
    End Function

    Protected Overrides Sub AddEventHandler()

        MyBase.AddEventHandler()
        AddHandler Me.inputControl.HEPAFilteInputDataChanged, AddressOf OnHEPATerminalInputDataChanged
        AddHandler Me.resultControl.DuctInstallationResultDataChanged, AddressOf OnHEPATerminalResultDataChanged
    End Sub

    Protected Overrides Sub RemoveEventHandler()

        ' The handlers are detached before the base class runs its own removal, which reverses the
        ' order used in AddEventHandler.
        RemoveHandler Me.inputControl.HEPAFilteInputDataChanged, AddressOf OnHEPATerminalInputDataChanged
        RemoveHandler Me.resultControl.DuctInstallationResultDataChanged, AddressOf OnHEPATerminalResultDataChanged

        MyBase.RemoveEventHandler()
    End Sub

    ''' <summary>
    ''' Make all changes which are needed after an ordercode changes 
    ''' </summary>
    ''' <param name="message"></param>
    ''' <remarks></remarks>
    Public Overrides Sub OnOrderCodeChanged(ByVal message As OrderCodeChangedMessage)
        MyBase.OnOrderCodeChanged(message)

        'Update the user control data
        Me.resultControl.UpdateData(True)
        Call Me.SendOrderCodeChangedMessage(HEPATerminalFilterModule.MessageChannelKey)

    End Sub

    Private Sub OnHEPATerminalInputDataChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' Recalculate the results
        Me.resultControl.UpdateData(True)
    End Sub

    Private Sub OnHEPATerminalResultDataChanged(sender As Object, e As EventArgs)
    End Sub

    Protected Overrides Sub OnSystemOfUnitsChanged(ByVal message As SystemOfUnitsChangedMessage)

        Me.inputControl.UpdateSystemOfUnits()

    End Sub

    Protected Overrides Sub OnPriceSettingsChanged(ByVal message As PriceSettingsChangedMessage)

        Me.inputControl.UpdatePriceSettings()

    End Sub

    Protected Overrides Sub OnMarketAreaChanged(ByVal message As MarketAreaChangedMessage)

        Me.inputControl.UpdateMarketArea()

    End Sub

#End Region

End Class
