' Groups the device options as a data contract: heat recovery, operating side, device division,
' filter class and feet, each held as an enum value. Only the private fields are serialized, so
' the serialized member names are the field names. The properties pass values through without
' checks, so any value of the enum type is accepted.
Imports System.Runtime.Serialization

<DataContract()>
Public Class XCubeOptionsData

    ''' <summary>
    ''' The DataMember has no Name, so this value is serialized as _heatRecoveryOption, not under
    ''' the property name HeatRecoveryType.
    ''' </summary>
    <DataMember()>
    Private _heatRecoveryOption As HeatRecoveryType

    <DataMember()>
    Private _operatingSide As OperatingSide

    <DataMember()>
    Private _deviceDivision As DeviceDivisionEnums

    <DataMember()>
    Private _filterClass As FilterClassEnum

    ''' <summary>
    ''' Each enum field starts at the enum's zero value when created with New.
    ''' </summary>
    <DataMember()>
    Private _feet As FeetEnum

    Public Property HeatRecoveryType As HeatRecoveryType
        Get
            Return Me._heatRecoveryOption
        End Get
        Set(value As HeatRecoveryType)
            Me._heatRecoveryOption = value
        End Set
    End Property

    Public Property OperatingSide As OperatingSide
        Get
            Return Me._operatingSide
        End Get
        Set(value As OperatingSide)
            Me._operatingSide = value
        End Set
    End Property

    Public Property DeviceDivision As DeviceDivisionEnums
        Get
            Return Me._deviceDivision
        End Get
        Set(value As DeviceDivisionEnums)
            Me._deviceDivision = value
        End Set
    End Property

    Public Property FilterClass As FilterClassEnum
        Get
            Return Me._filterClass
        End Get
        Set(value As FilterClassEnum)
            Me._filterClass = value
        End Set
    End Property

    Public Property Feet As FeetEnum
        Get
            Return Me._feet
        End Get
        Set(value As FeetEnum)
            Me._feet = value
        End Set
    End Property

End Class
