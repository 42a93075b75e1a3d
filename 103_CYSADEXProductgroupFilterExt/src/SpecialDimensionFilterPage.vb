' Lays out the special-dimension filter page: an input control, and a result control inside a
' translated group box, both bound to the same SpecialDimensionFilterData. Input changes refresh
' the input ranges and recalculate the results. Each recalculation raises a result event that
' stores the pressure-drop and permeability chart images back into the data. Order-code changes
' also recalculate and are re-sent on the module's channel. Unit, price and market changes only
' reach the input control.
Imports DevExpress.XtraEditors
Imports CYSADEX.Core
Imports CYSADEX.Core.Model
Imports CYSADEX.Productgroup
Imports CommonServiceLocator
Imports CYSADEX.Productgroup.FilterExt.Data

Partial Public Class SpecialDimensionFilterPage
    Inherits ProductPage

    Private inputControl As New SpecialDimensionFilterInputControl
    Private resultControl As New SpecialDimensionFilterResultControl

    Public Property SpecialDimensionFilterData() As SpecialDimensionFilterData
        Get
            ' Shares storage with the base ProductData, so setting either one changes what this
            ' returns; DirectCast throws if the base holds another data type.
            Return DirectCast(MyBase.ProductData, SpecialDimensionFilterData)
        End Get
        Set(ByVal value As SpecialDimensionFilterData)
            ProductData = value
        End Set
    End Property

    Public Sub New()
        Me.InitializeComponent()
    End Sub

    Protected Overrides Sub InitializeControls()
        MyBase.InitializeControls()
        inputControl.Initialize()
        inputControl.UpdateRanges()
        resultControl.Initialize()
        ' resultControl.Parent is the group box from CreateResultLeftControl; spanning two columns
        ' lets it also take the right-hand cell, which CreateResultRightControl leaves empty.
        TableLayoutPanel.SetColumnSpan(resultControl.Parent, 2)
        ' Stores the images of the first calculation directly, without waiting for a result event.
        SaveDiagrams()
    End Sub

    Protected Overrides Function CreateResultRightControl() As Control
        Return Nothing
    End Function

    Protected Overrides Sub InitializeDataBinding()
        MyBase.InitializeDataBinding()
        ' Both controls get the same object, so values edited in the input control are what the
        ' calculator reads.
        inputControl.SpecialDimensionFilterData = SpecialDimensionFilterData
        resultControl.SpecialDimensionFilterData = SpecialDimensionFilterData
    End Sub

    Protected Overrides Function CreateInputControl() As Control
        inputControl.Dock = DockStyle.Fill
        Return inputControl
    End Function

    Protected Overrides Function CreateResultLeftControl() As Control
        Dim transLatingService As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim groupControlResults As New GroupControl
        groupControlResults.Location = New System.Drawing.Point(3, 3)
        groupControlResults.Text = transLatingService.Translate("Results")
        groupControlResults.Controls.Add(resultControl)
        resultControl.Dock = DockStyle.Fill
        Return groupControlResults
    End Function

    Protected Overrides Sub AddEventHandler()
        MyBase.AddEventHandler()
        AddHandler inputControl.specialDimFilteInputDataChanged, AddressOf OnSpecialDimensionInputDataChanged
        AddHandler resultControl.DuctInstallationResultDataChanged, AddressOf OnSpecialDimensionResultDataChanged
    End Sub

    Protected Overrides Sub RemoveEventHandler()
        ' Handlers are removed before the base teardown, mirroring AddEventHandler where they are
        ' added after it.
        RemoveHandler inputControl.specialDimFilteInputDataChanged, AddressOf OnSpecialDimensionInputDataChanged
        RemoveHandler resultControl.DuctInstallationResultDataChanged, AddressOf OnSpecialDimensionResultDataChanged
        MyBase.RemoveEventHandler()
    End Sub

    Protected Overrides Sub UpdateLanguage()
        MyBase.UpdateLanguage()
        inputControl.UpdateLanguage()
        resultControl.UpdateLanguage()
    End Sub

    Public Overrides Sub OnOrderCodeChanged(ByVal message As OrderCodeChangedMessage)
        MyBase.OnOrderCodeChanged(message)
        resultControl.UpdateData(True)
        ' Re-sent on the same key the module subscribes to in CreateProductPage.
        SendOrderCodeChangedMessage(SpecialDimensionFilterModule.MessageChannelKey)
    End Sub

    Private Sub OnSpecialDimensionInputDataChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' Ranges are refreshed before the recalculation, which in turn raises the result event and
        ' saves new diagrams.
        inputControl.UpdateRanges()
        resultControl.UpdateData(True)
    End Sub

    Private Sub OnSpecialDimensionResultDataChanged(ByVal sender As Object, ByVal e As EventArgs)
        SaveDiagrams()
    End Sub

    Private Sub SaveDiagrams()
        SpecialDimensionFilterData.SetPressureDropImage(resultControl.GetPressureDropImage())
        SpecialDimensionFilterData.SetDegreeOfPermeabilityImage(resultControl.GetDegreeImage())
    End Sub

    Protected Overrides Sub OnSystemOfUnitsChanged(ByVal message As SystemOfUnitsChangedMessage)
        inputControl.UpdateSystemOfUnits()
    End Sub

    Protected Overrides Sub OnPriceSettingsChanged(ByVal message As PriceSettingsChangedMessage)
        inputControl.UpdatePriceSettings()
    End Sub

    Protected Overrides Sub OnMarketAreaChanged(ByVal message As MarketAreaChangedMessage)
        inputControl.UpdateMarketArea()
    End Sub

End Class
