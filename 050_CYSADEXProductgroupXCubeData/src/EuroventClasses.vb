' Holds a fixed table of six Eurovent classes, each with an energy efficiency, velocity, NGref and
' pressure drop, built once by the shared constructor and exposed only read-only. Callers fetch
' one row with GetClass, as EuroventCalculator does, and turn a class plus an arrow flag into the
' Core.Forms enum with MapToEuroventClass; the private constructor keeps Eurovent itself from
' being instantiated.
Imports System.Linq
Imports System.Collections.ObjectModel
Imports System.Runtime.Serialization
Imports System.Drawing

Public Class Eurovent

    <DataContract>
    Public Enum EuroventClasses

        <EnumMember>
        APlus

        <EnumMember>
        A

        <EnumMember>
        B

        <EnumMember>
        C

        <EnumMember>
        D

        <EnumMember>
        E

    End Enum

    Private Shared _Classes As ReadOnlyCollection(Of EuroventClassData)

    ''' <summary>
    ''' Runs once before any shared member is first used; arguments are class, energy efficiency,
    ''' velocity, NGref and pressure drop, so class A means efficiency 78, velocity 1.6, NGref 62
    ''' and pressure drop 230.
    ''' </summary>
    Shared Sub New()

        Dim lstClasses As New List(Of EuroventClassData)

        lstClasses.Add(New EuroventClassData(EuroventClasses.APlus, 83, 1.4, 64, 250.0))
        lstClasses.Add(New EuroventClassData(EuroventClasses.A, 78, 1.6, 62, 230.0))
        lstClasses.Add(New EuroventClassData(EuroventClasses.B, 73, 1.8, 60, 210.0))
        lstClasses.Add(New EuroventClassData(EuroventClasses.C, 68, 2, 57, 190.0))
        lstClasses.Add(New EuroventClassData(EuroventClasses.D, 63, 2.2, 52, 170.0))
        lstClasses.Add(New EuroventClassData(EuroventClasses.E, 37, 2.8, 1.12, 100.0))

        ' Wrapping the list means callers of Classes cannot add, remove or replace rows.
        _Classes = New ReadOnlyCollection(Of EuroventClassData)(lstClasses)

    End Sub

    Public Shared ReadOnly Property Classes As ReadOnlyCollection(Of EuroventClassData)
        Get
            Return _Classes
        End Get
    End Property

    Private Sub New()

    End Sub

    Public Shared Function GetClass(ByVal euroventClass As EuroventClasses) As EuroventClassData

        ' Single throws unless exactly one row matches; since each enum member is added once, only
        ' a value outside the enum fails here.
        Return _Classes.Single(Function(c) c.EuroventClass = euroventClass)

    End Function

    ''' <summary>
    ''' Each class maps to its plain or arrow counterpart; the exception is reached only for an
    ''' integer cast outside the six members.
    ''' </summary>
    Public Shared Function MapToEuroventClass(ByVal euroventLabel As EuroventClasses, ByVal arrow As Boolean) As Core.Forms.EuroventClass

        Select Case euroventLabel
            Case EuroventClasses.APlus
                If arrow Then Return Core.Forms.EuroventClass.APlusArrow Else Return Core.Forms.EuroventClass.APlus
            Case EuroventClasses.A
                If arrow Then Return Core.Forms.EuroventClass.AArrow Else Return Core.Forms.EuroventClass.A
            Case EuroventClasses.B
                If arrow Then Return Core.Forms.EuroventClass.BArrow Else Return Core.Forms.EuroventClass.B
            Case EuroventClasses.C
                If arrow Then Return Core.Forms.EuroventClass.CArrow Else Return Core.Forms.EuroventClass.C
            Case EuroventClasses.D
                If arrow Then Return Core.Forms.EuroventClass.DArrow Else Return Core.Forms.EuroventClass.D
            Case EuroventClasses.E
                If arrow Then Return Core.Forms.EuroventClass.EArrow Else Return Core.Forms.EuroventClass.E
        End Select

        Throw New InvalidOperationException("Ungültiges Eurovent label")

    End Function

    ''' <summary>
    ''' Immutable once built: the fields are set only by the Friend constructor and exposed through
    ''' read-only properties, while DataMember on the private fields lets a DataContract serializer
    ''' carry them.
    ''' </summary>
    <DataContract()>
    Public Class EuroventClassData
        <DataMember()> Private _EuroventClass As EuroventClasses
        <DataMember()> Private _EnergyEfficiency As Integer
        <DataMember()> Private _Velocity As Double
        <DataMember()> Private _NGref As Double
        <DataMember()> Private _PressureDrop As Double


        Friend Sub New(euroventClass As EuroventClasses, energyEfficiency As Integer, velocity As Double, nGRef As Double, pressureDrop As Double)
            _EuroventClass = euroventClass
            _EnergyEfficiency = energyEfficiency
            _Velocity = velocity
            _NGref = nGRef
            _PressureDrop = pressureDrop
        End Sub

        Public ReadOnly Property EuroventClass As EuroventClasses
            Get
                Return _EuroventClass
            End Get
        End Property

        Public ReadOnly Property EnergyEfficiency As Integer
            Get
                Return _EnergyEfficiency
            End Get
        End Property

        Public ReadOnly Property Velocity As Double
            Get
                Return _Velocity
            End Get
        End Property

        Public ReadOnly Property NGref As Double
            Get
                Return _NGref
            End Get
        End Property

        Public ReadOnly Property PressureDrop As Double
            Get
                Return _PressureDrop
            End Get
        End Property

        ''' <summary>
        ''' Always returns Nothing; no image is held for any class.
        ''' </summary>
        Public ReadOnly Property Bitmap As Bitmap
            Get
                Return Nothing
            End Get
        End Property

    End Class

End Class
