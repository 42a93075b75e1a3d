' Supply and extract air configuration with a constant volume flow, which translates its volume
' flow values into the options of a product order code. Its flags mark the flow as constant and
' not variable, two-point or three-point. SyncOrdercode checks each of those flags, so it writes
' only the constant-flow layout unless a subclass changes them. Part 08 holds the flow options and
' part 02 the dimension, and the getters below name which option plays which role. The RNS series
' is built through the RN code, and recalculate and GetRangeValues feed the result grid and the
' range limits.
Imports CYSADEX.Productgroup.LabControl.Data
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Extensions

''' <summary>
''' Data class for supply and extract air with constant volumeflow.
''' </summary>
<Serializable()> _
<System.Runtime.Serialization.DataContract()> _
Public Class ConstantSupplyExtractAirData

    Inherits AbstractSupplyExtractAirData

    Public Overrides ReadOnly Property AreVolumeFlowsValid() As Boolean
        Get
            Return MyBase.AreVolumeFlowsValid
        End Get
    End Property

    ''' <summary>
    ''' Returning True here selects the constant-flow branch in SyncOrdercode.
    ''' </summary>
    Public Overrides ReadOnly Property HasConstantVolumeFlow() As Boolean
        Get
            Return True
        End Get
    End Property


    Public Overrides ReadOnly Property HasVariableVolumeFlow() As Boolean
        Get
            Return False
        End Get
    End Property


    Public Overrides ReadOnly Property IsThreePointControl() As Boolean
        Get
            Return False
        End Get
    End Property


    Public Overrides ReadOnly Property IsTwoPointControl() As Boolean
        Get
            Return False
        End Get
    End Property

#Region " properties"
    Public Overrides Property Background_Worker() As System.ComponentModel.BackgroundWorker
        Get
            Return Me._backgroundWorker
        End Get
        Set(value As System.ComponentModel.BackgroundWorker)
            Me._backgroundWorker = value
        End Set
    End Property
