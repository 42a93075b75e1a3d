' Reads and writes order-code options by enum type. OrderCodeAttribute on an enum type T names the
' option titles to look for, and OrderCodeOptionAttribute maps enum values to signature keys and
' back. The generic GetValue scans every part and option of an order code for the first title
' match and converts that option's current signature to T. The generic SetValue does the same
' search, then tries candidate signatures through the option-level SetValue until one is accepted.
' The typed Get/Set pairs only fix T. Other helpers list enum values and their Description texts,
' translated by an ITranslatingService taken from the service locator.
Imports System.Reflection
Imports System.ComponentModel
Imports CYSADEX.Core.Model.IOC
Imports CommonServiceLocator

Public Module ProjectSettingsHelper

    Public Const cNotSet As String = "Not Set"
    Public Const cYes As String = "Yes"
    Public Const cNo As String = "No"

    'accessories 
    Public Const cPowerSupply240 As String = "with 230 V AC via EM-TRF expansion module"
    Public Const cPowerSupply240USV As String = "with 230 V AC and UPS via expansion module EM-TRF-USV"
    Public Const cPowerSupply24 As String = "with 24 V AC"

    Public Const cCommunicationInterfaceNone As String = "None"
    Public Const cCommunicationInterfaceEMLON As String = "with EM-LON expansion module"
    Public Const cCommunicationInterfaceEMBACMSTP As String = "with EM-BAC-MOD-01 expansion module Option BACNer MSTP"
    Public Const cCommunicationInterfaceEMBACRTU As String = "with EM-BAC-MOD-01 expansion module Option Modbus RTU MSTP"
    Public Const cCommunicationInterfaceEMIP As String = "EM-IP for BACnet-, Modbus-IP or Web server"
    Public Const cCommunicationInterfaceEMIPRTC As String = "EM-IP with Real Time Clock"

    'option material
    Public Const cMaterialOptionsSteel As String = "stainless steel"
    Public Const cMaterialOptionsGalvSteel As String = "Galv. steel"
    ''' <summary>
    ''' This text and cMaterialOptionsPP equal the "do not use" marker, which GetEnumDescription
    ''' drops whenever a translated label contains it.
    ''' </summary>
    Public Const cMaterialOptionsGalvSteelContaminatedAir As String = "do not use"
    Public Const cMaterialOptionsPowderCoated As String = "Powder coated"
    Public Const cMaterialOptionsPP As String = "do not use"

    'option accessories
    Public Const cAccessoiresOptionsWithout As String = "Without"
    Public Const cAccessoiresOptionsLipseal As String = "Lip seal"
    Public Const cAccessoiresOptionsCounterflange As String = "Matching flange"

    'option actuators
    Public Const cActuatorsOptionFast As String = "Fast-running actuator 3sec."
    Public Const cActuatorsOptionFastWithDigitalInterface As String = "Fast-running actuator 3sec. with a digital interface"

    ''' <summary>
    ''' Keeps every value of the enum type except those whose first OrderCodeOptionAttribute has
    ''' Undefined set. Values without the attribute are kept. A type that is not an enum makes
    ''' GetEnumValues throw.
    ''' </summary>
    Public Function GetEnumValues(value As Type) As List(Of [Enum])
        Dim lst = New List(Of [Enum])
        For Each item As [Enum] In value.GetEnumValues()
            Dim info() As MemberInfo = value.GetMember(item.ToString())
            Dim a() As OrderCodeOptionAttribute = info(0).GetCustomAttributes(GetType(OrderCodeOptionAttribute), False)
            If a.Length > 0 Then
                If Not a(0).Undefined Then
                    lst.Add(item)
                End If
            Else
                lst.Add(item)
            End If
        Next
        Return lst
    End Function

    ''' <summary>
    ''' Returns the translated Description when the member has one. Otherwise it returns the raw
    ''' member name untranslated, unlike GetEnumDescription, which also translates the name.
    ''' </summary>
    Public Function GetDescription(value As [Enum]) As String
        Dim translatingService As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim info() As MemberInfo = value.GetType.GetMember(value.ToString())
        Dim a() As DescriptionAttribute = info(0).GetCustomAttributes(GetType(System.ComponentModel.DescriptionAttribute), False)
        If a.Length > 0 Then
            Return translatingService.Translate(a(0).Description)
        Else
            Return value.ToString()
        End If
    End Function

    ''' <summary>
    ''' Returns list of values with description
    ''' </summary>
    Public Function GetEnumDescription(type As Type) As List(Of KeyValuePair(Of [Enum], String))
        Dim result As New List(Of KeyValuePair(Of [Enum], String))
        Dim translatingService As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        ' Each entry pairs the value with its translated Description, or with its translated name
        ' when the member has no Description.
        For Each item As [Enum] In type.GetEnumValues
            Dim info() As MemberInfo = type.GetMember(item.ToString())
            Dim a() As DescriptionAttribute = info(0).GetCustomAttributes(GetType(System.ComponentModel.DescriptionAttribute), False)

            ' A member named EMLON is skipped in every enum type passed in, not only in the
            ' communication-interface options.
            If info IsNot Nothing AndAlso info(0)?.Name = "EMLON" Then
                Continue For
            End If

            Dim kv As KeyValuePair(Of [Enum], String)
            If a.Length > 0 Then
                kv = New KeyValuePair(Of [Enum], String)(item, translatingService.Translate(a(0).Description))
            Else
                kv = New KeyValuePair(Of [Enum], String)(item, translatingService.Translate(item.ToString()))
            End If
            ' The test is a substring match on the translated text. Any label whose translation
            ' contains "do not use" is left out of the result.
            If Not kv.Value.Contains("do not use") Then
                result.Add(kv)
            End If

        Next
        Return result
    End Function

    ''' <summary>
    ''' Returns False when the option has no signature for sigString, or when SetCurrent rejects
    ''' newValue with an ArgumentException. It throws UnSelectable when the signature exists but is
    ''' not Selectable. The signature key only locates the signature; newValue is the value actually
    ''' passed to SetCurrent.
    ''' </summary>
    Public Function SetValue(ByRef oc As IOrderCodeOption, sigString As String, newValue As String) As Boolean
        Dim sig As ISignature = oc.GetSignature(sigString)
        If sig IsNot Nothing Then
            If Not sig.State = Model.Enumeration.AccessStateSignature.Selectable Then
                Throw New ProjectSettingsException(ProjectSettingsExceptionReason.UnSelectable, oc.Title, sigString)
            End If
            Try
                oc.SetCurrent(newValue)
            Catch ex As ArgumentException
                Return False
            End Try
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Returns Nothing when oc is Nothing or when no option title matches any title of T. Titles
    ''' are compared ignoring case under the current culture, and the first matching option in part
    ''' order wins.
    ''' </summary>
    Public Function GetValue(Of T As Structure)(ByRef oc As IOrderCode) As T?

        If oc IsNot Nothing Then
            For Each oci As IOrderCodePart In oc.GetParts()
                For Each orderCodeOption As Core.Model.IOC.IOrderCodeOption In oci.GetOptions()
                    For Each title As String In OrderCodeAttribute.GetTitle(GetType(T))
                        If orderCodeOption.Title.Equals(title, StringComparison.CurrentCultureIgnoreCase) Then
                            ' The current signature key is converted back to T by
                            ' OrderCodeOptionAttribute, so the result depends on that attribute's
                            ' mapping for the key.
                            Return OrderCodeOptionAttribute.GetOptions(Of T)(orderCodeOption.CurrentSignature.SignaturKey)
                        End If
                    Next
                Next
            Next
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns silently when oc is Nothing, when no option title matches T, when the matching
    ''' option is not Writeable, or when newValue maps to no candidate signatures.
    ''' </summary>
    Public Sub SetValue(Of T As New)(ByRef oc As IOrderCode, newValue As [Enum])

        If oc IsNot Nothing Then
            For Each oci As IOrderCodePart In oc.GetParts()
                For Each orderCodeOption As IOrderCodeOption In oci.GetOptions()
                    For Each title As String In OrderCodeAttribute.GetTitle(GetType(T))
                        If orderCodeOption.Title.Equals(title, StringComparison.CurrentCultureIgnoreCase) Then
                            ' Only the first title match is considered. If that option is
                            ' read-only, the call ends even when a later part has a writeable
                            ' option with the same title.
                            If Not orderCodeOption.AccessState = Model.Enumeration.AccessState.Writeable Then
                                Exit Sub
                            End If
                            ' Each candidate pairs a signature key, used to check selectability,
                            ' with the value string handed to SetCurrent.
                            Dim options = OrderCodeOptionAttribute.GetOptions(newValue)
                            If options.Count = 0 Then
                                Exit Sub
                            End If
                            ' Candidate signatures are tried in order and the first accepted one
                            ' ends the call; if none is accepted, the first UnSelectable error is
                            ' rethrown, or else OptionDoesNotExist is thrown.
                            Dim unselectable As ProjectSettingsException = Nothing
                            For Each item As KeyValuePair(Of String, String) In options
                                Try
                                    If SetValue(orderCodeOption, item.Key, item.Value) Then Exit Sub
                                Catch ex As ProjectSettingsException
                                    If unselectable Is Nothing Then unselectable = ex
                                End Try
                            Next
                            If unselectable IsNot Nothing Then Throw unselectable
                            Throw New ProjectSettingsException(ProjectSettingsExceptionReason.OptionDoesNotExist, oc.CurrentPresentation, orderCodeOption.Title)
                        End If
                    Next
                Next
            Next
        End If

    End Sub

#Region "accessories"

    ''' <summary>
    ''' Each typed pair here only fixes T. The enum's OrderCodeAttribute decides which option is
    ''' read or written.
    ''' </summary>
    Public Function GetCladding(ByRef oc As IOrderCode) As CladdingOptions?
        Return GetValue(Of CladdingOptions)(oc)
    End Function

    Public Sub SetCladding(ByRef oc As IOrderCode, newValue As CladdingOptions)
        SetValue(Of CladdingOptions)(oc, newValue)
    End Sub

    Public Function GetCommunicationInterface(ByRef oc As IOrderCode) As CommunicationInterfaceOptions?
        Return GetValue(Of CommunicationInterfaceOptions)(oc)
    End Function

    Public Sub SetCommunicationinterface(ByRef oc As IOrderCode, newValue As CommunicationInterfaceOptions)
        SetValue(Of CommunicationInterfaceOptions)(oc, newValue)
    End Sub

    Public Function GetAutozero(ByRef oc As IOrderCode) As AutoZeroOptions?
        Return GetValue(Of AutoZeroOptions)(oc)
    End Function

    Public Sub SetAutozero(ByRef oc As IOrderCode, newValue As AutoZeroOptions)
        SetValue(Of AutoZeroOptions)(oc, newValue)
    End Sub

    Public Function GetLightSwitch(ByRef oc As IOrderCode) As LightSwitchOptions?
        Return GetValue(Of LightSwitchOptions)(oc)
    End Function

    Public Sub SetLightSwitch(ByRef oc As IOrderCode, newValue As LightSwitchOptions)
        SetValue(Of LightSwitchOptions)(oc, newValue)
    End Sub

    Public Function GetPowerSupply(ByRef oc As IOrderCode) As PowerSupplyOptions?
        Return GetValue(Of PowerSupplyOptions)(oc)
    End Function

    Public Sub SetPowerSupply(ByRef oc As IOrderCode, newValue As PowerSupplyOptions)
        SetValue(Of PowerSupplyOptions)(oc, newValue)
    End Sub

    Public Function GetMaterial(ByRef oc As IOrderCode) As MaterialOptions?
        Return GetValue(Of MaterialOptions)(oc)
    End Function

    Public Sub SetMaterial(ByRef oc As IOrderCode, newValue As MaterialOptions)
        SetValue(Of MaterialOptions)(oc, newValue)
    End Sub

    Public Function GetFlange(ByRef oc As IOrderCode) As FlangeOptions?
        Return GetValue(Of FlangeOptions)(oc)
    End Function

    Public Sub SetFlange(ByRef oc As IOrderCode, newValue As FlangeOptions)
        SetValue(Of FlangeOptions)(oc, newValue)
    End Sub

    Public Function GetAccessoires(ByRef oc As IOrderCode) As AccessoiresOptions?
        Return GetValue(Of AccessoiresOptions)(oc)
    End Function

    Public Sub SetAccessoires(ByRef oc As IOrderCode, newValue As AccessoiresOptions)
        SetValue(Of AccessoiresOptions)(oc, newValue)
    End Sub

    Public Function GetFumeCupboardController(ByRef oc As IOrderCode) As FumeCupboardController?
        Return GetValue(Of FumeCupboardController)(oc)
    End Function

    Public Sub SetFumeCupboardController(ByRef oc As IOrderCode, newValue As FumeCupboardController)
        SetValue(Of FumeCupboardController)(oc, newValue)
    End Sub

#End Region

#Region "Actuators"

    Public Function GetActuator(ByRef oc As IOrderCode) As Actuator?
        Return GetValue(Of Actuator)(oc)
    End Function

    ''' <summary>
    ''' Only Actuator.SD is written. Any other value is ignored without an error, while GetActuator
    ''' reads whatever value is set.
    ''' </summary>
    Public Sub SetActuator(ByRef oc As IOrderCode, newValue As Actuator)
        If newValue = Actuator.SD Then
            SetValue(Of Actuator)(oc, newValue)
        End If
    End Sub

#End Region

End Module
