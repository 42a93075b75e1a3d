' Serializable result contracts for the service: TechnicalProperty is one named value with a unit
' and a type, and ServiceResult gathers identification, pricing, descriptive texts, technical
' properties, nested component results and ventilation data for one selected product. Enum values
' are stored as integers and versions as text in DataMember fields, and the public getters convert
' them back, falling back to Undefined or Nothing. Only DataMember fields pass through the data
' contract serializer, so Code, VentilationData and ProductItem stay with the in-process object.
' The two subclasses add no members of their own.
Imports System
Imports System.Collections.Generic
Imports System.Runtime.Serialization
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Services.DataContracts

Namespace DataContracts

#Region "Enums"

#End Region

    ''' <summary>
    ''' One technical value of a product: a type code, a display name, a number and its unit text.
    ''' Val starts as NaN, so a value that was never set can be told apart from a real zero.
    ''' </summary>
    <Serializable()>
    <DataContract()>
    Public Class TechnicalProperty


        ''' <summary>
        ''' _Type holds the enum as an Integer. The getter converts that integer to its decimal text
        ''' and parses it back, so _Type = 3 yields the member whose value is 3. Undefined is the
        ''' fallback if TryParse cannot read the text.
        ''' </summary>
        Public Property Type As TechnicalPropertyType
            Get
                Dim tmp As TechnicalPropertyType = TechnicalPropertyType.Undefined
                If [Enum].TryParse(_Type, tmp) = False Then
                    tmp = TechnicalPropertyType.Undefined
                End If
                Return tmp
            End Get
            Set(value As TechnicalPropertyType)
                ' Stores the enum's underlying integer, with no check that it is a named member.
                _Type = value
            End Set
        End Property

        Public Property DisplayName As String
            Get
                Return _DisplayName
            End Get
            Set(value As String)
                _DisplayName = value
            End Set
        End Property

        Public Property Val As Double
            Get
                Return _Val
            End Get
            Set(value As Double)
                _Val = value
            End Set
        End Property

        Public Property Unit As String
            Get
                Return _Unit
            End Get
            Set(value As String)
                _Unit = value
            End Set
        End Property

        ''' <summary>
        ''' Discriminates between primary, main and secondary voltage fields.
        ''' </summary>
        Public Property TypeDiscriminator As TechnicalPropertyTypeDiscriminator
            Get
                Return _TypeDiscriminator
            End Get
            Set(value As TechnicalPropertyTypeDiscriminator)
                _TypeDiscriminator = value
            End Set
        End Property

        ''' <summary>
        ''' Backing field for Type; it is 0 at construction, which the getter reads as whichever
        ''' member has the value 0.
        ''' </summary>
        <DataMember()>
        Private _Type As Integer = 0

        <DataMember()>
        Private _DisplayName As String = String.Empty

        ''' <summary>
        ''' EmitDefaultValue is left at its default, so NaN is written like any other value.
        ''' </summary>
        <DataMember()>
        Private _Val As Double = Double.NaN

        <DataMember()>
        Private _Unit As String = String.Empty

        ''' <summary>
        ''' With EmitDefaultValue False, the member is omitted only when it holds the enum's zero
        ''' value. The serializer does not run field initializers, so a missing element deserializes
        ''' as that zero value, which need not be Default.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, IsRequired:=False)>
        Private _TypeDiscriminator As TechnicalPropertyTypeDiscriminator = TechnicalPropertyTypeDiscriminator.Default


    End Class

    ''' <summary>
    ''' Serializable result of one product selection. Each public property is backed by a private
    ''' field, and the DataMember fields, not the properties, set the shape of the contract.
    ''' </summary>
    <Serializable()>
    <DataContract()>
    Public Class ServiceResult
        Implements IServiceResult

        ''' <summary>
        ''' Follows the same pattern as TechnicalProperty.Type: _State holds the integer, and the
        ''' getter parses its decimal text back to ServiceResultState, with Undefined as the
        ''' fallback.
        ''' </summary>
        Public Property State As ServiceResultState Implements IServiceResult.State
            Get
                Dim tmp As ServiceResultState = ServiceResultState.Undefined
                If [Enum].TryParse(_State, tmp) = False Then
                    tmp = ServiceResultState.Undefined
                End If
                Return tmp
            End Get
            Set(value As ServiceResultState)
                _State = value
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the ERP pricing information (was: Savings information) for this element.
        ''' </summary>
        Public Property ErpPricingInfo As CYSADEX.Services.DataContracts.ErpPricingInfo Implements IServiceResult.ErpPricingInfo
            Get
                Return _ErpPricingInfo
            End Get
            Set(value As CYSADEX.Services.DataContracts.ErpPricingInfo)
                _ErpPricingInfo = value
            End Set
        End Property

        ''' <summary>
        ''' the PIM id specifies the UCI
        ''' </summary>
        Public Property PimWebId As String Implements IServiceResult.PimWebId
            Get
                Return _PimWebId
            End Get
            Set(value As String)
                _PimWebId = value
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the id of the selected series. This is a unique identifier within the .cysadex files.
        ''' </summary>
        Public Property SerieId As System.Nullable(Of Integer) Implements IServiceResult.SerieId
            Get
                Return _SerieId
            End Get
            Set(value As System.Nullable(Of Integer))
                _SerieId = value
            End Set
        End Property

        <DataMember()>
        Private _State As Integer = 0

        ''' <summary>
        ''' The version is kept as text so the contract carries a plain string. It starts empty, and
        ''' Version.TryParse rejects empty text, so CYSADEXVersion reads Nothing until a version is
        ''' assigned.
        ''' </summary>
        <DataMember()>
        Private _CYSADEXVersion As String = String.Empty
        ''' <summary>
        ''' The getter builds a new Version on each call: "2.1.0" yields 2.1.0, and empty or
        ''' malformed text yields Nothing. The setter throws ArgumentNullException on Nothing, so
        ''' once a version is set it cannot be cleared through this property.
        ''' </summary>
        Public Property CYSADEXVersion As Version Implements IServiceResult.CYSADEXVersion
            Get
                Dim tmp As Version = Nothing
                If Version.TryParse(_CYSADEXVersion, tmp) = False Then
                    tmp = Nothing
                End If
                Return tmp
            End Get
            Set(value As Version)
                If value Is Nothing Then Throw New ArgumentNullException()
                _CYSADEXVersion = value.ToString()
            End Set
        End Property

        Public Property InternalSeries As String Implements IServiceResult.InternalSeries
            Get
                Return _InternalSeries
            End Get
            Set(value As String)
                _InternalSeries = value
            End Set
        End Property

        Public Property DisplaySeries As String Implements IServiceResult.DisplaySeries
            Get
                Return _DisplaySeries
            End Get
            Set(value As String)
                _DisplaySeries = value
            End Set
        End Property

        Public Property OrdercodeId As String Implements IServiceResult.OrdercodeId
            Get
                Return _OrdercodeId
            End Get
            Set(value As String)
                _OrdercodeId = value
            End Set
        End Property

        Public Property DisplayOrdercode As String Implements IServiceResult.DisplayOrdercode
            Get
                Return _DisplayOrdercode
            End Get
            Set(value As String)
                _DisplayOrdercode = value
            End Set
        End Property

        ''' <summary>
        ''' The getter returns a new list copied from the stored array on every call. Changes to
        ''' that list are lost unless it is assigned back through the setter. Nothing stays Nothing
        ''' in both directions.
        ''' </summary>
        Public Property VDIGeoData As List(Of String) Implements IServiceResult.VDIGeoData
            Get
                Dim tmp As List(Of String) = Nothing
                If _VDIGeoData Is Nothing = False Then
                    tmp = New List(Of String)(_VDIGeoData)
                End If
                Return tmp
            End Get
            Set(value As List(Of String))
                If value Is Nothing = False Then
                    ' ToArray copies the caller's list, so later changes to that list do not reach
                    ' the stored data.
                    _VDIGeoData = value.ToArray()
                Else
                    _VDIGeoData = Nothing
                End If
            End Set
        End Property

        ''' <summary>
        ''' Unlike VDIGeoData, this returns the live list, and there is no setter, so callers fill
        ''' it by adding to the returned list.
        ''' </summary>
        Public ReadOnly Property TechnicalProperties As List(Of TechnicalProperty) Implements IServiceResult.TechnicalProperties
            Get
                Return _TechnicalProperties
            End Get
        End Property

        ''' <summary>
        ''' UnitPrice for this element.
        ''' </summary>
        Public Property UnitPrice As Double Implements IServiceResult.UnitPrice
            Get
                Return _UnitPrice
            End Get
            Set(value As Double)
                _UnitPrice = value
            End Set
        End Property

        ''' <summary>
        ''' Total price for this element (amount * UnitPrice).
        ''' </summary>
        Public Property TotalPrice As Double Implements IServiceResult.TotalPrice
            Get
                ' The value is stored as given; nothing here multiplies UnitPrice by an amount, so
                ' the caller must keep the two consistent.
                Return _TotalPrice
            End Get
            Set(value As Double)
                _TotalPrice = value
            End Set
        End Property

        ''' <summary>
        ''' Currency of the UnitPrice and TotalPrice for this element.
        ''' </summary>
        Public Property Currency As String Implements IServiceResult.Currency
            Get
                Return _Currency
            End Get
            Set(value As String)
                _Currency = value
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the manufacturer name.
        ''' </summary>
        Public Property Manufacturer As String Implements IServiceResult.Manufacturer
            Get
                Return _Manufacturer
            End Get
            Set(value As String)
                _Manufacturer = value
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the info text of the product represent by the engine.
        ''' </summary>
        Public Property InfoText As String Implements IServiceResult.InfoText
            Get
                Return _InfoText
            End Get
            Set(value As String)
                _InfoText = value
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the short description of the product represent by the engine.
        ''' </summary>
        Public Property PreliminaryText As String Implements IServiceResult.PreliminaryText
            Get
                Return _PreliminaryText
            End Get
            Set(value As String)
                _PreliminaryText = value
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the short description of the product represent by the engine.
        ''' </summary>
        Public Property SpecificationText As String Implements IServiceResult.SpecificationText
            Get
                Return _SpecificationText
            End Get
            Set(value As String)
                _SpecificationText = value
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the custom short description of the product represent by the engine.
        ''' </summary>
        Public Property SpecificationTextGaeb As String Implements IServiceResult.SpecificationTextGaeb
            Get
                Return _SpecificationTextGaeb
            End Get
            Set(value As String)
                _SpecificationTextGaeb = value
            End Set
        End Property

        ''' <summary>
        ''' Gets an array of components. Might be nothing if no components are present.
        ''' </summary>
        Public ReadOnly Property Components As List(Of IServiceResult) Implements IServiceResult.Components
            Get
                ' Returns the live list, so nested results are added through it. It is empty on
                ' construction, but after deserialization it is Nothing if the incoming data had
                ' no components element, because field initializers do not run.
                Return _Components
            End Get
        End Property

        ''' <summary>
        ''' Gets or sets the position code.
        ''' </summary>
        Public Property Code As ICode Implements IServiceResult.Code
            Get
                Return _Code
            End Get
            Set(value As ICode)
                _Code = value
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the data needed to calculate the noise data (Ventilation).
        ''' </summary>
        ''' <remarks>
        ''' This is currently experimental code and subject to be inlined and being removed from future versions of this library.
        ''' </remarks>
        ''' <value>The ventilation data.</value>
        Public Property VentilationData As ServiceResultVentilationData Implements IServiceResult.VentilationData
            Get
                Return _VentilationData
            End Get
            Set(value As ServiceResultVentilationData)
                _VentilationData = value
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the position title.
        ''' </summary>
        Public Property PositionTitle As String Implements IServiceResult.PositionTitle
            Get
                Return _PositionTitle
            End Get
            Set(value As String)
                _PositionTitle = value
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the path to the project file.
        ''' </summary>
        Public Property ProjectPath As String Implements IServiceResult.ProjectPath
            Get
                Return _ProjectPath
            End Get
            Set(value As String)
                _ProjectPath = value
            End Set
        End Property


        <DataMember()>
        Private _ErpPricingInfo As CYSADEX.Services.DataContracts.ErpPricingInfo

        <DataMember()>
        Private _PimWebId As String

        <DataMember()>
        Private _SerieId As System.Nullable(Of Integer)

        <DataMember()>
        Private _InternalSeries As String = String.Empty

        <DataMember()>
        Private _DisplaySeries As String = String.Empty

        <DataMember()>
        Private _OrdercodeId As String = String.Empty

        <DataMember()>
        Private _DisplayOrdercode As String = String.Empty

        ''' <summary>
        ''' Initialized here so that TechnicalProperties does not return Nothing on a newly
        ''' constructed result.
        ''' </summary>
        <DataMember()>
        Private _TechnicalProperties As New List(Of TechnicalProperty)

        ''' <summary>
        ''' Nothing means there is no geo data; the VDIGeoData getter then returns Nothing rather
        ''' than an empty list.
        ''' </summary>
        <DataMember()>
        Private _VDIGeoData As String() = Nothing

        ''' <summary>
        ''' NaN marks an unset price. EmitDefaultValue False drops only 0, so NaN is written, while
        ''' a price of 0 is omitted and reads back as 0.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, IsRequired:=False)>
        Private _UnitPrice As Double = Double.NaN

        <DataMember(EmitDefaultValue:=False, IsRequired:=False)>
        Private _TotalPrice As Double = Double.NaN

        ''' <summary>
        ''' For strings, EmitDefaultValue False drops only Nothing, so the String.Empty start value
        ''' is still written. A missing element deserializes as Nothing.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, IsRequired:=False)>
        Private _Currency As String = String.Empty

        <DataMember(EmitDefaultValue:=False, IsRequired:=False)>
        Private _Manufacturer As String = String.Empty

        ''' <summary>
        ''' This field has no initializer, so InfoText is Nothing and left out of the output until
        ''' it is set, unlike PreliminaryText, which starts empty and is written.
        ''' </summary>
        <DataMember(EmitDefaultValue:=False, IsRequired:=False)>
        Private _InfoText As String

        <DataMember(EmitDefaultValue:=False, IsRequired:=False)>
        Private _PreliminaryText As String = String.Empty

        <DataMember(EmitDefaultValue:=False, IsRequired:=False)>
        Private _SpecificationText As String = String.Empty

        <DataMember(EmitDefaultValue:=False, IsRequired:=False)>
        Private _SpecificationTextGaeb As String

        <DataMember(EmitDefaultValue:=False, IsRequired:=False)>
        Private _Components As List(Of IServiceResult) = New List(Of IServiceResult)

        <DataMember(EmitDefaultValue:=False, IsRequired:=False)>
        Private _PositionTitle As String = String.Empty

        <DataMember(EmitDefaultValue:=False, IsRequired:=False)>
        Private _ProjectPath As String = String.Empty

        ''' <summary>
        ''' Code is not a DataMember, so it is Nothing on the receiving side of the serializer.
        ''' </summary>
        Private _Code As ICode

        ''' <summary>
        ''' Not serialized either; ventilation data lives only on the in-process object.
        ''' </summary>
        Private _VentilationData As ServiceResultVentilationData

        ''' <summary>
        ''' An auto-property without DataMember on a DataContract type, so the product item is not
        ''' serialized.
        ''' </summary>
        Public Property ProductItem As CYSADEX.Productgroup.GenericAdapter.Data.GenericProductDataBase Implements IServiceResult.ProductItem


    End Class

    ''' <summary>
    ''' Adds no members; it serializes exactly the ServiceResult fields under its own contract type.
    ''' </summary>
    <Serializable()>
    <DataContract()>
    Public Class ServiceResultWithReport
        Inherits ServiceResult


    End Class

    ''' <summary>
    ''' The result of a selection whose XML is built from the selected product (ProductItem).
    ''' </summary>
    <Serializable()>
    <DataContract()>
    Public Class ServiceResultWithProductData
        Inherits ServiceResult

    End Class

End Namespace
