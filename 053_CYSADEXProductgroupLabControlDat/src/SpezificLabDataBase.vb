' Holds the order code and sub-position flag shared by the lab data types and derives common
' answers from fixed part and option keys of that order code. Part "01" drives cladding and
' silencer eligibility. Part "02" option "01" gives the diameter and the series data key. Part
' "08" options "01" and "03" receive default minimum and maximum values at construction. Derived
' classes supply the controller, actuator, accessory, medium and options-table members declared
' MustOverride. Replacing the order code through Ordercode triggers UpdateAccessorySelections, so
' derived accessory state is refreshed against the new code.
Imports CYSADEX.Core
Imports CommonServiceLocator
Imports CYSADEX.Data.DataConditions.Implementations
Imports CYSADEX.Data.DataConditions.Interfaces

<Serializable()> _
<System.Runtime.Serialization.DataContract()> _
Public MustInherit Class SpezificLabDataBase
    Implements ISpezificLabData

#Region "Fields"
    ''' <summary>
    ''' Serialized through the data contract together with the sub-position flag; every
    ''' order-code-based property reads its selections from here.
    ''' </summary>
    <System.Runtime.Serialization.DataMember()> _
    Protected _newOrdercode As Model.IOC.IOrderCode

    <System.Runtime.Serialization.DataMember()> _
    Protected _isSubPosition As Boolean

    ''' <summary>
    ''' With EmitDefaultValue False, a null text is not written on serialization; being optional, it
    ''' stays null when absent on reading.
    ''' </summary>
    <System.Runtime.Serialization.DataMember(EmitDefaultValue:= False, IsRequired:=False)> _
    Public _PreliminaryText As String
#End Region

#Region "Properties"
    Public Sub New(ordercode As Model.IOC.IOrderCode, isSubPosition As Boolean)
        _newOrdercode = ordercode
        _isSubPosition = isSubPosition
    End Sub
    ''' <summary>
    ''' Defaults are written only into options that have no current signature yet, so an order code
    ''' that already carries values keeps them. For example, an existing signature in option "01"
    ''' stays, while an empty option "03" receives defaultVmax.
    ''' </summary>
    Public Sub New(ordercode As Model.IOC.IOrderCode, isSubPosition As Boolean, defaultVmin As Double, defaultVmax As Double)
        MyClass.New(ordercode, isSubPosition)

        If ordercode.GetPart("08").GetOption("01").CurrentSignature Is Nothing Then ordercode.GetPart("08").GetOption("01").SetCurrentSignatureValue(defaultVmin, True)
        If ordercode.GetPart("08").GetOption("03").CurrentSignature Is Nothing Then ordercode.GetPart("08").GetOption("03").SetCurrentSignatureValue(defaultVmax, True)
    End Sub

    Public ReadOnly Property IsSubPosition As Boolean Implements ISpezificLabData.IsSubPosition
        Get
            Return _isSubPosition
        End Get
    End Property

    Public Property Ordercode As Model.IOC.IOrderCode Implements ISpezificLabData.Ordercode
        Get
            Return _newOrdercode
        End Get
        Set(ByVal value As Model.IOC.IOrderCode)
            _newOrdercode = value
            ' Runs after the field is replaced, so derived classes rebuild their accessory
            ' selections from the new order code.
            UpdateAccessorySelections()
        End Set
    End Property

    ''' <summary>
    ''' Returns False when part "01" option "02" has signature key P1, A2 or HQP. The comparison
    ''' upper-cases the key first, so "hqp" is refused too; any other key allows a silencer.
    ''' </summary>
    Public Overridable ReadOnly Property CanHaveSilencer As Boolean Implements ISpezificLabData.CanHaveSilencer
        Get
            Dim SignaturKey As String = _newOrdercode.GetPart("01").GetOption("02").CurrentSignature.SignaturKey
            Return Not (SignaturKey.ToUpperInvariant() = "P1" OrElse SignaturKey.ToUpperInvariant() = "A2" OrElse SignaturKey.ToUpperInvariant() = "HQP")
        End Get
    End Property

    ReadOnly Property DefaultCladdingType As Integer Implements ISpezificLabData.DefaultCladdingType
        Get
            Return 1
        End Get
    End Property

    Public Overridable ReadOnly Property DefaultSilencerFilter As String Implements ISpezificLabData.DefaultSilencerFilter
        Get
            Return "o,m"
        End Get
    End Property

    ''' <summary>
    ''' Read directly as the string value of part "02" option "01" on each call, with nothing
    ''' cached.
    ''' </summary>
    Public Overridable ReadOnly Property Diameter As String Implements ISpezificLabData.Diameter
        Get
            Return _newOrdercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of String)
        End Get
    End Property

    ''' <summary>
    ''' True only when part "01" option "01" holds the value "D". The setter selects signature index
    ''' 1 for True and index 0 for False.
    ''' </summary>
    Public Overridable Property HasCladding As Boolean Implements ISpezificLabData.HasCladding
        Get
            Return _newOrdercode.GetPart("01").GetOption("01").CurrentSignature.GetValue(Of String) = "D"
        End Get
        Set(ByVal value As Boolean)
            _newOrdercode.GetPart("01").GetOption("01").SetCurrent(_newOrdercode.GetPart("01").GetOption("01").GetSignature(If(value, 1, 0)))
        End Set
    End Property

    Public Overridable ReadOnly Property HasDrawingInfo As Boolean Implements ISpezificLabData.HasDrawingInfo
        Get
            Return True
        End Get
    End Property

    Public ReadOnly Property HasOrderDetailsInfo As Boolean Implements ISpezificLabData.HasOrderDetailsInfo
        Get
            Return True
        End Get
    End Property

    Public ReadOnly Property HasProductInfo As Boolean Implements ISpezificLabData.HasProductInfo
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Concatenates the series alias and the diameter value with no separator, so alias "S" and
    ''' diameter "200" give "S200".
    ''' </summary>
    Public Overridable ReadOnly Property KeyForSeriesDataRepository As String Implements ISpezificLabData.KeyForSeriesDataRepository
        Get
            Return _newOrdercode.SerieAlias & _newOrdercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of String)
        End Get
    End Property

    ''' <summary>
    ''' This is the only write path for the text; HasPreliminaryText and PreliminaryText read the
    ''' same field.
    ''' </summary>
    Public WriteOnly Property SetPreliminaryText As String Implements ISpezificLabData.SetPreliminaryText
        Set(value As String)
            _PreliminaryText = value
        End Set
    End Property

    Public Overridable ReadOnly Property HasControllerComponent As Boolean Implements ISpezificLabData.HasControllerComponent
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' False for both null and empty text.
    ''' </summary>
    Public Overridable ReadOnly Property HasPreliminaryText As Boolean Implements ISpezificLabData.HasPreliminaryText
        Get
            Return Not String.IsNullOrEmpty(_PreliminaryText)
        End Get
    End Property

    Public Overridable ReadOnly Property PreliminaryTextType As String Implements ISpezificLabData.PreliminaryTextType
        Get
            ' Empty unless a derived class overrides it.
            Return ""
        End Get
    End Property

    Public Overridable ReadOnly Property PreliminaryText As String Implements ISpezificLabData.PreliminaryText
        Get
            Return _PreliminaryText
        End Get
    End Property

    Public Overridable ReadOnly Property IsSelectable As Boolean Implements ISpezificLabData.IsSelectable
        Get
            Return True
        End Get
    End Property

