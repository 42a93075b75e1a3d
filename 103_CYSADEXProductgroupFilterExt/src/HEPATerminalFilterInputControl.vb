' Edits the air volume flow of a HEPA terminal filter data object through a single input control
' and tells its owner about changes. Initialize copies the data into the control, or disables the
' whole control when no data is assigned, and then wires the Validated handler. On validation the
' handler writes the entered value back into the shared data object and raises
' HEPAFilteInputDataChanged. The page uses that event to start a recalculation.
Imports System.Windows.Forms
Imports CYSADEX.Core.Extensions

Public Class HEPATerminalFilterInputControl

#Region "Properties"

    Private _HEPATerminalFilterData As Data.HEPATerminalFilterData

    Public Property HEPATerminalFilterData As Data.HEPATerminalFilterData
        Get
            Return Me._HEPATerminalFilterData
        End Get
        Set(ByVal Value As Data.HEPATerminalFilterData)
            Me._HEPATerminalFilterData = Value
        End Set
    End Property
    Public Event HEPAFilteInputDataChanged As EventHandler

#End Region

#Region "Methods"

    Public Sub Initialize()
        InitializeControls()
        ' Removing before adding leaves exactly one subscription, even though UpdateData has
        ' already re-added the handler; without this, each validation would run the handler twice.
        RemoveEventHandler()
        AddEventHandler()
    End Sub

    Private Sub InitializeControls()
        'validate data
        If Me.HEPATerminalFilterData Is Nothing Then
            'disable control
            Me.Enabled = False
            Exit Sub
        End If

        UpdateData(True)
    End Sub

    Private Sub AddEventHandler()
        AddHandler Me.airVolumeflowInputControl.Validated, AddressOf Me.OnAirVolumeflowInputControlValidated
    End Sub

    Private Sub RemoveEventHandler()
        RemoveHandler Me.airVolumeflowInputControl.Validated, AddressOf Me.OnAirVolumeflowInputControlValidated
    End Sub

    Public Sub UpdateLanguage()
        Me.airVolumeflowInputControl.LabelID = "Air volume flow"
    End Sub


    Public Sub UpdateSystemOfUnits()
    End Sub

    Public Sub UpdatePriceSettings()
    End Sub

    Public Sub UpdateMarketArea()
    End Sub

    Private Sub OnAirVolumeflowInputControlValidated(ByVal sender As Object, ByVal e As EventArgs)

        Dim oldVolumeflow As Double = Me.HEPATerminalFilterData.AirVolumeflow

        ' The data object is changed and the event raised only when IsEqual reports a difference,
        ' so tabbing through the field without editing causes no recalculation.
        If Not Me.airVolumeflowInputControl.InternalValue.IsEqual(oldVolumeflow, 2) Then
            Me.HEPATerminalFilterData.AirVolumeflow = Me.airVolumeflowInputControl.InternalValue
            RaiseEvent HEPAFilteInputDataChanged(Me, e)
        End If

    End Sub

    Public Sub UpdateData(ByVal writeToControl As Boolean)
        If writeToControl Then
            call Me.RemoveEventHandler
			Me.airVolumeflowInputControl.InternalValue = Me.HEPATerminalFilterData.Volumeflow
            call Me.AddEventHandler
		Else
			Me.airVolumeflowInputControl.InternalValue = Me.airVolumeflowInputControl.InternalValue
		End If
    End Sub

#End Region

End Class
