Imports System.Runtime.Serialization
Imports Tools
Imports Tools.Interchange
Imports Tools.OrderCode

''' <summary>
''' The positions of the order code parts depend on the series, and the series is derived from part
''' 0.
''' </summary>
<Serializable(), DataContract()> _
Public Class AirWaterSystemsOrderCode
    Inherits Tools.OrderCode.Ordercode

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(Value As String)
        MyBase.New(Value)
    End Sub

    ''' <summary>
    ''' The PreviousOrdercode argument is only kept until the split. It is then replaced by the code
    ''' rebuilt from the parsed parts of Value.
    ''' </summary>
    Public Sub New(Value As String, PreviousOrdercode As String)
        Me._PreviousOrdercode = PreviousOrdercode

        SplitOrdercode(Value)
        _PreviousOrdercode = BuildOrdercode()
    End Sub

    Public Overrides Function CreateNewOrderCode(PreviousOrdercode As String, VolumeFlow As Double) As Tools.Interchange.OrderCode.IOrdercodeBase
        ' VolumeFlow is not used. The new code is built from this code's current text.
        Return New AirWaterSystemsOrderCode(Me.ToString(), PreviousOrdercode)
    End Function

    Protected Overrides Sub MapIndeces()
        ' Without parts no index map is built.
        If Me.__Part IsNot Nothing AndAlso Me.__Part.Length > 0 Then
            Me._PartIndex = New System.Collections.Generic.Dictionary(Of OrderCodePart, Integer)

            ' XFactor is -1 in every series, and the Part setter ignores any part at an index
            ' below 0.
            Me._PartIndex.Add(OrderCodePart.XFactor, -1)
            Me._PartIndex.Add(OrderCodePart.Serie, 0)

            ' Serie reads part 0, so Serie must already be mapped to 0 here. Parts not added for a
            ' series are absent from the map.
            Select Case Me.Serie
                Case "DID612"
                    Me._PartIndex.Add(OrderCodePart.Width, 1)
                    Me._PartIndex.Add(OrderCodePart.Height, 2)
                    Me._PartIndex.Add(OrderCodePart.HorizontalLayout, 3)
                    Me._PartIndex.Add(OrderCodePart.Pipe, 4)

                Case "DID604",
                     "DID632"
                    Me._PartIndex.Add(OrderCodePart.Width, 1)
                    Me._PartIndex.Add(OrderCodePart.Height, 2)
                    Me._PartIndex.Add(OrderCodePart.HorizontalLayout, 3)
                    Me._PartIndex.Add(OrderCodePart.Pipe, 4)
                    Me._PartIndex.Add(OrderCodePart.Accessoires, 5)

                ' DID300B puts OptimalInterval before Height, which shifts the later parts by one.
                Case "DID300B"
                    Me._PartIndex.Add(OrderCodePart.Width, 1)
                    Me._PartIndex.Add(OrderCodePart.OptimalInterval, 2)
                    Me._PartIndex.Add(OrderCodePart.Height, 3)
                    Me._PartIndex.Add(OrderCodePart.HorizontalLayout, 4)
                    Me._PartIndex.Add(OrderCodePart.Pipe, 5)

                Case "DID312"
                    Me._PartIndex.Add(OrderCodePart.Width, 1)
                    Me._PartIndex.Add(OrderCodePart.Height, 2)
                    Me._PartIndex.Add(OrderCodePart.HorizontalLayout, 3)
                    Me._PartIndex.Add(OrderCodePart.Pipe, 4)

                ' The longest layout: Pipe at 6 and Options at 7, after OptimalInterval and
                ' Waehrung.
                Case "DID600B-L"
                    Me._PartIndex.Add(OrderCodePart.Width, 1)
                    Me._PartIndex.Add(OrderCodePart.OptimalInterval, 2)
                    Me._PartIndex.Add(OrderCodePart.Waehrung, 3)
                    Me._PartIndex.Add(OrderCodePart.Height, 4)
                    Me._PartIndex.Add(OrderCodePart.HorizontalLayout, 5)
                    Me._PartIndex.Add(OrderCodePart.Pipe, 6)
                    Me._PartIndex.Add(OrderCodePart.Options, 7)

                Case "DID-E"
                    Me._PartIndex.Add(OrderCodePart.Width, 1)
                    Me._PartIndex.Add(OrderCodePart.Waehrung, 2)
                    Me._PartIndex.Add(OrderCodePart.OptimalInterval, 3)
                    Me._PartIndex.Add(OrderCodePart.Pipe, 4)

                Case "QLI"
                    Me._PartIndex.Add(OrderCodePart.Width, 1)
                    Me._PartIndex.Add(OrderCodePart.Waehrung, 2)
                    Me._PartIndex.Add(OrderCodePart.OptimalInterval, 3)
                    Me._PartIndex.Add(OrderCodePart.Height, 4)

                Case "TDE"
                    Me._PartIndex.Add(OrderCodePart.Width, 1)

                ' Unlisted series use the DID600B-L layout without Options.
                Case Else
                    Me._PartIndex.Add(OrderCodePart.Width, 1)
                    Me._PartIndex.Add(OrderCodePart.OptimalInterval, 2)
                    Me._PartIndex.Add(OrderCodePart.Waehrung, 3)
                    Me._PartIndex.Add(OrderCodePart.Height, 4)
                    Me._PartIndex.Add(OrderCodePart.HorizontalLayout, 5)
                    Me._PartIndex.Add(OrderCodePart.Pipe, 6)
            End Select


        End If
    End Sub

    Public Overrides Function ProductGroupChanged(ProductID As Integer) As Boolean
        ' Returns True when the given product ID is not AirWaterSystems.
        Return Not ProductID = Me.ProductType
    End Function

    Public Overrides Function ReplaceQueryAndRangeParameters(QueryOrRange As String) As String
        Dim s = QueryOrRange
        ' Only the "L1" placeholder is replaced. If reading Length fails, the query comes back
        ' unchanged.
        Try
            s = s.Replace("L1", Me.Length.ToString())
        Catch ex As Exception
        End Try

        Return s
    End Function

    Public Overrides ReadOnly Property DisplaySerie As String
        Get
            Return MyBase.Serie
        End Get
    End Property

    <DataMember()>
    Public Overrides Property Height() As Double
        Get
            Return MyBase.Height
        End Get
        Set(value As Double)
        End Set
    End Property
    Public Overrides ReadOnly Property Material() As String
        Get
            Return String.Empty
        End Get
    End Property

    ' define part setter
    Default Public Overrides Property Part(n As Interchange.eOrderCodePart) As String
        Get
            ' Parts that are not mapped for this series give an empty string.
            If Me.IndexFromPart(n) > -1 Then Return MyBase._Part(Me.IndexFromPart(n))
            Return String.Empty
        End Get
        Set(value As String)
            If Me.IndexFromPart(n) > -1 Then
                Select Case n
                    Case eOrderCodePart.Serie
                        ' A series part that does not start with the series gets the series
                        ' prepended, and "--" is collapsed. Example: Serie "DID-E" with value "UK"
                        ' gives "DID-E-UK". TDE is excluded because its part starts with "TD", not
                        ' "TDE".
                        If Not value.StartsWith(Serie) AndAlso Me.Serie <> "TDE" Then
                            value = String.Concat(Me.Serie, "-", value).Replace("--", "-")
                        End If
                End Select
                MyBase.__Part(Me.IndexFromPart(n)) = value

                ' The previous code is rebuilt after every part change so it tracks the current
                ' parts.
                _PreviousOrdercode = BuildOrdercode()
            End If
        End Set
    End Property

    Public Overrides ReadOnly Property ProductType As Tools.Interchange.OrderCode.eProductGroupType
        Get
            Return Tools.Interchange.OrderCode.eProductGroupType.AirWaterSystems
        End Get
    End Property

    Public Overrides ReadOnly Property Serie As String
        Get
            ' Part 0 is split on "-". Examples: "DID600B-x" gives "DID600B-L", "DID-E-UK" gives
            ' "DID-E", and "TD-UK" gives "TDE". A bare "DID" without a second segment fails on
            ' s(1).
            Dim s = Me.__Part(0).Split("-")
            Select Case s(0)
                Case "DID600B"
                    Return "DID600B-L"

                Case "DID"
                    Return String.Concat(s(0), "-", s(1))

                Case "TD"
                    Return "TDE"


                Case Else
                    Return s(0)

            End Select
        End Get
    End Property

    Public Overrides ReadOnly Property Valid(ByVal Serie As String) As Boolean
        Get
            Return True
        End Get
    End Property

    Public ReadOnly Property CoilType() As String
        Get
            Dim result As String = String.Empty

            ' DID-E sets "320" after "256", so if both match the result is "320". If neither
            ' matches, it returns an empty string.
            Select Case Me.Serie
                Case "QLI"
                    result = "H1"
                Case "DID-E"
                    If Query("256", eOrderCodePart.Width) Then
                        result = "256"
                    End If
                    If Query("320", eOrderCodePart.Width) Then
                        result = "320"
                    End If
                Case Else
                    result = "0"
            End Select

            Return result
        End Get
    End Property

    Public ReadOnly Property ConstructionVariant() As String
        Get
            Dim result As String = String.Empty

            Select Case Me.Serie
                Case "PKV"
                    ' For PKV, returns "L" when the series part queries as "L", otherwise "0".
                    ' Every other series returns an empty string.
                    If Query("L", eOrderCodePart.Serie) Then
                        result = "L"
                    Else
                        result = "0"
                    End If

                Case Else
                    result = ""
            End Select

            Return result
        End Get
    End Property

    Public ReadOnly Property ExtractAirSpigotArrangement As String
        Get
            Dim casing As String
            ' For DID312 the extract spigot is the second of two dash segments; for other series
            ' it is the third of three. Example: "A-B-C" gives "C".
            If ExtractAirSpigot Then
                Select Case Me.Serie
                    Case "DID312"
                        casing = SpigotCasingArrangement.Split("-")(1)
                    Case Else
                        casing = SpigotCasingArrangement.Split("-")(2)
                End Select
            Else
                casing = ""
            End If

            Return casing
        End Get
    End Property

    Public ReadOnly Property ExtractAirSpigot As Boolean
        Get
            Select Case Me.Serie
                Case "DID312"
                    Return SpigotCasingArrangement.Split("-").Length = 2
                Case Else
                    Return SpigotCasingArrangement.Split("-").Length = 3
            End Select
        End Get
    End Property

    Public ReadOnly Property OptionsPart As String
        Get
            ' Returns the raw series part with all its dash segments, unlike Serie.
            Return MyBase.__Part(MyBase.IndexFromPart(eOrderCodePart.Serie))
        End Get
    End Property

    ''' <summary>
    ''' secondary Photo-Key (used in main report)
    ''' </summary>
    ''' <returns></returns>
    Public ReadOnly Property PhotoKey2 As String
        Get
            Dim result As String = String.Empty
            Select Case Me.Serie
                Case "AKV"
                    result = PhotoKey
                Case Else
                    result = PhotoKey
            End Select
            Return result
        End Get
    End Property

    Public Overrides ReadOnly Property VDI730_Filename() As String
        Get
            Return String.Empty
        End Get
    End Property

    Public Overrides ReadOnly Property VDI110_Filename() As String
        Get
            ' Example: Serie "DID-E" gives "05-Luft-Wasser-System-DID-E.110".
            Dim s As String = Serie
            Select Case Me.Serie
                Case "DID-R"
            End Select
            Return String.Concat("05-Luft-Wasser-System-", s, ".110")
        End Get
    End Property

    Public Overrides ReadOnly Property VDI900_Filename() As String
        Get
            Return String.Empty
        End Get
    End Property

    Public Overrides ReadOnly Property VDI970_Filename() As String
        Get
            Return String.Empty
        End Get
    End Property
End Class