#End Region

    Public Sub New(ByVal room As RoomData)
        MyBase.New()
        Me.SupplyExtractAirType = SupplyExtractAirTypeData.DefaultValue
    End Sub

    ''' <summary>
    ''' Gets the order code for the specified series.
    ''' </summary>
    ''' <param name="serie">The series for which to get the order code.</param>
    ''' <returns>The OrderCode.</returns>
    ''' <remarks>
    ''' During the initialization we get the reference data for units. For this purpose, the unit is to be determined. 
    ''' For this purpose we need the dimension of the device. 
    ''' This leads to an exception in the RNS if since in the order code is nothing related 
    ''' Dimension determined and thus no unit can be determined.
    ''' Hence the RNS migrated to RN.
    ''' </remarks>
    Public Overrides Function getOrdercode(serie As String) As IOrderCode
        ' RNS is assembled from the RN code so that the dimension, and from it the unit, can be
        ' determined; only part 01 is then switched to RNS, keeping RN's other parts.
        If serie = "RNS" Then
            Dim ordercode = MyBase.getOrdercode("RN")
            ordercode.GetPart("01").SetCurrent("RNS")
            Return ordercode
        End If

        Return MyBase.getOrdercode(serie)
    End Function

    Protected Overrides Function getDimensionOption(ordercode As IOrderCode) As IOrderCodeOption
        Return ordercode.GetPart("02").GetOption("01")
    End Function

    Protected Overrides Function getVolumeflow1Option(ordercode As IOrderCode) As IOrderCodeOption
        Return ordercode.GetPart("08").GetOption("01")
    End Function

    Protected Overrides Function getVolumeflow2Option(ordercode As IOrderCode) As IOrderCodeOption
        Return ordercode.GetPart("08").GetOption("02")
    End Function

    Protected Overrides Function getVolumeflow3Option(ordercode As IOrderCode) As IOrderCodeOption
        Return ordercode.GetPart("08").GetOption("03")
    End Function

    ''' <summary>
    ''' Minimum and maximum reuse options 01 and 02 of part 08, the same options as the first and
    ''' second volume flow, so they share those slots.
    ''' </summary>
    Protected Overrides Function getVolumeflowMinOption(ordercode As IOrderCode) As IOrderCodeOption
        Return ordercode.GetPart("08").GetOption("01")
    End Function

    Protected Overrides Function getVolumeflowMaxOption(ordercode As IOrderCode) As IOrderCodeOption
        Return ordercode.GetPart("08").GetOption("02")
    End Function

    ''' <summary>
    ''' Recalculates the resultgrid.
    ''' </summary>
    Public Overrides Sub recalculate()
        ' The grid is recalculated for these six fixed series; a series not listed here is not
        ' included.
        recalculateResultgrid(New String() {"RN-2014", "RN-Ex-2014", "EN-2014", "EN-Ex-2014", "VFC-Vari-2014", "VFL-2014"})
    End Sub

    ''' <summary>
    ''' Synchronizes a dimension into a user ordercode.
    ''' </summary>
    ''' <param name="externalOrderCode">User ordercode</param>
    ''' <param name="dimension">Dimension</param>
    ''' <remarks>
    ''' Is regarding in the table SYSTEM_RANGES stored dimension also "/" allowed.
    ''' Therefore, the dimension must be split if necessary in parts.
    ''' </remarks>
    Public Overrides Sub SyncExternalOrdercode(externalOrderCode As IOrderCode, dimension As String)
        ' For the EN series a dimension such as 600/300 is split at the slash, and its two parts
        ' go to options 01 and 02 of part 02.
        If {"EN-2014", "EN-Ex-2014"}.Contains(externalOrderCode.Serie) Then
            Dim parts = dimension.Split("/"c)

            ' A dimension that does not split into exactly two parts, such as 250 or 1/2/3, leaves
            ' the order code unchanged.
            If parts IsNot Nothing AndAlso parts.Count = 2 Then
                externalOrderCode.GetPart("02").GetOption("01").SetCurrent(parts(0))
                externalOrderCode.GetPart("02").GetOption("02").SetCurrent(parts(1))
            End If
        Else
            ' Other series take the whole dimension string in the single dimension option.
            getDimensionOption(externalOrderCode).SetCurrent(dimension)
        End If
    End Sub

    ''' <summary>
    ''' Synchronizes the ordercodes.
    ''' </summary>
    ''' <param name="propertyName">Name of the changed property</param>
    ''' <param name="localOrderCode">Ordercode</param>
    ''' <param name="suppressEvent">Event is raised?</param>
    ''' <returns>True, if an option is synchronized to the ordercode.</returns>
    ''' <remarks></remarks>
    Protected Overrides Function SyncOrdercode(propertyName As String, localOrderCode As IOrderCode, Optional suppressEvent As Boolean = False) As Boolean
        Dim result As Boolean = False

        If localOrderCode IsNot Nothing Then

            Dim presentation As String = String.Empty

            ' The standby flow sits in option 07 of part 08 for RN and in option 11 for other
            ' series. Its presentation is passed to GetVolumeFlowFactor for the generic adapter,
            ' or is Nothing if the option is missing.
            Dim volumeflowstandbyOption = If(localOrderCode.Serie = "RN", localOrderCode.GetPart("08").GetOption("07"), localOrderCode.GetPart("08").GetOption("11"))
            presentation = If(volumeflowstandbyOption IsNot Nothing, volumeflowstandbyOption.CurrentPresentation, Nothing)

            ' Each block below runs on a full sync (Nothing), an OrderCode change, VolumeflowType
            ' or the property it maps, and only if the matching flow flag is set; result records
            ' whether any block wrote to the code.
            If {Nothing, "OrderCode", "Volumeflow", "DeviceVolumeflowMin", "VolumeflowType"}.Contains(propertyName) Then
                If Me.HasConstantVolumeFlow Then
                    If Not Double.IsNaN(Me.DeviceVolumeflowMin) Then
                        ' For the generic adapter the device minimum is not written; its option 01
                        ' is filled with the constant flow just below.
                        If localOrderCode.PlugInName <> "GENERIC_ADAPTER" Then
                            getVolumeflow1Option(localOrderCode).SetCurrentSignatureValue(Me.DeviceVolumeflowMin, True)
                        End If
                    Else
                        ' A missing device minimum (NaN) clears option 01; for the generic adapter
                        ' that value is replaced again below.
                        getVolumeflow1Option(localOrderCode).SetCurrent("None")
                    End If

                    If localOrderCode.PlugInName = "GENERIC_ADAPTER" Then
                        ' The factor for the flow and the standby presentation comes from
                        ' GetVolumeFlowFactor and is rounded to a whole number. For example, 412.6
                        ' becomes 413, which is then written as both option 01 and option 02.
                        Dim volumeFlowConstant = Math.Round(Me.GetVolumeFlowFactor(localOrderCode, Me.Volumeflow, presentation).Value, 0)
                        ' The constant flow is both the minimum and the maximum of the code.
                        getVolumeflow1Option(localOrderCode).SetCurrentSignatureValue(volumeFlowConstant, True)
                        getVolumeflow2Option(localOrderCode).SetCurrentSignatureValue(volumeFlowConstant, True)
                    Else
                        ' Other adapters use option 01 for the device minimum, leave option 02
                        ' empty and hold the constant flow in option 03.
                        getVolumeflow2Option(localOrderCode).SetCurrent("None")
                        getVolumeflow3Option(localOrderCode).SetCurrentSignatureValue(Me.Volumeflow, True)
                    End If

                    result = True
                End If
            End If

            ' Variable flows: the minimum goes to option 01, converted and rounded for the generic
            ' adapter. The maximum, in the next block, goes to option 03, or to option 02 for the
            ' generic adapter; other adapters keep option 02 empty.
            If {Nothing, "OrderCode", "VolumeflowMin", "VolumeflowType"}.Contains(propertyName) Then
                If Me.HasVariableVolumeFlow Then
                    If localOrderCode.PlugInName = "GENERIC_ADAPTER" Then
                        Dim volumeFlowConstant = Math.Round(Me.GetVolumeFlowFactor(localOrderCode, Me.VolumeflowMin, presentation).Value, 0)
                        getVolumeflow1Option(localOrderCode).SetCurrentSignatureValue(volumeFlowConstant, True)
                    Else
                        getVolumeflow1Option(localOrderCode).SetCurrentSignatureValue(Me.VolumeflowMin, True)
                        getVolumeflow2Option(localOrderCode).SetCurrent("None")
                    End If

                    result = True
                End If
            End If

            If {Nothing, "OrderCode", "VolumeflowMax", "VolumeflowType"}.Contains(propertyName) Then
                If Me.HasVariableVolumeFlow Then
                    If localOrderCode.PlugInName = "GENERIC_ADAPTER" Then
                        Dim volumeFlowConstant = Math.Round(Me.GetVolumeFlowFactor(localOrderCode, Me.VolumeflowMax, presentation).Value, 0)
                        getVolumeflow2Option(localOrderCode).SetCurrentSignatureValue(volumeFlowConstant, True)
                    Else
                        getVolumeflow3Option(localOrderCode).SetCurrentSignatureValue(Me.VolumeflowMax, True)
                        getVolumeflow2Option(localOrderCode).SetCurrent("None")
                    End If

                    result = True
                End If
            End If


            ' Two-point control puts flow 1 in option 01 and flow 2 in option 03, keeping option
            ' 02 empty; three-point control below uses options 01, 02 and 03 in order.
            If {Nothing, "OrderCode", "Volumeflow1", "VolumeflowType"}.Contains(propertyName) Then
                If Me.IsTwoPointControl Then
                    getVolumeflow1Option(localOrderCode).SetCurrentSignatureValue(Me.Volumeflow1, True)
                    getVolumeflow2Option(localOrderCode).SetCurrent("None")
                    result = True
                End If
            End If

            If {Nothing, "OrderCode", "Volumeflow2", "VolumeflowType"}.Contains(propertyName) Then
                If Me.IsTwoPointControl Then
                    getVolumeflow2Option(localOrderCode).SetCurrent("None")
                    getVolumeflow3Option(localOrderCode).SetCurrentSignatureValue(Me.Volumeflow2, True)
                    result = True
                End If
            End If

            If {Nothing, "OrderCode", "Volumeflow1", "VolumeflowType"}.Contains(propertyName) Then
                If Me.IsThreePointControl Then
                    getVolumeflow1Option(localOrderCode).SetCurrentSignatureValue(Me.Volumeflow1, True)
                    result = True
                End If
            End If

            If {Nothing, "OrderCode", "Volumeflow2", "VolumeflowType"}.Contains(propertyName) Then
                If Me.IsThreePointControl Then
                    getVolumeflow2Option(localOrderCode).SetCurrentSignatureValue(Me.Volumeflow2, True)
                    result = True
                End If
            End If

            If {Nothing, "OrderCode", "Volumeflow3", "VolumeflowType"}.Contains(propertyName) Then
                If Me.IsThreePointControl Then
                    getVolumeflow3Option(localOrderCode).SetCurrentSignatureValue(Me.Volumeflow3, True)
                    result = True
                End If
            End If

            ' At most one OrderCode notification is raised, after all blocks. None is raised when
            ' the sync was a full or OrderCode sync or when nothing was written.
            If Not suppressEvent AndAlso result AndAlso Not {Nothing, "OrderCode"}.Contains(propertyName) Then
                MyBase.RaisePropertyChangedEvent("OrderCode")
            End If

            ' The standby step runs after the notification and does not change result, so a
            ' VolumeflowStandby change alone returns False and raises no event. For the generic
            ' adapter this step sets option 01 of part 05 to V.
            If {Nothing, "VolumeflowStandby"}.Contains(propertyName) Then
                If localOrderCode.PlugInName = "GENERIC_ADAPTER" Then
                    localOrderCode.GetPart("05").GetOption("01").SetCurrent("V")
                End If
            End If
        End If

        Return result
    End Function

    Protected Overrides Sub GetRangeValues(ByRef volumeFlowMin As Double, ByRef volumeFlowMMax As Double, ByRef volumeflowAccoustic As Double)
        ' Zero entries are ignored for the minimum only: for {0, 100, 250} the minimum is 100 and
        ' the maximum 250. With no non-zero entry the minimum is 0.0.
        Dim VolumeflowRangeListWitoutZero = Me.VolumeflowRangeList.Where(Function(item) item <> 0.0)
        volumeFlowMin = If(VolumeflowRangeListWitoutZero.IsEmpty(), 0.0, VolumeflowRangeListWitoutZero.Min())

        volumeFlowMMax = Me.VolumeflowRangeList.Max
        volumeflowAccoustic = Me.VolumeflowAccousticList.Max
    End Sub


End Class
