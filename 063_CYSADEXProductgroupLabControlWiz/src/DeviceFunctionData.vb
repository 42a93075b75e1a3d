' Defines the fixed catalogue of device control functions as 22 shared instances, built once
' through a private constructor and grouped as fume cupboard (FH_), EC_, SC_ and room functions.
' Values and DefaultValue choose from this catalogue by system, context, control type and room
' pressure flags. Both also read the public shared AirType field, which decides between the EC_
' and SC_ lists. Instance predicates then classify a chosen function by flow behaviour and by
' which selection group offers it. Each instance's DescriptionChanged is forwarded to one shared
' AnyDescriptionChanged event, so a listener needs only one subscription.
Imports System.Runtime.Serialization

<Serializable, DataContract()>
Public Class DeviceFunctionData
  Inherits NamedBaseData

#Region "Constructor"

  'EasyLab:

  'fumehood:
  Public Shared Event AnyDescriptionChanged(ByVal sender As NamedBaseData)

  ''' <summary>
  ''' Each entry passes the same string as name and description key, an English text as
  ''' long-description key and a short signature key. WithEvents is what lets OnDescriptionChanged
  ''' hook these fields through its Handles clause.
  ''' </summary>
  Private Shared WithEvents _FH_VS As New DeviceFunctionData("ControlFunctionFhVs",
                                                             "ControlFunctionFhVs",
                                                             "Incoming air flow velocity control strategy",
                                                             "FH-VS")
  Private Shared WithEvents _FH_DS As New DeviceFunctionData("ControlFunctionFhDs",
                                                             "ControlFunctionFhDs",
                                                             "Sash distance sensor - Linear control strategy",
                                                             "FH-DS")
  Private Shared WithEvents _FH_DV As New DeviceFunctionData("ControlFunctionFhDv",
                                                             "ControlFunctionFhDv",
                                                             "Sash distance sensor - Safety-optimised control strategy",
                                                             "FH-DV")
  Private Shared WithEvents _FH_VD As New DeviceFunctionData("ControlFunctionFhVd",
                                                             "ControlFunctionFhVd",
                                                             "Safe velocity sensor optimized",
                                                             "FH-VD")
  Private Shared WithEvents _FH_F As New DeviceFunctionData("ControlFunctionFhF",
                                                            "ControlFunctionFhF",
                                                            "Control of a fixed volume flow rate",
                                                            "FH-F")
  Private Shared WithEvents _FH_2P As New DeviceFunctionData("ControlFunctionFh2P",
                                                             "ControlFunctionFh2P",
                                                             "Two-point control",
                                                             "FH-2P")
  Private Shared WithEvents _FH_3P As New DeviceFunctionData("ControlFunctionFh3P",
                                                             "ControlFunctionFh3P",
                                                             "Three-point control",
                                                             "FH-3P")

  'equipmentcontrol:

  Private Shared WithEvents _EC_F As New DeviceFunctionData("ControlFunctionECF",
                                                            "ControlFunctionECF",
                                                            "Control of a fixed volume flow rate",
                                                            "F")
  ''' <summary>
  ''' The EC_ and SC_ groups use the same signature keys (F, E0, E2, 2P, 3P), so the signature alone
  ''' does not tell an extract function from a supply one.
  ''' </summary>
  Private Shared WithEvents _EC_E0 As New DeviceFunctionData("ControlFunctionECE0",
                                                             "ControlFunctionECE0",
                                                             "external volume flow setting 0-10 V",
                                                             "E0")
  Private Shared WithEvents _EC_E2 As New DeviceFunctionData("ControlFunctionECE2",
                                                             "ControlFunctionECE2",
                                                             "external volume flow setting 2-10 V",
                                                             "E2")
  Private Shared WithEvents _EC_2P As New DeviceFunctionData("ControlFunctionEC2P",
                                                             "ControlFunctionEC2P",
                                                             "Two-point control",
                                                             "2P")
  Private Shared WithEvents _EC_3P As New DeviceFunctionData("ControlFunctionEC3P",
                                                             "ControlFunctionEC3P",
                                                             "Three-point control",
                                                             "3P")

  'supplycontrol:

  Private Shared WithEvents _SC_F As New DeviceFunctionData("ControlFunctionSCF",
                                                            "ControlFunctionSCF",
                                                            "Control of a fixed volume flow rate",
                                                            "F")
  Private Shared WithEvents _SC_E0 As New DeviceFunctionData("ControlFunctionSCE0",
                                                             "ControlFunctionSCE0",
                                                             "external volume flow setting 0-10 V",
                                                             "E0")
  Private Shared WithEvents _SC_E2 As New DeviceFunctionData("ControlFunctionSCE2",
                                                             "ControlFunctionSCE2",
                                                             "external volume flow setting 2-10 V",
                                                             "E2")
  Private Shared WithEvents _SC_2P As New DeviceFunctionData("ControlFunctionSC2P",
                                                             "ControlFunctionSC2P",
                                                             "Two-point control",
                                                             "2P")
  Private Shared WithEvents _SC_3P As New DeviceFunctionData("ControlFunctionSC3P",
                                                             "ControlFunctionSC3P",
                                                             "Three-point control",
                                                             "3P")

  'roomcontrol:

  Private Shared WithEvents _PC As New DeviceFunctionData("ControlFunctionPc",
                                                          "ControlFunctionPc",
                                                          "Pressure Control",
                                                          "PC")
  ''' <summary>
  ''' _FH is the only instance given Nothing as signature key. Neither Values nor DefaultValue
  ''' returns it or _PS, though both count as variable volume flow in HasVariableVolumeFlow.
  ''' </summary>
  Private Shared WithEvents _FH As New DeviceFunctionData("ControlFunctionFh",
                                                          "ControlFunctionFh",
                                                          "Cupboard control",
                                                          Nothing)
  Private Shared WithEvents _PS As New DeviceFunctionData("ControlFunctionPs",
                                                          "ControlFunctionPs",
                                                          "Pressure Exhaust",
                                                          "PS")
  Private Shared WithEvents _RE As New DeviceFunctionData("ControlFunctionRe",
                                                          "ControlFunctionRe",
                                                          "Room Exhaust",
                                                          "RE")
  Private Shared WithEvents _RS As New DeviceFunctionData("ControlFunctionRs",
                                                          "ControlFunctionRs",
                                                          "Room Supply",
                                                          "RS")

  ''' <summary>
  ''' Private, so no code outside this class can create further instances; all arguments go
  ''' unchanged to NamedBaseData.
  ''' </summary>
  Private Sub New(ByVal name As String,
                  ByVal descriptionKey As String,
                  ByVal longDescriptionKey As String,
                  ByVal signatureKey As String)
    MyBase.New(name, descriptionKey, longDescriptionKey, signatureKey)
  End Sub

#End Region

#Region "Static Methodes"

  ''' <summary>
  ''' Builds a new array on each call, so a caller may change it freely. Any non-EASYLAB system
  ''' gives an empty array, never Nothing. controlType and roomPressureControl matter only in the
  ''' two room contexts, and system must not be Nothing because Equals is called on it.
  ''' </summary>
  Public Shared ReadOnly Property Values(ByVal system As SystemData,
                                         ByVal controlType As ControlTypeData,
                                         ByVal context As NamedBaseData.Context,
                                         ByVal roomPressureControl As Boolean) As DeviceFunctionData()
    Get
      'EasyLab:
      If system.Equals(SystemData.EASYLAB) Then
        Select Case context
          Case NamedBaseData.Context.FumeCupboard
            ' Seven fume cupboard functions, in the order offered for selection; FH_VS comes
            ' first, the same function DefaultValue picks for this context.
            Return {FH_VS,
                    FH_DS,
                    FH_DV,
                    FH_VD,
                    FH_F,
                    FH_2P,
                    FH_3P}
          Case NamedBaseData.Context.VariableSupplyExtractAir
            ' Reads the shared AirType field rather than a parameter, so the result depends on
            ' whatever was last assigned there. A value not equal to EXTRACT selects the SC_ list,
            ' and AirType must not be Nothing.
            If AirType.Equals(SupplyExtractAirTypeData.EXTRACT) Then
              ' E0 is listed first and F last; DefaultValue picks the E0 entry, matching the first
              ' element.
              Return {EC_E0,
                      EC_E2,
                      EC_2P,
                      EC_3P,
                      EC_F}
            Else
              Return {SC_E0,
                      SC_E2,
                      SC_2P,
                      SC_3P,
                      SC_F}
            End If
          ' OUTPUT offers only RE. INPUT adds PC in front of RE when roomPressureControl is set,
          ' for example {PC, RE} for True and {RE} for False. Any other controlType leaves the
          ' Select without a return and reaches the empty array at the end.
          Case NamedBaseData.Context.RoomControlOutput
            If controlType.Equals(ControlTypeData.OUTPUT) Then
              Return {RE}
            ElseIf controlType.Equals(ControlTypeData.INPUT) Then
              If roomPressureControl Then
                Return {PC,
                        RE}
              Else
                Return {RE}
              End If
            End If
          ' Mirrors the case above with the roles swapped: PC is offered alongside RS only for an
          ' OUTPUT control type with roomPressureControl set. INPUT always gives {RS}.
          Case NamedBaseData.Context.RoomControlInput
            If controlType.Equals(ControlTypeData.OUTPUT) Then
              If roomPressureControl Then
                Return {PC,
                        RS}
              Else
                Return {RS}
              End If
            ElseIf controlType.Equals(ControlTypeData.INPUT) Then
              Return {RS}
            End If
          ' Any other context value falls back to the same list as FumeCupboard.
          Case Else
            Return {FH_VS,
                    FH_DS,
                    FH_DV,
                    FH_VD,
                    FH_F,
                    FH_2P,
                    FH_3P}
        End Select
        'EasyLab - END
      End If

      ' Reached for a non-EASYLAB system and for a room context whose controlType equals neither
      ' OUTPUT nor INPUT.
      Return {}

    End Get
  End Property

  ''' <summary>
  ''' Preselected function for the same inputs as Values plus pressureControllerExists. With the
  ''' same arguments and AirType, every non-Nothing result is an element of the array Values
  ''' returns, as each branch below confirms. It returns Nothing for a non-EASYLAB system, or for
  ''' room contexts whose controlType is neither OUTPUT nor INPUT.
  ''' </summary>
  Public Shared ReadOnly Property DefaultValue(ByVal system As SystemData,
                                               ByVal controlType As ControlTypeData,
                                               ByVal context As NamedBaseData.Context,
                                               ByVal roomPressureControl As Boolean,
                                               ByVal pressureControllerExists As Boolean) As DeviceFunctionData
    Get
      'EasyLab:
      If system.Equals(SystemData.EASYLAB) Then
        Select Case context
          Case NamedBaseData.Context.FumeCupboard
            Return FH_VS
          Case NamedBaseData.Context.VariableSupplyExtractAir
            If AirType.Equals(SupplyExtractAirTypeData.EXTRACT) Then
              Return EC_E0
            Else
              Return SC_E0
            End If
          Case NamedBaseData.Context.RoomControlOutput
            If controlType.Equals(ControlTypeData.OUTPUT) Then
              Return RE
            ElseIf controlType.Equals(ControlTypeData.INPUT) Then
              ' With room pressure control on, PC is the default only while no pressure controller
              ' exists; once one exists, the default falls back to RE. For example, INPUT with
              ' True, False gives PC, and INPUT with True, True gives RE. pressureControllerExists
              ' is ignored when roomPressureControl is False.
              If roomPressureControl Then
                If pressureControllerExists Then
                  Return RE
                Else
                  Return PC
                End If
              Else
                Return RE
              End If
            End If
          Case NamedBaseData.Context.RoomControlInput
            If controlType.Equals(ControlTypeData.OUTPUT) Then
              ' Same rule as the RoomControlOutput case: PC only while no pressure controller
              ' exists, otherwise RS.
              If roomPressureControl Then
                If pressureControllerExists Then
                  Return RS
                Else
                  Return PC
                End If
              Else
                Return RS
              End If
            ElseIf controlType.Equals(ControlTypeData.INPUT) Then
              Return RS
            Else
              ' Explicit Nothing here; the RoomControlOutput case reaches the same result by
              ' falling out of the Select to the final Return.
              Return Nothing
            End If
          Case Else
            ' Same fallback as Values for an unlisted context.
            Return FH_VS
        End Select
        'EasyLab - END
      End If

      Return Nothing
    End Get
  End Property

