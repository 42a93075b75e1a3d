' Acts as the base for the product-specific VDI data classes. Every dimension is 0, every text
' property is an empty string, and the default arguments are cleared. Subclasses usually override
' only VDI110Filename, so any value they leave alone stays neutral instead of coming from VDIData.
Imports CYSADEX.Core

Public Class VDIStandardData
    Inherits VDIData

    Public Sub New(ordercode As Model.IOC.IOrderCode)
        MyBase.New(ordercode)
        ' Runs after the base constructor has finished, so it overrides whatever VDIData set for
        ' _DefaultArguments.
        _DefaultArguments = Nothing
    End Sub

    Public Overrides ReadOnly Property Blatt110_Farbe2() As String
        Get
            Return String.Empty
        End Get
    End Property

    Public Overrides ReadOnly Property Blatt110_Farbe3() As String
        Get
            Return String.Empty
        End Get
    End Property

    Public Overrides ReadOnly Property Blatt800() As String
        Get
            Return String.Empty
        End Get
    End Property

    Public Overrides ReadOnly Property Depth() As Double
        Get
            Return 0
        End Get
    End Property

    Public Overrides ReadOnly Property Diameter() As Double
        Get
            Return 0
        End Get
    End Property

    Public Overrides ReadOnly Property Height() As Double
        Get
            Return 0
        End Get
    End Property

    Public Overrides ReadOnly Property Length() As Double
        Get
            Return 0
        End Get
    End Property

    Public Overrides ReadOnly Property Material() As String
        Get
            Return String.Empty
        End Get
    End Property

    Public Overrides ReadOnly Property Size() As String
        Get
            Return String.Empty
        End Get
    End Property

    ''' <summary>
    ''' This empty string is the fallback file name. Some subclasses return Nothing for unmatched
    ''' options instead, so callers may receive either value.
    ''' </summary>
    Public Overrides ReadOnly Property VDI110Filename() As String
        Get
            Return String.Empty
        End Get
    End Property

    ''' <summary>
    ''' The 0 dimensions mean no size is derived from the order code unless a subclass overrides
    ''' these properties.
    ''' </summary>
    Public Overrides ReadOnly Property Width() As Double
        Get
            Return 0
        End Get
    End Property
End Class
