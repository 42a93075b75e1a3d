' Shows computed air-water results in paired columns. Left fields take the values for constant
' water volume flow (the _V properties) and right fields those for constant water temperature
' difference (the _DT properties). ResultInitialisation sets translated captions and labels, then
' calls UpdateData(True). UpdateData copies the values into the fields, publishes a data-changed
' message and marks input controls that have warnings.
Imports DevExpress.Utils
Imports CYSADEX.Core
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core.Forms.ControlExtensions
Imports CYSADEX.Productgroup.AirWaterSystemsExt.Data
Imports Tools

Namespace AWSPassive.LayoutComponents
Public Class AirWaterSystemsExtResultControl
    ''' <summary>
    ''' Source of every value UpdateData shows; while it is Nothing, UpdateData returns without
    ''' touching any control.
    ''' </summary>
    Public Property AirWaterSystemsExtData As Data.AirWaterSystemsExtData

    Public Overloads Sub ResultInitialisation(_AirWaterSystemsExtData As Data.AirWaterSystemsExtData)
        Dim textservice As ITranslatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        ' Each label ID is a symbol, a backslash and a translated subscript, for example "Δp\"
        ' followed by the translation of "Water".
        grpVWaterConst.Text = "V " & textservice.Translate("Water Const.")
        grpDTWaterConst.Text = "Δt " & textservice.Translate("Water Const.")
        resDeltaTWater.LabelID = "Δt\W"
        resVWater.LabelID = "V\W"
        resTWaterExitRight.LabelID = "t\" & textservice.Translate("W Return")
        resTWaterExitLeft.LabelID = "t\" & textservice.Translate("W Return")

        resAverageAirWaterTDiffLeft.LabelID = "Δt\" & textservice.Translate("mittl Luft-Wasser")
        resAverageAirWaterTDiffRight.LabelID = "Δt\" & textservice.Translate("mittl Luft-Wasser")

        resQLeft.LabelID = "Q"
        resQRight.LabelID = "Q"
        resDeltaPLeft.LabelID = "Δp\" & textservice.Translate("Water")
        resDeltaPRight.LabelID = "Δp\" & textservice.Translate("Water")
        UpdateData(True)
        '' dit moet na initialisatie
    End Sub
    Private Sub AddEventHandler()

    End Sub

    Private Sub RemoveEventHandler()

    End Sub
    ''' <summary>
    ''' Passing False does nothing, so only the data-to-control direction is handled.
    ''' </summary>
    Public Sub UpdateData(writeToControl As Boolean)
        If AirWaterSystemsExtData Is Nothing Then
            Return
        End If

        If writeToControl Then
            RemoveEventHandler()

            ' Δt is taken from the constant-V case and V from the constant-Δt case, so each column
            ' shows the quantity that varies.
            resDeltaTWater.InternalValue = AirWaterSystemsExtData.DeltaTWater_V
            resVWater.InternalValue = AirWaterSystemsExtData.WaterVolumeFlow_DT
            resTWaterExitLeft.InternalValue = AirWaterSystemsExtData.TWaterExit_V
            resTWaterExitRight.InternalValue = AirWaterSystemsExtData.TWaterExit_DT
            resAverageAirWaterTDiffLeft.InternalValue = AirWaterSystemsExtData.DeltaTAverageAirWater_V
            resAverageAirWaterTDiffRight.InternalValue = AirWaterSystemsExtData.DeltaTAverageAirWater_DT
            resQLeft.InternalValue = AirWaterSystemsExtData.Q_V
            resQRight.InternalValue = AirWaterSystemsExtData.Q_DT
            resDeltaPLeft.InternalValue = AirWaterSystemsExtData.DeltaP_V
            resDeltaPRight.InternalValue = AirWaterSystemsExtData.DeltaP_DT

            ' This is sent after all fields are written, so listeners get the updated data.
            SendDataChangedMessage(AirWaterSystemsExtModule.MessageChannelKey)
            UpdateWarnings()

            AddEventHandler()
        End If
    End Sub

    ''' <summary>
    ''' Wraps the whole data object in a DataChangedMessage and publishes it on a channel built from
    ''' the given key.
    ''' </summary>
    Public Sub SendDataChangedMessage(channelKey As Object)
        Dim msg As New DataChangedMessage(AirWaterSystemsExtData)

        Dim notification As INotificationService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of INotificationService)()

        notification.Publish(New MsgChannel(channelKey), msg)
    End Sub

    Private Sub UpdateWarnings()

        Dim inputcontrols As List(Of InputControl) = Me.GetChildControlsOfType(Of InputControl)()
        Dim warning As Data.IAirWaterSystemsExtWarning
        If inputcontrols IsNot Nothing AndAlso inputcontrols.Count > 0 Then
            For Each targetname As InputControl In inputcontrols
                ' Warnings are matched by Id equal to the control's Name. SingleOrDefault throws
                ' if two warnings share an Id and returns Nothing when none matches, which clears
                ' that control's comment.
                warning = AirWaterSystemsExtData.Warnings.SingleOrDefault(Function(w) w.Id = targetname.Name)
                UpdateWarnings(targetname, warning)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Shows the warning icon with the message as an information tooltip, or hides the comment and
    ''' empties its tooltip.
    ''' </summary>
    Private Sub UpdateWarnings(target As InputControl, warning As Data.IAirWaterSystemsExtWarning)
        With target
            If warning IsNot Nothing Then
                .CommentIsVisible = True
                .CommentToolTipTitle = String.Empty
                .CommentToolTip = warning.Message
                .CommentImageAlignment = ContentAlignment.MiddleLeft
                .CommentShowToolTips = True
                .CommentImage = My.Resources.Warning
                .CommentToolTipType = ToolTipIconType.Information
            Else
                .CommentIsVisible = False
                .CommentToolTip = String.Empty
            End If
        End With
    End Sub
End Class
End Namespace
