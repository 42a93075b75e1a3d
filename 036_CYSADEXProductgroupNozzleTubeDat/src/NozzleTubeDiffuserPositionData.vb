Imports System.Runtime.Serialization
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.ProductData.Services
Imports Tools.Interchange
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Extensions

''' <summary>
''' One tube of a nozzle tube row as a sub-item of the row's position: the left tube, the middle
''' tubes or the right tube, each with the order code that NozzleTubeDiffuserData keeps for it.
''' </summary>
<Serializable()> <DataContract()>
Public Class NozzleTubeDiffuserPositionData
    Inherits EmptyProductData

    <DataMember()> Private _orderCode As IOrderCode
    <DataMember()> Private _side As NozzleTubeDiffuserData.CalculatorSide

    Public Sub New(ByVal nozzleTube As NozzleTubeDiffuserData, ByVal side As NozzleTubeDiffuserData.CalculatorSide)
        MyBase.New(nozzleTube.PlugInName)
        _side = side
        Select Case side
            Case NozzleTubeDiffuserData.CalculatorSide.Left
                _orderCode = nozzleTube.OrderCodeLeftNozzleTube
            Case NozzleTubeDiffuserData.CalculatorSide.Middle
                _orderCode = nozzleTube.OrderCodeCenterNozzleTube
            Case Else
                _orderCode = nozzleTube.OrderCodeRightNozzleTube
        End Select
    End Sub

    ' The order code keeps only its state when written, which the walk of the settable properties
    ' misses here: without it, the copy the project hands out and the saved file hold no parts.
    <OnSerializing()>
    Private Sub OnSerializing(context As StreamingContext)
        SerializationUtils.PreSerialize(_orderCode)
    End Sub

    Public ReadOnly Property Side As NozzleTubeDiffuserData.CalculatorSide
        Get
            Return _side
        End Get
    End Property

    Public Overrides ReadOnly Property Code As ICode
        Get
            Return New OrderCodeWrapper(_orderCode)
        End Get
    End Property

    Public Overrides ReadOnly Property OrderCodePresentation As String
        Get
            Return _orderCode.CurrentPresentation
        End Get
    End Property

End Class