#End Region

#Region "Public Members"

  ''' <summary>
  ''' Read-only accessors, each returning the object held in its private field. Values, DefaultValue
  ''' and the predicates below go through these properties rather than the fields.
  ''' </summary>
  Public Shared ReadOnly Property FH_VS() As DeviceFunctionData
    Get
      Return _FH_VS
    End Get
  End Property

  Public Shared ReadOnly Property FH_DS() As DeviceFunctionData
    Get
      Return _FH_DS
    End Get
  End Property

  Public Shared ReadOnly Property FH_DV() As DeviceFunctionData
    Get
      Return _FH_DV
    End Get
  End Property


  Public Shared ReadOnly Property FH_VD() As DeviceFunctionData
    Get
      Return _FH_VD
    End Get
  End Property


  Public Shared ReadOnly Property FH_F() As DeviceFunctionData
    Get
      Return _FH_F
    End Get
  End Property


  Public Shared ReadOnly Property FH_2P() As DeviceFunctionData
    Get
      Return _FH_2P
    End Get
  End Property

  Public Shared ReadOnly Property FH_3P() As DeviceFunctionData
    Get
      Return _FH_3P
    End Get
  End Property

  Public Shared ReadOnly Property EC_E0() As DeviceFunctionData
    Get
      Return _EC_E0
    End Get
  End Property

  Public Shared ReadOnly Property EC_E2() As DeviceFunctionData
    Get
      Return _EC_E2
    End Get
  End Property


  Public Shared ReadOnly Property EC_F() As DeviceFunctionData
    Get
      Return _EC_F
    End Get
  End Property


  Public Shared ReadOnly Property EC_2P() As DeviceFunctionData
    Get
      Return _EC_2P
    End Get
  End Property

  Public Shared ReadOnly Property EC_3P() As DeviceFunctionData
    Get
      Return _EC_3P
    End Get
  End Property

  Public Shared ReadOnly Property SC_E0() As DeviceFunctionData
    Get
      Return _SC_E0
    End Get
  End Property

  Public Shared ReadOnly Property SC_E2() As DeviceFunctionData
    Get
      Return _SC_E2
    End Get
  End Property

  Public Shared ReadOnly Property SC_F() As DeviceFunctionData
    Get
      Return _SC_F
    End Get
  End Property

  Public Shared ReadOnly Property SC_2P() As DeviceFunctionData
    Get
      Return _SC_2P
    End Get
  End Property

  Public Shared ReadOnly Property SC_3P() As DeviceFunctionData
    Get
      Return _SC_3P
    End Get
  End Property

  Public Shared ReadOnly Property FH() As DeviceFunctionData
    Get
      Return _FH
    End Get
  End Property

  Public Shared ReadOnly Property RE() As DeviceFunctionData
    Get
      Return _RE
    End Get
  End Property


  Public Shared ReadOnly Property RS() As DeviceFunctionData
    Get
      Return _RS
    End Get
  End Property


  Public Shared ReadOnly Property PS() As DeviceFunctionData
    Get
      Return _PS
    End Get
  End Property


  Public Shared ReadOnly Property PC() As DeviceFunctionData
    Get
      Return _PC
    End Get
  End Property

  ''' <summary>
  ''' Public, shared and mutable: one value serves every caller in the process. It must hold the
  ''' intended air type before Values or DefaultValue is asked for VariableSupplyExtractAir. It
  ''' starts as EXTRACT, so the EC_ functions are offered until something changes it.
  ''' </summary>
  Public Shared AirType As SupplyExtractAirTypeData = SupplyExtractAirTypeData.EXTRACT

  ''' <summary>
  ''' Together with the next three predicates, this places each of the 22 instances in exactly one
  ''' group: 13 variable, 3 constant (the F functions), 3 two-point and 3 three-point. Equals is the
  ''' NamedBaseData comparison, so results follow whatever equality that base defines.
  ''' </summary>
  Public Function HasVariableVolumeFlow() As Boolean

    Return Equals(FH_VS) OrElse
           Equals(FH_DS) OrElse
           Equals(FH_DV) OrElse
           Equals(FH_VD) OrElse
           Equals(FH) OrElse
           Equals(RE) OrElse
           Equals(RS) OrElse
           Equals(PS) OrElse
           Equals(PC) OrElse
           Equals(EC_E0) OrElse
           Equals(EC_E2) OrElse
           Equals(SC_E0) OrElse
           Equals(SC_E2)

  End Function

  Public Function HasConstantVolumeFlow() As Boolean

    Return Equals(FH_F) OrElse
           Equals(EC_F) OrElse
           Equals(SC_F)

  End Function

  Public Function IsTwoPointControl() As Boolean

    Return Equals(FH_2P) OrElse
           Equals(EC_2P) OrElse
           Equals(SC_2P)

  End Function

  Public Function IsThreePointControl() As Boolean

    Return Equals(FH_3P) OrElse
           Equals(EC_3P) OrElse
           Equals(SC_3P)

  End Function

  ''' <summary>
  ''' The IsSelection predicates follow the groups Values offers: the 7 FH_ functions, then the 10
  ''' EC_ and SC_ functions, then RE, RS and PC. FH and PS belong to none of the three.
  ''' </summary>
  Public Function IsSelectionFumeCupboardController() As Boolean

    Return Equals(FH_VS) OrElse
           Equals(FH_DS) OrElse
           Equals(FH_DV) OrElse
           Equals(FH_VD) OrElse
           Equals(FH_F) OrElse
           Equals(FH_2P) OrElse
           Equals(FH_3P)

  End Function

  ''' <summary>
  ''' Covers both the EC_ and SC_ groups, so it is True whichever list AirType made Values return.
  ''' </summary>
  Public Function IsSelectionIndividualController() As Boolean

    Return Equals(EC_F) OrElse
           Equals(EC_E0) OrElse
           Equals(EC_E2) OrElse
           Equals(EC_2P) OrElse
           Equals(EC_3P) OrElse
           Equals(SC_F) OrElse
           Equals(SC_E0) OrElse
           Equals(SC_E2) OrElse
           Equals(SC_2P) OrElse
           Equals(SC_3P)

  End Function

  ''' <summary>
  ''' Matches exactly the functions that Values offers in the RoomControlOutput and RoomControlInput
  ''' contexts.
  ''' </summary>
  Public Function IsSelectionRoomController() As Boolean
    Return Equals(RE) OrElse
           Equals(RS) OrElse
           Equals(PC)
  End Function

#End Region

#Region "Private Methodes"

  ''' <summary>
  ''' Shared handler wired by Handles to the DescriptionChanged event each WithEvents field inherits
  ''' from NamedBaseData. An instance added above must also be listed here, or its changes will not
  ''' reach AnyDescriptionChanged.
  ''' </summary>
  Private Shared Sub OnDescriptionChanged(ByVal sender As NamedBaseData) Handles _FH_VS.DescriptionChanged, _FH_DS.DescriptionChanged, _FH_DV.DescriptionChanged,
                                                                                 _FH_VD.DescriptionChanged, _FH_F.DescriptionChanged, _FH_2P.DescriptionChanged, _FH_3P.DescriptionChanged,
                                                                                 _EC_F.DescriptionChanged, _EC_E0.DescriptionChanged, _EC_E2.DescriptionChanged, _EC_2P.DescriptionChanged, _EC_3P.DescriptionChanged,
                                                                                 _SC_F.DescriptionChanged, _SC_E0.DescriptionChanged, _SC_E2.DescriptionChanged, _SC_2P.DescriptionChanged, _SC_3P.DescriptionChanged,
                                                                                 _PC.DescriptionChanged, _FH.DescriptionChanged, _PS.DescriptionChanged, _RE.DescriptionChanged, _RS.DescriptionChanged
    ' Passes the original sender through unchanged, so listeners can tell which function's
    ' description changed.
    RaiseEvent AnyDescriptionChanged(sender)
  End Sub


#End Region


End Class
