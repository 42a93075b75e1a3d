Imports CYSADEX.Core
Imports CYSADEX.Core.Model.IOC
Imports Tools.Interchange

''' <summary>
''' The jet nozzle data class for standard VDI-Data files.
''' </summary>
Public Class VDIStandardData
    Inherits VDIData

#Region "Constructor"
    ''' <summary>
    ''' Initializes a new instance of the <see cref="VDIStandardData"/> class.
    ''' </summary>
    ''' <param name="ordercode">The ordercode.</param>
    Public Sub New(ByVal ordercode As IOrderCode)
        ' Initializes the data for a series whose dimensions, material, size and sheet entries
        ' are all empty defaults.
        MyBase.New(ordercode)
        ' This runs after the base constructor, so any value the base class gave
        ' _DefaultArguments is replaced with Nothing.
        _DefaultArguments = Nothing
    End Sub
#End Region

    ''' <summary>
    ''' Gets whether Blatt 110 für Farbe 2 is set.
    ''' </summary>
    Public Overrides ReadOnly Property Blatt110_Farbe2() As String
        Get
            ' An empty string means this data provides no sheet 110 entry for colour 2.
            Return [String].Empty
        End Get
    End Property

    ''' <summary>
    ''' Gets whether Blatt 110 für Farbe 3 is set.
    ''' </summary>
    Public Overrides ReadOnly Property Blatt110_Farbe3() As String
        Get
            ' An empty string means this data provides no sheet 110 entry for colour 3.
            Return [String].Empty
        End Get
    End Property

    ''' <summary>
    ''' Gets whether the drawing number of the drawing list is set.
    ''' </summary>
    Public Overrides ReadOnly Property Blatt800() As String
        Get
            ' An empty string means this data provides no drawing list number.
            Return [String].Empty
        End Get
    End Property

    ''' <summary>
    ''' Gets the depth.
    ''' </summary>
    Public Overrides ReadOnly Property Depth() As Double
        Get
            ' All dimensions are zero here, so callers get 0.0 rather than a measured value.
            Return 0.0
        End Get
    End Property

    ''' <summary>
    ''' Gets the diameter of the jet nozzle.
    ''' </summary>
    Public Overrides ReadOnly Property Diameter() As Double
        Get
            Return 0.0
        End Get
    End Property

    ''' <summary>
    ''' Gets the height.
    ''' </summary>
    Public Overrides ReadOnly Property Height() As Double
        Get
            Return 0.0
        End Get
    End Property

    ''' <summary>
    ''' Gets the length.
    ''' </summary>
    Public Overrides ReadOnly Property Length() As Double
        Get
            Return 0.0
        End Get
    End Property

    ''' <summary>
    ''' Gets the material of the jet nozzle.
    ''' </summary>
    Public Overrides ReadOnly Property Material() As String
        Get
            ' Material and size are empty strings, never Nothing.
            Return [String].Empty
        End Get
    End Property

    ''' <summary>
    ''' Gets the size of jet nozzle.
    ''' </summary>
    Public Overrides ReadOnly Property Size() As String
        Get
            Return [String].Empty
        End Get
    End Property

    ''' <summary>
    ''' Gets the width.
    ''' </summary>
    Public Overrides ReadOnly Property Width() As Double
        Get
            Return 0.0
        End Get
    End Property

    ''' <summary>
    ''' Left empty here; a derived class such as TJNVDIData returns the real path.
    ''' </summary>
    Public Overrides ReadOnly Property VDI110Filename() As String
        Get
            Return String.Empty
        End Get
    End Property

End Class
