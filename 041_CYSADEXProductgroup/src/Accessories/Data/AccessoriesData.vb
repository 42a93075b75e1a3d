' Exposes an accessory position's product data through one order code object held in _Ordercode.
' OrderCode, Code, OrderCodePresentation, the options table and the media lookup all read that
' object when called. Replacing it through NewOrdercode or CreateNewOrderCode therefore changes
' all of them at once. Report, description text and technical properties are empty here. SetDirty
' flags a change to listeners by setting IsDirty and raising PropertyChanged.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Core.Model.Media
Imports CYSADEX.Core.Services
Imports CYSADEX.Data.DataAccess.Interfaces

Namespace Accessories.Data
    ''' <summary>
    ''' Product data of an accessory position: everything comes from its order code.
    ''' </summary>
    <Serializable(), DataContract()> Public Class AccessoriesData
        Inherits CYSADEX.Core.ProductData.ProductData
        Implements IMediaSearch, INotifyPropertyChanged

        ''' <summary>
        ''' This is the object's only state. As a DataMember it travels with the object through
        ''' DataContract serialization.
        ''' </summary>
        <DataMember()>
        Private _Ordercode As CYSADEX.Core.Model.IOC.IOrderCode

        Public Sub New(oc As CYSADEX.Core.Model.IOC.IOrderCode)
            _Ordercode = oc
        End Sub

        ''' <summary>
        ''' NonSerialized keeps the event's subscribers out of serialized data.
        ''' </summary>
        <NonSerialized()>
        Public Event PropertyChanged(sender As Object, e As PropertyChangedEventArgs) Implements INotifyPropertyChanged.PropertyChanged

        Public Property NewOrdercode As CYSADEX.Core.Model.IOC.IOrderCode
            Get
                Return _Ordercode
            End Get
            Set(value As CYSADEX.Core.Model.IOC.IOrderCode)
                _Ordercode = value
            End Set
        End Property

        Public ReadOnly Property IsProductSubItem As Boolean
            Get
                ' The project service is resolved on each read and asked by this position's Id, so
                ' nothing is cached here.
                Return ServiceLocator.Current.GetInstance(Of IProjectService).IsSubItem(Me.Id)
            End Get
        End Property

        Public Sub SetDirty(propertyName As String)
            ' IsDirty is set before the event, so handlers already see the position as changed.
            Me.IsDirty = True
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub

        Public Overrides Property OrderCode As Tools.Interchange.OrderCode.IOrdercodeBase
            Get
                ' A new adapter around the current order code is built on each read. Code wraps
                ' this adapter again, so both reflect the latest NewOrdercode.
                Return New Tools.OrderCode.OrdercodeAdapter(NewOrdercode)
            End Get
            Set(value As Tools.Interchange.OrderCode.IOrdercodeBase)
                ' Assigning here throws. Set NewOrdercode or call CreateNewOrderCode instead.
                Throw New NotSupportedException("The order code is changed through NewOrdercode.")
            End Set
        End Property

        Public Overrides ReadOnly Property Code As CYSADEX.Core.Model.Positions.ICode
            Get
                Return New Core.ProductData.OrderCodeWrapper(OrderCode)
            End Get
        End Property

        Public Overrides ReadOnly Property OrderCodePresentation As String
            Get
                Return NewOrdercode.CurrentPresentation
            End Get
        End Property

        Public Overrides Sub CreateNewOrderCode(serie As String, previousOrdercode As String, volumeFlow As Double)
            ' Replaces the held order code with one fetched from the OC service for the given
            ' series.
            _Ordercode = CYSADEX.Core.Service.OCService.GetInstance.GetOrdercode(serie, True)
        End Sub

        ''' <summary>
        ''' One row for each option of the order code: its title and the chosen value.
        ''' </summary>
        Public Overrides Function CreateOptionsTable(Optional target As Core.ProductData.EOptionTableTarget = Core.ProductData.EOptionTableTarget.SPECIFICATION_TEXT) As DataTable
            Dim trans As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
            ' The columns are the translated option title, an always empty Part, the translated
            ' chosen value, and the zero-based index of the order code part.
            Dim table As New DataTable("OCOptionsTable")
            With table.Columns
                .Add("Titel", GetType(String))
                .Add("Part", GetType(String))
                .Add("Text", GetType(String))
                .Add("OrderCodePart", GetType(Integer))
            End With

            Dim partIndex As Integer = 0
            For Each part In NewOrdercode.GetParts()
                For Each opt In part.GetOptions()
                    ' Falls back to the signature's title when its description is blank or
                    ' whitespace.
                    Dim value As String = If(String.IsNullOrWhiteSpace(opt.CurrentSignature.Description), opt.CurrentSignature.Title, opt.CurrentSignature.Description)
                    table.Rows.Add(New Object() {trans.Translate(opt.Title), String.Empty, trans.Translate(value), partIndex})
                Next
                ' The index counts every part, including one without options, so OrderCodePart
                ' matches the part's position in GetParts. For example, parts with 3 and 2 options
                ' give 5 rows, indexed 0, 0, 0, 1, 1.
                partIndex += 1
            Next
            Return table
        End Function

        ''' <summary>
        ''' Accessories have no detail report of their own.
        ''' </summary>
        Public Overrides Function GetLLPrintObject_inner() As Object
            Return Nothing
        End Function

        Protected Overrides Function ProductDataText(columnFormat As String, leadingSpace As String) As String
            ' Only a line break, with no product text.
            Return vbCrLf
        End Function

        Public Overrides Function GetTechnicalProperties() As IList(Of ITechnicalProperty)
            Return New List(Of ITechnicalProperty)
        End Function

        ''' <summary>
        ''' The schematic of the series (first part of the order code) from the media table.
        ''' </summary>
        Public Function GetMedia() As MediaCollection Implements IMediaSearch.GetMedia
            ' The series is the presentation of the order code's first part.
            Dim series As String = NewOrdercode.GetPart(0).CurrentPresentation
            Dim result = MediaCollection.Parse(ServiceLocator.Current.GetInstance(Of IMediumRepository)().GetBySeries(series))
            For Each medium As MediaItem In result
                ' Every medium stays in the collection. Only schematics whose PhotoKey equals the
                ' series are marked valid.
                medium.IsValid = medium.Type = MediaType.Schematic AndAlso medium.PhotoKey = series
            Next
            Return result
        End Function
    End Class
End Namespace
