' A drop-down panel of five radio groups (heat recovery, operating side, device division, filter
' class, feet) that edits the option values held in XCubeData.XCubeOptionsData. XCubeData must be
' set before Initialize runs. Initialize either disables the heat recovery and operating side
' groups when there is no options data, or copies the stored values into the controls, and then
' attaches the change handlers. Each handler writes the new choice back into the options data,
' refreshes the option image and raises a matching event for the host. UpdateData copies values in
' either direction, detaching the handlers while it writes to the controls.
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Productgroup.XCube.Data
Imports CYSADEX.Core

Public Class HeatRecoveryOperatingSideDropDownContent

    Public Property XCubeData As XCubeData

    ''' <summary>
    ''' In the development environment the text is returned untranslated. Otherwise
    ''' ITranslatingService is looked up through the service locator on every call.
    ''' </summary>
    Private Function Translate(text As String) As String
        If (EnvironmentHelper.InDevelopmentEnvironment) Then
            Return text
        Else
            Return CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService).Translate(text)
        End If
    End Function

#Region "Events"
    Public ReadOnly Property SelectedHeatRecoveryIndex As Integer
        Get
            Return heatRecoveryRadioGroup.SelectedIndex
        End Get
    End Property

    Public ReadOnly Property SelectedOperatingSideIndex As Integer
        Get
            Return operatingSideRadioGroup.SelectedIndex
        End Get
    End Property

    Public Event HeatRecoveryOptionChanged As EventHandler
    Public Event OperatingSideOptionChanged As EventHandler
    Public Event DeviceDivisionOptionChanged As EventHandler
    Public Event FilterClassOptionChanged As EventHandler
    Public Event FeetOptionChanged As EventHandler
#End Region

