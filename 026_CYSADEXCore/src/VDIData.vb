' Abstract base for IVDIData that keeps the order code given to its constructor. Both Blatt110
' file name properties come from that order code's VDI110Filename. Derived classes supply the
' dimensions, material, size, colour and sheet values. Accessories and InitAccessories are
' overridable defaults that return an empty dictionary and do nothing, and DimensioningArguments
' is a plain stored string.
Imports CYSADEX.Core.Model.IOC

Public MustInherit Class VDIData
    Implements IVDIData

#Region " Declarations "

    Protected _DimensioningArguments As String
    Protected _Ordercode As IOrderCode

    Protected Const CNoDrawing As String = "No drawing for this variant available"
    ''' <summary>
    ''' A format string: {0} is written in quotes, {1} follows it, and six fixed numbers come after.
    ''' Nothing in this class formats it, and it is protected and writable, so derived classes may
    ''' use or replace it.
    ''' </summary>
    Protected _DefaultArguments As String = """{0}"" {1} -0.7071068 0.3535534 0.6123724 0.7071068 0.3535534 0.6123724"

    Public MustOverride ReadOnly Property Blatt110_Farbe2 As String Implements IVDIData.Blatt110_Farbe2
    Public MustOverride ReadOnly Property Blatt110_Farbe3 As String Implements IVDIData.Blatt110_Farbe3


    Public MustOverride ReadOnly Property Depth As Double Implements IVDIData.Depth
    Public MustOverride ReadOnly Property Diameter As Double Implements IVDIData.Diameter
    Public MustOverride ReadOnly Property Height As Double Implements IVDIData.Height
    Public MustOverride ReadOnly Property Length As Double Implements IVDIData.Length
    Public MustOverride ReadOnly Property Material As String Implements IVDIData.Material
    Public MustOverride ReadOnly Property Size As String Implements IVDIData.Size
    Public MustOverride ReadOnly Property Width As Double Implements IVDIData.Width
    Public MustOverride ReadOnly Property Blatt800 As String Implements IVDIData.Blatt800
    Public MustOverride ReadOnly Property VDI110Filename As String Implements IVDIData.VDI110Filename
    Public ReadOnly Property Blatt110_Filename As String Implements IVDIData.Blatt110_Filename
        Get
            Return _Ordercode.VDI110Filename
        End Get
    End Property
    ''' <summary>
    ''' Returns the same value as Blatt110_Filename. Both read _Ordercode, so if the constructor
    ''' received Nothing, accessing either one throws NullReferenceException.
    ''' </summary>
    Public ReadOnly Property Blatt110_FullFilename As String Implements IVDIData.Blatt110_FullFilename
        Get
            Return _Ordercode.VDI110Filename
        End Get
    End Property

#End Region

    Public Sub New(ordercode As IOrderCode)
        Me._Ordercode = ordercode
    End Sub

    Public Overridable ReadOnly Property Accessories As Dictionary(Of String, Integer) Implements IVDIData.Accessories
        Get
            ' A new empty dictionary is built on every call, so entries added to the returned
            ' instance are lost. Derived classes can override this to return real entries.
            Return New Dictionary(Of String, Integer)
        End Get
    End Property

    ''' <summary>
    ''' Empty by default, so productData is ignored unless a derived class overrides this.
    ''' </summary>
    Public Overridable Sub InitAccessories(productData As Object) Implements IVDIData.InitAccessories

    End Sub

    Public Property DimensioningArguments As String Implements IVDIData.DimensioningArguments
        Get
            Return Me._DimensioningArguments
        End Get
        Set(value As String)
            Me._DimensioningArguments = value
        End Set
    End Property
End Class
