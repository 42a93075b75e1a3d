' Stores a nozzle tube's settings (diameter, rows per side, one-sided flag, blow direction and
' nozzle spacing) as a data contract whose private fields are serialized, while the public
' properties only read and write those fields.
Imports System.Runtime.Serialization

''' <summary>
''' The marked private fields are what gets serialized, so their names are the stored member names;
''' renaming one breaks reading existing data.
''' </summary>
<Serializable, DataContract()>
Public Class NozzleTubeProperties


    ''' <summary>
    ''' Leaves every field at its default (0, False, or the first enum member), and
    ''' DataContractSerializer does not run this constructor when reading data back.
    ''' </summary>
    Sub New()

    End Sub


    <DataMember()>
    Private m_Diameter As Double

    <DataMember()>
    Private m_RowsRight As Integer

    <DataMember()>
    Private m_RowsLeft As Integer

    ''' <summary>
    ''' Stored independently of RowsLeft and RowsRight; this class keeps both counts whatever this
    ''' flag holds.
    ''' </summary>
    <DataMember()>
    Private m_OneSided As Boolean

    ''' <summary>
    ''' If never set, this is direction.down, the first member.
    ''' </summary>
    <DataMember()>
    Private m_BlowDirection As direction

    <DataMember()>
    Private m_NozzleDistance As Double


    Public Property Diameter() As Double
        Get
            Return m_Diameter
        End Get
        Set(ByVal value As Double)
            m_Diameter = value
        End Set
    End Property

    Public Property RowsRight() As Integer
        Get
            Return m_RowsRight
        End Get
        Set(ByVal value As Integer)
            m_RowsRight = value
        End Set
    End Property


    Public Property RowsLeft() As Integer
        Get
            Return m_RowsLeft
        End Get
        Set(ByVal value As Integer)
            m_RowsLeft = value
        End Set
    End Property

    Public Property OneSided() As Boolean
        Get
            Return m_OneSided
        End Get
        Set(ByVal value As Boolean)
            m_OneSided = value
        End Set
    End Property


    Public Property BlowDirection() As direction
        Get
            Return m_BlowDirection
        End Get
        Set(ByVal value As direction)
            m_BlowDirection = value
        End Set
    End Property


    ''' <summary>
    ''' Like the other setters, this accepts any value unchanged, so zero or negative spacing is
    ''' stored as given.
    ''' </summary>
    Public Property NozzleDistance() As Double
        Get
            Return m_NozzleDistance
        End Get
        Set(ByVal value As Double)
            m_NozzleDistance = value
        End Set
    End Property
End Class
