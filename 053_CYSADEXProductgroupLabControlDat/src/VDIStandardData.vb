' Per-series subclasses of VDIStandardData build two strings for an order code. VDI110Filename is
' a relative file name under VFC\, and Blatt800 is a slash-separated key made of series, size and
' optional option parts. Each class overrides one or both properties, and some also override
' GetSeries or MapFirstPart. They read Size, GetLipSeal, GetCladding, GetControlComponent and
' GetSeriesSignature from the base, and parts of _Ordercode directly. Several classes reuse a
' parent's result and only rewrite the series name in it: TVAEasyVDIData maps TVA to TVZ, and
' TVTEasyVDIData maps TVT to TVJ.
Imports Tools.Interchange
Imports CYSADEX.Core.Model.IOC
Imports System.Xml.Serialization


''' <summary>
''' Keeps the Blatt800 layout and GetSeries of AKVariVDIData, but uses a fixed file name instead of
''' the series signature.
''' </summary>
Public Class AKKVariVDIData
    Inherits AKVariVDIData

    Public Sub New(ordercode As IOrderCode)
        MyBase.New(ordercode)
    End Sub

    Public Overrides ReadOnly Property VDI110Filename As String
        Get
            Return "VFC\35-Absperrklappe-AKK.110"
        End Get
    End Property

    Public Overrides ReadOnly Property Blatt800 As String
        Get
            ' Size 400 has no drawing, so reading Blatt800 for that size throws instead of
            ' returning a key.
            If Me.Size = "400" Then
                Throw New Exception("No drawing for this variant available")
            End If

            Return MyBase.Blatt800
        End Get
    End Property

End Class

Public Class AKVariVDIData
    Inherits VDIStandardData

    Public Sub New(ordercode As IOrderCode)
        MyBase.New(ordercode)
    End Sub

    Public Overrides ReadOnly Property Blatt800 As String
        Get
            ' The key is series/size, with /lipseal appended only when a lip seal is present. For
            ' example, first part AK, size 200 and lip seal L give AK/200/L.
            Dim result As String = $"{MapFirstPart()}/{Me.Size}"
            result = If(Me.GetLipSeal <> String.Empty, $"{result}/{Me.GetLipSeal}", result)

            Return result
        End Get
    End Property

    Public Overrides ReadOnly Property VDI110Filename As String
        Get
            Return "VFC\35-Absperrklappe-" & Me.GetSeriesSignature & ".110"
        End Get
    End Property

    ''' <summary>
    ''' Hook for the first key segment. AKKVariVDIData does not override it, so both classes use
    ''' GetSeries here.
    ''' </summary>
    Protected Overridable Function MapFirstPart() As String
        Return Me.GetSeries
    End Function

    Protected Overrides Function GetSeries() As String
        ' The series is the presentation of order-code part 01 with every -P1 removed, so AK-P1
        ' becomes AK.
        Return _Ordercode.GetPart("01").CurrentPresentation.Replace("-P1", String.Empty)
    End Function

End Class


Public Class TASilenzio
    Inherits VDIStandardData

    Public Sub New(ordercode As IOrderCode)
        MyBase.New(ordercode)
    End Sub

    Public Overrides ReadOnly Property Blatt800 As String
        Get
            ' The key is the fixed name TA-Silenzio plus the size, for example TA-Silenzio/250;
            ' GetSeries is not used here.
            Return Join(New String() {"TA-Silenzio", Me.Size}, "/")
        End Get
    End Property

    Public Overrides ReadOnly Property VDI110Filename As String
        Get
            Return "VFC\35-Volumenstromregler-" & Me.GetSeriesSignature & ".110"
        End Get
    End Property

    Protected Overrides Function GetSeries() As String
        ' Removes -BK and -A2, then joins -D to the series, then removes -Ex, in that order. For
        ' example, TA-D-BK becomes TAD.
        Return _Ordercode.GetPart("01").CurrentPresentation.Replace("-BK", String.Empty).Replace("-A2", String.Empty).Replace("-D", "D").Replace("-Ex", String.Empty)
    End Function

End Class