#Region "Public Methods"
    ''' <summary>
    ''' InitializeControls may already attach the handlers through UpdateData(True). Calling
    ''' AddEventHandler again is harmless because it removes them first. The handlers are attached
    ''' even when the controls were disabled for missing data.
    ''' </summary>
    Public Sub Initialize()
        InitializeControls()
        AddEventHandler()
    End Sub
#End Region

#Region "Private Methods"
    Private Sub InitializeControls()
        If (XCubeData Is Nothing OrElse XCubeData.XCubeOptionsData Is Nothing) Then
            heatRecoveryGroupControl.Enabled = False
            operatingSideGroupControl.Enabled = False
            Return
        End If

        UpdateData(True)
    End Sub

    ''' <summary>
    ''' Removing the handlers before adding them keeps each one attached exactly once, so repeated
    ''' calls never make a handler run twice per change.
    ''' </summary>
    Private Sub AddEventHandler()
        RemoveEventHandler()
        AddHandler heatRecoveryRadioGroup.EditValueChanged, AddressOf OnHeatRecoveryOptionChanged
        AddHandler operatingSideRadioGroup.EditValueChanged, AddressOf OnOperatingSideOptionChanged
        AddHandler rgDeviceDevision.EditValueChanged, AddressOf OnDeviceDivisionOptionChanged
        AddHandler rgFilterClass.EditValueChanged, AddressOf OnFilterClassOptionChanged
        AddHandler rgFeet.EditValueChanged, AddressOf OnFeetOptionChanged
    End Sub

    Private Sub RemoveEventHandler()
        RemoveHandler heatRecoveryRadioGroup.EditValueChanged, AddressOf OnHeatRecoveryOptionChanged
        RemoveHandler operatingSideRadioGroup.EditValueChanged, AddressOf OnOperatingSideOptionChanged
        RemoveHandler rgDeviceDevision.EditValueChanged, AddressOf OnDeviceDivisionOptionChanged
        RemoveHandler rgFilterClass.EditValueChanged, AddressOf OnFilterClassOptionChanged
        RemoveHandler rgFeet.EditValueChanged, AddressOf OnFeetOptionChanged
    End Sub

    ''' <summary>
    ''' Items are addressed by fixed position: two each in the heat recovery, operating side and
    ''' device division groups, and three each in filter class and feet. Every group must hold at
    ''' least that many items, or the indexing throws.
    ''' </summary>
    Public Sub UpdateLanguage()
        Me.heatRecoveryRadioGroup.Properties.Items(0).Description = Translate("Heat wheel (R)")
        Me.heatRecoveryRadioGroup.Properties.Items(1).Description = Translate("Counterflow plate heat exchanger (P)")
        Me.operatingSideRadioGroup.Properties.Items(0).Description = Translate("right")
        Me.operatingSideRadioGroup.Properties.Items(1).Description = Translate("left")
        Me.rgDeviceDevision.Properties.Items(0).Description = Translate("one-piece")
        Me.rgDeviceDevision.Properties.Items(1).Description = Translate("threefold")
        Me.rgFilterClass.Properties.Items(0).Description = Translate("ePM10-55% (M6)")
        Me.rgFilterClass.Properties.Items(1).Description = Translate("ePM1-60% (F7)")
        Me.rgFilterClass.Properties.Items(2).Description = Translate("ePM1-85% (F9)")
        Me.rgFeet.Properties.Items(0).Description = Translate("none")
        Me.rgFeet.Properties.Items(1).Description = Translate("With feet for indoor installation")
        Me.rgFeet.Properties.Items(2).Description = Translate("With feet for outdoor installation")
        Me.heatRecoveryGroupControl.Text = Translate("Heat recovery")
        Me.operatingSideGroupControl.Text = Translate("Operating side")
        Me.deviceDevisionGroupControl.Text = Translate("Device division")
        Me.feetGroupControl.Text = Translate("Feet")
        Me.filterClassGroupControl.Text = Translate("Filter class")

    End Sub

    Public Sub UpdateSystemOfUnits()

    End Sub

    ''' <summary>
    ''' Heat recovery and operating side store the selected item's EditValue converted to Integer.
    ''' The other three groups store a selected index instead.
    ''' </summary>
    Private Sub OnHeatRecoveryOptionChanged(sender As Object, e As EventArgs)
        If (Me.heatRecoveryRadioGroup.EditValue Is Nothing) Then
            Return
        End If

        ' This assumes XCubeData and its options data are non-null; the null check only covers the
        ' control's value.
        Me.XCubeData.XCubeOptionsData.HeatRecoveryType = CInt(Me.heatRecoveryRadioGroup.EditValue)
        UpdateImage()
        RaiseEvent HeatRecoveryOptionChanged(Me, e)
    End Sub

    Private Sub OnOperatingSideOptionChanged(sender As Object, e As EventArgs)
        If (Me.operatingSideRadioGroup.EditValue Is Nothing) Then
            Return
        End If

        Me.XCubeData.XCubeOptionsData.OperatingSide = CInt(Me.operatingSideRadioGroup.EditValue)
        UpdateImage()
        RaiseEvent OperatingSideOptionChanged(Me, e)
    End Sub

    Private Sub OnDeviceDivisionOptionChanged(sender As Object, e As EventArgs)
        If (Me.rgDeviceDevision.EditValue Is Nothing) Then
            Return
        End If

        Me.XCubeData.XCubeOptionsData.DeviceDivision = Me.rgDeviceDevision.SelectedIndex
        UpdateImage()
        RaiseEvent DeviceDivisionOptionChanged(Me, e)

    End Sub

    Private Sub OnFilterClassOptionChanged(sender As Object, e As EventArgs)
        If (Me.rgFilterClass.EditValue Is Nothing) Then
            Return
        End If

        ' FilterClass is stored one-based: index 0 (M6) saves 1 and index 2 (F9) saves 3.
        Me.XCubeData.XCubeOptionsData.FilterClass = Me.rgFilterClass.SelectedIndex + 1
        UpdateImage()
        RaiseEvent FilterClassOptionChanged(Me, e)

    End Sub

    Private Sub OnFeetOptionChanged(sender As Object, e As EventArgs)
        If (Me.rgFeet.EditValue Is Nothing) Then
            Return
        End If

        Me.XCubeData.XCubeOptionsData.Feet = Me.rgFeet.SelectedIndex
        UpdateImage()
        RaiseEvent FeetOptionChanged(Me, e)
    End Sub

    ''' <summary>
    ''' When writeToControl is True, stored values are pushed into the radio groups; when it is
    ''' False, the current selections are read back into the data. It returns without action when
    ''' there is no options data.
    ''' </summary>
    Public Sub UpdateData(writeToControl As Boolean)
        If (Me.XCubeData Is Nothing OrElse Me.XCubeData.XCubeOptionsData Is Nothing) Then
            Return
        End If

        With Me.XCubeData.XCubeOptionsData
            If (writeToControl) Then
                ' Detaching the handlers stops these assignments from writing back to the data,
                ' redrawing the image or raising the public events. They are reattached
                ' afterwards.
                RemoveEventHandler()
                Me.heatRecoveryRadioGroup.EditValue = CInt(.HeatRecoveryType)
                Me.operatingSideRadioGroup.EditValue = CInt(.OperatingSide)
                Me.rgDeviceDevision.SelectedIndex = .DeviceDivision
                ' This reverses the one-based storage: FilterClass 3 selects index 2.
                Me.rgFilterClass.SelectedIndex = .FilterClass - 1
                Me.rgFeet.SelectedIndex = .Feet
                AddEventHandler()
            Else
                ' CInt of a Nothing EditValue yields 0, so a group with no selection stores 0 here
                ' rather than being skipped.
                .HeatRecoveryType = CInt(Me.heatRecoveryRadioGroup.EditValue)
                .OperatingSide = CInt(Me.operatingSideRadioGroup.EditValue)
                .DeviceDivision = Me.rgDeviceDevision.SelectedIndex
                .FilterClass = Me.rgFilterClass.SelectedIndex + 1
                .Feet = Me.rgFeet.SelectedIndex
            End If

        End With
    End Sub

    ''' <summary>
    ''' Only operating side and heat recovery type feed the image control. Changes to device
    ''' division, filter class or feet redraw it with unchanged values.
    ''' </summary>
    Private Sub UpdateImage()
        optionImageControl.OperatingSide = XCubeData.XCubeOptionsData.OperatingSide
        optionImageControl.HeatRecoveryType = XCubeData.XCubeOptionsData.HeatRecoveryType
    End Sub

#End Region

End Class
