' Binding for the wizard's constant supply and extract air devices. It hides the emergency,
' standby and device-function fields, always shows the supply/extract air type, and supplies its
' own label keys. Order codes of serie "RN" carry the effective series in the signature key of
' part "01": getMappedSeries and DoesOrderCodeMatch read that key, and getOrdercode("RNS") builds
' an "RN" code with part "01" set to "RNS", so the three agree. For any other series a new code is
' fetched from OCService, and extract-air items get SetDefaultP1IfAvailable applied before it is
' returned.
Imports CYSADEX.Core
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Service
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Product
Public Class ConstantSupplyExtractAirPanelDatabinding

        Inherits AbstractSupplyExtractAirPanelDatabinding(Of ConstantSupplyExtractAirData)

        Public Overrides ReadOnly Property [DoesOrderCodeMatch](series As String, dimension As String, Optional supplyExtractAirType As String = Nothing) As Boolean
            Get
                If OrderCode Is Nothing Then Return False
                ' For "RN" codes the series compared is the part "01" signature key, so a code
                ' whose key is "RNS" matches series "RNS" and not "RN". Both branches need a
                ' selected item, because its Dimension is read without a check.
                If "RN".Equals(OrderCode.Serie)
                    Return (OrderCode.GetPart("01").CurrentSignature.SignaturKey.Equals(series) AndAlso dimension.Equals(_CurrentSupplyExtractAirItem.Dimension))
                Else
                    Return (OrderCode.Serie.Equals(series) AndAlso dimension.Equals(_CurrentSupplyExtractAirItem.Dimension))
                End If
            End Get
        End Property

        Public Overrides ReadOnly Property SupplyExtractAirItems As IEnumerable(Of ConstantSupplyExtractAirData)
            Get
                Return _WizardData.ConstantSupplyExtractAirDevices
            End Get
        End Property

        Public Overrides ReadOnly Property IsVolumeflowEmergeVisible As Boolean
            Get
                Return False
            End Get
        End Property

        Public Overrides ReadOnly Property IsVolumeflowStandbyVisible As Boolean
            Get
                Return False
            End Get
        End Property

        Public Overrides ReadOnly Property IsDeviceFunctionsVisible As Boolean
            Get
                Return False
            End Get
        End Property

        Public Overrides ReadOnly Property VolumeflowEmergeVisibility As ISupplyExtractAirPanelDatabinding.Visibility
            Get
                Return ISupplyExtractAirPanelDatabinding.Visibility.NEVER
            End Get
        End Property

        Public Overrides ReadOnly Property VolumeflowStandbyVisibility As ISupplyExtractAirPanelDatabinding.Visibility
            Get
                Return ISupplyExtractAirPanelDatabinding.Visibility.NEVER
            End Get
        End Property

        Public Overrides ReadOnly Property DeviceFunctionsVisibility As ISupplyExtractAirPanelDatabinding.Visibility
            Get
                Return ISupplyExtractAirPanelDatabinding.Visibility.NEVER
            End Get
        End Property

        Public Overrides ReadOnly Property SupplyExtractAirTypeVisibility As ISupplyExtractAirPanelDatabinding.Visibility
            Get
                Return ISupplyExtractAirPanelDatabinding.Visibility.ALWAYS
            End Get
        End Property

        Public Overrides ReadOnly Property ItemSelectionLabelText As String
            Get
                Return "UIControllerConstant"
            End Get
        End Property

        Public Overrides ReadOnly Property NameGroupText As String
            Get
                Return "ControllerNameGroup"
            End Get
        End Property

    Public Sub New(wizard As LabControlWizardData)
        MyBase.New(wizard)

        If (ResultGrid IsNot Nothing) Then
          ' Only a grid with at least one row is examined; a grid whose first cell contains the
          ' substring tested here is kept, and any other populated grid is cleared.
          If (ResultGrid.Rows.Count > 0 AndAlso Not CStr(ResultGrid.Rows.Item(0).ItemArray(0)).Contains("-2014")) Then
            ResultGrid.Reset()   ' reset result grid because of wrong series from ctor
          End If
        End If
    End Sub

    Public Overrides Function getMappedSeries() As String
        ' Without an order code, or for any serie other than "RN", the base mapping is used.
        If (OrderCode IsNot Nothing AndAlso OrderCode.Serie = "RN") Then
            Return OrderCode.GetPart("01").CurrentSignature.SignaturKey
        Else
            Return MyBase.getMappedSeries()
        End If
    End Function

    Public Overrides Function getOrdercode(serie As String) As IOrderCode
        ' "RNS" is represented as an "RN" code whose part "01" is switched to "RNS", which
        ' getMappedSeries later reports back as "RNS".
        If "RNS".Equals(serie)
            Dim oc = CYSADEX.Core.Service.OCService.GetInstance().GetOrdercode("RN", True)
            oc.GetPart("01").SetCurrent("RNS")
            Return oc
        Else

            Dim oc = CYSADEX.Core.Service.OCService.GetInstance().GetOrdercode(serie, True)

            ' Only extract-air items receive the default P1 adjustment; supply-air codes are
            ' returned as fetched.
            If SupplyExtractAirTypeData.EXTRACT.Equals(SupplyExtractAirType)
                Return SetDefaultP1IfAvailable(oc)
            End If
            return oc
        End If
    End Function

    Public Overrides Function [createSupplyExtractAirData](roomData As RoomData) As ConstantSupplyExtractAirData
        Return New ConstantSupplyExtractAirData(roomData)
    End Function
End Class
