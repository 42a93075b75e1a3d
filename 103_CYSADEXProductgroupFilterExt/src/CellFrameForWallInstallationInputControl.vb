Imports CYSADEX.Core
Imports CYSADEX.Productgroup.FilterExt.Data
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Model.Positions

''' <summary>
''' User control for the air volume flow input
''' </summary>
Partial Public Class CellFrameForWallInstallationInputControl : Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Gets or sets the device installation data.
    ''' </summary>
    ''' <value>The device installation data.</value>
    Public Property CellFrameForWallInstallationData() As CellFrameForWallInstallationData

    '********* Filter
    Public Event CellFrameForWallInstallationInputDataChanged As EventHandler

    ''' <summary>
    ''' Initializes a new instance of the <see cref="CellFrameForWallInstallationInputControl" /> class.
    ''' </summary>
    Public Sub New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    'Controls werden intialisiert, wenn CellFrameForWallInstallationData zugewiesen wurden
    Public Sub Initialize()
        ' CellFrameForWallInstallationData must be assigned before Initialize because Serie is
        ' read here. Only SIF shows the air volume flow input and gets the Validated handler. For
        ' other series the input is hidden.
        If CellFrameForWallInstallationData.OrderCode.Serie.Equals("SIF") Then
            Call InitializeControls()
            Call AddEventHandler()
        Else
            airVolumeflowInputControl.Visible = False
        End If
    End Sub

    Private Sub InitializeControls()
        If CellFrameForWallInstallationData Is Nothing Then
            Enabled = False
            Return
        End If
        ' Writes the stored value into the input control with the handler detached.
        UpdateData(True)

    End Sub

    Private Sub AddEventHandler()
        AddHandler airVolumeflowInputControl.Validated, AddressOf OnAirVolumeflowInputControlValidated
    End Sub

    Private Sub RemoveEventHandler()
        RemoveHandler airVolumeflowInputControl.Validated, AddressOf OnAirVolumeflowInputControlValidated
    End Sub

    ''' <summary>
    ''' Updates the language.
    ''' </summary>
    Public Sub UpdateLanguage()

        airVolumeflowInputControl.LabelID = "Air volume flow"

    End Sub

    ''' <summary>
    ''' Called when [system of units changed].
    ''' </summary>
    Public Sub UpdateSystemOfUnits()
    End Sub

    ''' <summary>
    ''' Called when [price settings changed].
    ''' </summary>
    Public Sub UpdatePriceSettings()
    End Sub

    ''' <summary>
    ''' Called when [market area changed].
    ''' </summary>
    Public Sub UpdateMarketArea()
    End Sub

    ' Airvolumeflow
    Private Sub OnAirVolumeflowInputControlValidated(sender As System.Object, e As System.EventArgs)
        ' Validated can fire without an edit. The data is written and the change event raised only
        ' when the new value differs from the stored one per IsEqual with precision 2.
        Dim currentAirVolumeflow As Double = CellFrameForWallInstallationData.AirVolumeflow
        Dim newAirVolumeflow As Double = airVolumeflowInputControl.InternalValue

        'Daten in Modul schreiben
        If Not newAirVolumeflow.IsEqual(currentAirVolumeflow, 2) Then
            CellFrameForWallInstallationData.AirVolumeflow = airVolumeflowInputControl.InternalValue
            RaiseEvent CellFrameForWallInstallationInputDataChanged(Me, e)
        End If
    End Sub


    ''' <summary>
    ''' Updates the data.
    ''' </summary>
    ''' <param name="writeToControl">if set to <c>true</c> [write to control].</param>
    Public Sub UpdateData(writeToControl As Boolean)
        If CellFrameForWallInstallationData Is Nothing Then
            Return
        End If

        If writeToControl Then
            ' The handler is detached while the value is set, so a Validated event raised by this
            ' assignment is not handled.
            RemoveEventHandler()
            airVolumeflowInputControl.InternalValue = CellFrameForWallInstallationData.Volumeflow
            AddEventHandler()
            Return
        End If

        'Daten in Modul schreiben
        CellFrameForWallInstallationData.AirVolumeflow = airVolumeflowInputControl.InternalValue

    End Sub

End Class