Public Class EasyVDIData
    Inherits VDIStandardData

    ''' <summary>
    ''' Suffix added after the series in the first Blatt800 segment.
    ''' </summary>
    Protected Const CEasy As String = "-Easy"

    Public Sub New(ordercode As IOrderCode)
        MyBase.New(ordercode)
    End Sub

    Public Overrides ReadOnly Property Blatt800 As String
        Get
            ' Same layout as AKVariVDIData, but the first segment comes from MapFirstPart, which
            ' here gives the series plus -Easy. Examples are TVR-Easy/160, or TVR-Easy/160/L with
            ' a lip seal.
            Dim result As String = $"{MapFirstPart()}/{Me.Size}"

            If Me.GetLipSeal = String.Empty Then
                Return result
            End If

            Return $"{result}/{Me.GetLipSeal}"
        End Get
    End Property

    Protected Overridable Function MapFirstPart() As String
        Return Me.GetSeries & CEasy
    End Function
End Class

Public Class ENVDIData
    Inherits VDIStandardData

    Public Sub New(ordercode As IOrderCode)
        MyBase.New(ordercode)
    End Sub

    Public Overrides ReadOnly Property VDI110Filename As String
        Get
            Dim result As String
            ' A signature ending in -D selects the END file; every other signature selects the EN
            ' file.
            If Me.GetSeriesSignature.EndsWith("-D") Then
                result = "VFC\35-Volumenstromregler-END.110"
            Else
                result = "VFC\35-Volumenstromregler-EN.110"
            End If

            Return result
        End Get
    End Property

    Public Overrides ReadOnly Property Blatt800 As String
        Get
            Dim result As String
            ' Cladding D replaces series and cladding with the fixed END. Otherwise series and
            ' cladding are concatenated, so series EN, empty cladding and size 200 give EN/200/.
            ' Both branches end the key with a slash, and the control component, when present,
            ' goes between the size and that slash.
            If Me.GetCladding = "D" Then
                Dim firstPart As String = $"END/{Me.Size}"
                Dim cc As String = Me.GetControlComponent
                If cc Is String.Empty Then
                    result = $"{firstPart}/"
                Else
                    result = $"{firstPart}/{cc}/"
                End If
            Else
                Dim firstPart As String = $"{Me.GetSeries}{Me.GetCladding}/{Me.Size}"
                Dim cc As String = Me.GetControlComponent
                If cc Is String.Empty Then
                    result = $"{firstPart}/"
                Else
                    result = $"{firstPart}/{cc}/"
                End If
            End If
            Return result
        End Get
    End Property
End Class


Public Class LVCVDIData
    Inherits VDIStandardData

    Public Sub New(ordercode As IOrderCode)
        MyBase.New(ordercode)
    End Sub

    Public Overrides ReadOnly Property Blatt800 As String
        Get
            ' The key is the whole order-code presentation rather than assembled parts.
            Return Me._Ordercode.CurrentPresentation
        End Get
    End Property

    Public Overrides ReadOnly Property VDI110Filename As String
        Get
            Return "VFC\35-Volumenstromregler-" & Me.GetSeriesSignature & ".110"
        End Get
    End Property
End Class

Public Class RNVDIData
    Inherits VDIStandardData

    Public Sub New(ordercode As IOrderCode)
        MyBase.New(ordercode)
    End Sub

    Public Overrides ReadOnly Property Blatt800 As String
        Get
            ' Segments are series/size, then /lipseal and /control component, each added only when
            ' non-empty. For example, RN/200/L/X, or RN/200 when neither is present.
            Dim result As String = String.Concat(Me.GetSeries, "/", Me.Size)

            Dim lipSeal As String = Me.GetLipSeal
            If lipSeal <> String.Empty Then
                lipSeal = "/" & lipSeal
            End If

            Dim controlpart As String = Me.GetControlComponent
            If controlpart <> String.Empty Then
                controlpart = "/" & controlpart
            End If

            result = String.Concat(result, lipSeal, controlpart)

            Return result
        End Get
    End Property

    Public Overrides ReadOnly Property VDI110Filename As String
        Get
            Return "VFC\35-Volumenstromregler-" & Me.GetSeriesSignature & ".110"
        End Get
    End Property

    Protected Overrides Function GetSeries() As String
        Return _Ordercode.GetPart("01").CurrentPresentation.Replace("-BK", String.Empty).Replace("-A2", String.Empty).Replace("-D", "D").Replace("-Ex", String.Empty)
    End Function
End Class

Public Class TVAEasyVDIData
    Inherits TVZEasyVDIData

    Public Sub New(ordercode As IOrderCode)
        MyBase.New(ordercode)
    End Sub

    Public Overrides ReadOnly Property VDI110Filename As String
        Get
            ' The Replace runs after the signature is inserted, so a TVA signature yields the file
            ' name a TVZ signature would get from TVZEasyVDIData.
            Return ($"VFC\35-Volumenstromregler-{Me.GetSeriesSignature}-Easy.110").Replace("TVA", "TVZ")
        End Get
    End Property

    Public Overrides ReadOnly Property Blatt800 As String
        Get
            ' Reuses the inherited Easy key and rewrites every TVA in it to TVZ, so TVA-Easy/160
            ' becomes TVZ-Easy/160.
            Return MyBase.Blatt800.Replace("TVA", "TVZ")
        End Get
    End Property
End Class

Public Class TVAVariVDIData
    Inherits TVAEasyVDIData

    Public Sub New(ordercode As IOrderCode)
        MyBase.New(ordercode)
    End Sub
End Class

Public Class TVJEasyVDIData
    Inherits EasyVDIData

    Public Sub New(ordercode As IOrderCode)
        MyBase.New(ordercode)
    End Sub

    Public Overrides ReadOnly Property VDI110Filename As String
        Get
            ' The file name uses the Regeljalousieklappe prefix and an -Easy suffix; Blatt800
            ' stays the EasyVDIData key.
            Return "VFC\35-Regeljalousieklappe-" & Me.GetSeriesSignature & "-Easy.110"
        End Get
    End Property
End Class

Public Class TVLKVari
    Inherits EasyVDIData

    Public Sub New(ordercode As IOrderCode)
        MyBase.New(ordercode)
    End Sub

    Public Overrides ReadOnly Property VDI110Filename As String
        Get
            ' Fixed file name shared by all TVLK variants, independent of the series signature.
            Return String.Concat("VFC\35-Volumenstromregler-", "TVLK", ".110")
        End Get
    End Property

    Public Overrides ReadOnly Property Blatt800 As String
        Get
            Dim list As New List(Of String)
            ' A series containing FL selects TVLK-FL as the first segment. Part 2 is added only
            ' when it exists and has text. Part 3 is added whenever it exists, even if empty,
            ' which then leaves a trailing slash. Example: size 200, empty part 2 and part 3 X
            ' give TVLK/200/X.
            If Me.GetSeries.Contains("FL") Then
                list.Add("TVLK-FL")
            Else
                list.Add("TVLK")
            End If
            list.Add(Me.Size)
            If Not IsNothing(_Ordercode.GetPart(2)) AndAlso _Ordercode.GetPart(2).CurrentPresentation.Length > 0 Then
                list.Add(Me._Ordercode.GetPart(2).CurrentPresentation)
            End If

            If Not IsNothing(_Ordercode.GetPart(3)) Then
                list.Add(Me._Ordercode.GetPart(3).CurrentPresentation)
            End If

            Return Join(list.ToArray, "/")
        End Get
    End Property
End Class

Public Class TVMVari
    Inherits EasyVDIData

    Public Sub New(ordercode As IOrderCode)
        MyBase.New(ordercode)
    End Sub

    Public Overrides ReadOnly Property VDI110Filename As String
        Get
            Return "VFC\35-Volumenstromregler-" & Me.GetSeriesSignature & ".110"
        End Get
    End Property

    Public Overrides ReadOnly Property Blatt800 As String
        Get
            Dim list As New List(Of String)
            list.Add("TVM")
            ' The first segment joins TVM with S and D by hyphens when options 0 and 1 of part 0
            ' show them, giving TVM-S-D, TVM-D or TVM. The key then adds the size and option 0 of
            ' part 3, for example TVM-S/250/X.
            If _Ordercode.GetPart(0).GetOption(0).CurrentPresentation = "S" Then
                list.Add("S")
            End If
            If _Ordercode.GetPart(0).GetOption(1).CurrentPresentation = "D" Then
                list.Add("D")
            End If
            Dim s1 As String = Join(list.ToArray, "-")

            list = New List(Of String)
            list.Add(s1)
            list.Add(Me.Size)
            list.Add(_Ordercode.GetPart(3).GetOption(0).CurrentPresentation)
            Return Join(list.ToArray, "/")
        End Get
    End Property
End Class

Public Class TVREasyVDIData
    Inherits EasyVDIData

    Public Sub New(ordercode As IOrderCode)
        MyBase.New(ordercode)
    End Sub

    Public Overrides ReadOnly Property VDI110Filename As String
        Get
            Return "VFC\35-Volumenstromregler-" & Me.GetSeriesSignature & "-Easy.110"
        End Get
    End Property

    Public Overrides ReadOnly Property Blatt800 As String
        Get
            ' Returns the EasyVDIData key unchanged.
            Return MyBase.Blatt800

        End Get
    End Property

End Class

Public Class TVRKVari
    Inherits EasyVDIData

    Public Sub New(ordercode As IOrderCode)
        MyBase.New(ordercode)
    End Sub

    Public Overrides ReadOnly Property VDI110Filename As String
        Get
            ' Fixed file name shared by all TVRK variants, independent of the series signature.
            Return String.Concat("VFC\35-Volumenstromregler-", "TVRK", ".110")
        End Get
    End Property

    Public Overrides ReadOnly Property Blatt800 As String
        Get
            Dim list As New List(Of String)
            ' Same assembly as TVLKVari, with TVRK or TVRK-FL as the first segment.
            If Me.GetSeries.Contains("FL") Then
                list.Add("TVRK-FL")
            Else
                list.Add("TVRK")
            End If
            list.Add(Me.Size)
            If Not IsNothing(_Ordercode.GetPart(2)) AndAlso _Ordercode.GetPart(2).CurrentPresentation.Length > 0 Then
                list.Add(Me._Ordercode.GetPart(2).CurrentPresentation)
            End If

            If Not IsNothing(_Ordercode.GetPart(3)) Then
                list.Add(Me._Ordercode.GetPart(3).CurrentPresentation)
            End If

            Return Join(list.ToArray, "/")
        End Get
    End Property
End Class

Public Class TVRVariVDIData
    Inherits TVREasyVDIData

    Public Sub New(ordercode As IOrderCode)
        MyBase.New(ordercode)
    End Sub
End Class


Public Class TVTEasyVDIData
    Inherits TVJEasyVDIData

    Public Sub New(ordercode As IOrderCode)
        MyBase.New(ordercode)
    End Sub

    Public Overrides ReadOnly Property VDI110Filename As String
        Get
            ' Rewrites TVT to TVJ after building the name, so TVT variants use the TVJ file;
            ' Blatt800 below does the same for the key.
            Return ("VFC\35-Regeljalousieklappe-" & Me.GetSeriesSignature & "-Easy.110").Replace("TVT", "TVJ")
        End Get
    End Property

    Public Overrides ReadOnly Property Blatt800 As String
        Get
            Return MyBase.Blatt800.Replace("TVT", "TVJ")
        End Get
    End Property
End Class

Public Class TVZEasyVDIData
    Inherits EasyVDIData

    Public Sub New(ordercode As IOrderCode)
        MyBase.New(ordercode)
    End Sub

    Public Overrides ReadOnly Property VDI110Filename As String
        Get
            Return "VFC\35-Volumenstromregler-" & Me.GetSeriesSignature & "-Easy.110"
        End Get
    End Property
End Class

Public Class TZSilenzio
    Inherits VDIStandardData

    Public Sub New(ordercode As IOrderCode)
        MyBase.New(ordercode)
    End Sub

    Public Overrides ReadOnly Property Blatt800 As String
        Get
            Dim list As New List(Of String)
            ' Any non-empty cladding selects TZ-Silenzio-D, while Nothing or an empty cladding
            ' selects TZ-Silenzio. The size follows, for example TZ-Silenzio-D/200.
            If String.IsNullOrEmpty(Me.GetCladding) Then
                list.Add("TZ-Silenzio")
            Else
                list.Add("TZ-Silenzio-D")
            End If
            list.Add(Me.Size)

            Return Join(list.ToArray, "/")
        End Get
    End Property

    Public Overrides ReadOnly Property VDI110Filename As String
        Get
            If String.IsNullOrEmpty(Me.GetCladding) Then
                Return "VFC\35-Volumenstromregler-" & Me.GetSeriesSignature & ".110"
            Else
                Return "VFC\35-Volumenstromregler-" & Me.GetSeriesSignature & ".110"
            End If
        End Get
    End Property

    Protected Overrides Function GetSeries() As String
        ' Same stripping as TASilenzio and RNVDIData, so TZ-D-Ex becomes TZD.
        Return _Ordercode.GetPart("01").CurrentPresentation.Replace("-BK", String.Empty).Replace("-A2", String.Empty).Replace("-D", "D").Replace("-Ex", String.Empty)
    End Function
End Class