#End Region

#Region "MustOverride"
    ''' <summary>
    ''' SpezificVariControlDataBase implements all of these except CreateOptionsTable and
    ''' IsMediumValid, which the series classes add.
    ''' </summary>
    Public MustOverride ReadOnly Property Actuator As String Implements ISpezificLabData.Actuator
    Public MustOverride ReadOnly Property CanHaveAccessories As Boolean Implements ISpezificLabData.CanHaveAccessories
    Public MustOverride ReadOnly Property Controller As String Implements ISpezificLabData.Controller
    Public MustOverride Function CreateOptionsTable() As DataTable Implements ISpezificLabData.CreateOptionsTable
    Public MustOverride Function GetAccessoryData() As Core.UI.IAccessoryData Implements ISpezificLabData.GetAccessoryData
    Public MustOverride ReadOnly Property HasConstantVolumeFlow As Boolean Implements ISpezificLabData.HasConstantVolumeFlow
    Public MustOverride ReadOnly Property HasControllerOutput As Boolean Implements ISpezificLabData.HasControllerOutput
    Public MustOverride ReadOnly Property HasVolumeFlow As Boolean Implements ISpezificLabData.HasVolumeFlow

    Public MustOverride Function IsMediumValid(medium As Core.Model.Media.MediaItem, silencerData As LabControlSilencerData) As Boolean Implements ISpezificLabData.IsMediumValid
    Public MustOverride Sub UpdateAccessorySelections() Implements ISpezificLabData.UpdateAccessorySelections
    Public MustOverride Sub SetSilencer(SilencerData As LabControlSilencerData) Implements ISpezificLabData.SetSilencer

#End Region

    ''' <summary>
    ''' Empty by default; a derived class may return a translated mode text.
    ''' </summary>
    Public Overridable ReadOnly Property ControlMode As String Implements ISpezificLabData.ControlMode
        Get
            Return String.Empty
        End Get
    End Property
End Class
