' Looks up one legacy component record and copies its values into a serializable, read-only object
' that implements IComponentData. The three-argument constructor picks the query. An empty name or
' one of several known control-component names maps to a fixed record ID. Any other name is
' matched on control component, controller and actuator, after two German controller labels are
' replaced with English ones. If nothing is found it throws ArgumentException with a readable
' filter text; otherwise it fills every field from the record. The properties only expose the
' fields, and the parameterless constructor leaves them at their defaults.
Option Strict On
Option Explicit On

Imports CYSADEX.Data
Imports CYSADEX.Data.DataConditions.Implementations
Imports CYSADEX.Data.DataConditions.Interfaces
Imports CYSADEX.Data.Models
Imports CYSADEX.Productgroup.LabControl.Common
Imports System.Runtime.Serialization
Imports Tools

''' <summary>Contains data which determines a LabControl component (Controller + Actuator)</summary>
<Serializable,
DataContract()>
Public Class LabControlComponentData
    Implements IComponentData
    ''' <summary>The name of the used control component</summary>
    <DataMember()>
    Protected _ControlComponent As String
    ''' <summary>The manufacturer for this component</summary>
    <DataMember()>
    Protected _Manufacturer As String
    ''' <summary>The value of controller</summary>
    <DataMember()>
    Protected _Controller As String
    ''' <summary>The value of actuator</summary>
    <DataMember()>
    Protected _Actuator As String
    ''' <summary>Minimale Stellgliedauslegung</summary>
    <DataMember()>
    Protected _MinmalMin As Integer
    ''' <summary>Optimale Stellgliedauslegung</summary>
    <DataMember()>
    Protected _MaximalMin As Integer
    ''' <summary>Minimale Stellgliedauslegung</summary>
    <DataMember()>
    Protected _MinmalMax As Integer
    ''' <summary>Optimale Stellgliedauslegung</summary>
    <DataMember()>
    Protected _MaximalMax As Integer
    ''' <summary>Minimal required delta pressure for the given configuration</summary>
    <DataMember()>
    Protected _DeltaPMin As Integer
    ''' <summary>Max. allowed delta pressure for the given configuration</summary>
    <DataMember()>
    Protected _DeltaPMax As Integer
    ''' <summary>Drehmoment (ab 1Nm und höher Komponenten zur Drosselung notwendig)</summary>
    <DataMember()>
    Protected _Torque As Integer
    ''' <summary>Liefert VMinBasedOn</summary>
    <DataMember()>
    Protected _VMinBasedOn As String
    ''' <summary>Excluded sizes for an actuator in a given configuration</summary>
    <DataMember()>
    Protected _ExcludedSizes As String
#Region "Properties"
    ''' <summary>The name of the used control component</summary>
    Public ReadOnly Property ControlComponent As String Implements IComponentData.ControlComponent
        Get
            ' Each getter in this region returns its protected backing field unchanged. A subclass
            ' or deserialization can fill these fields, and after the parameterless constructor
            ' they hold Nothing or 0 until one of those does.
            Return _ControlComponent
        End Get
    End Property

    ''' <summary>The manufacturer for this component</summary>
    Public ReadOnly Property Manufacturer As String Implements IComponentData.Manufacturer
        Get
            Return _Manufacturer
        End Get
    End Property

    ''' <summary>The value of controller</summary>
    Public ReadOnly Property Controller As String Implements IComponentData.Controller
        Get
            Return _Controller
        End Get
    End Property

    ''' <summary>The value of actuator</summary>
    Public ReadOnly Property Actuator As String Implements IComponentData.Actuator
        Get
            Return _Actuator
        End Get
    End Property

    ''' <summary>Minimale Stellgliedauslegung</summary>
    Public ReadOnly Property MinmalMin As Integer Implements IComponentData.MinmalMin
        Get
            Return _MinmalMin
        End Get
    End Property

    ''' <summary>Optimale Stellgliedauslegung</summary>
    Public ReadOnly Property MaximalMin As Integer Implements IComponentData.MaximalMin
        Get
            Return _MaximalMin
        End Get
    End Property

    ''' <summary>Minimale Stellgliedauslegung</summary>
    Public ReadOnly Property MinmalMax As Integer Implements IComponentData.MinmalMax
        Get
            Return _MinmalMax
        End Get
    End Property

    ''' <summary>Optimale Stellgliedauslegung</summary>
    Public ReadOnly Property MaximalMax As Integer Implements IComponentData.MaximalMax
        Get
            Return _MaximalMax
        End Get
    End Property

    ''' <summary>Minimal required delta pressure for the given configuration</summary>
    Public ReadOnly Property DeltaPMin As Integer Implements IComponentData.DeltaPMin
        Get
            Return _DeltaPMin
        End Get
    End Property

    ''' <summary>Max. allowed delta pressure for the given configuration</summary>
    Public ReadOnly Property DeltaPMax As Integer Implements IComponentData.DeltaPMax
        Get
            Return _DeltaPMax
        End Get
    End Property

    ''' <summary>Drehmoment (ab 1Nm und höher Komponenten zur Drosselung notwendig)</summary>
    Public ReadOnly Property Torque As Integer Implements IComponentData.Torque
        Get
            Return _Torque
        End Get
    End Property

    ''' <summary>Liefert VMinBasedOn</summary>
    Public ReadOnly Property VMinBasedOn As String Implements IComponentData.VMinBasedOn
        Get
            Return _VMinBasedOn
        End Get
    End Property

    ''' <summary>Excluded sizes for an actuator in a given configuration</summary>
    Public ReadOnly Property ExcludedSizes As String Implements IComponentData.ExcludedSizes
        Get
            Return _ExcludedSizes
        End Get
    End Property
#End Region
#Region "Constructor"
    ''' <summary>Parameterlose Constructor</summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Constructor mit Controlkomponente
    ''' </summary>
    ''' <param name="ControlComponent">Controlkomponente</param>
    Public Sub New(ControlComponent As String,
                   Controller As String,
                   Actuator As String)
        ' Text form of the chosen filter, built in parallel with whereCondition and used only in
        ' the exception message when no record is found.
        Dim nlocFilter As String
        ' The condition actually passed to the lookup; every branch below assigns it together with
        ' nlocFilter, so both are always set before use.
        Dim whereCondition As IWhereCondition
        ' VB string comparison treats Nothing as equal to "", so a Nothing ControlComponent also
        ' takes this fixed-ID branch.
        If ControlComponent = "" Then
            nlocFilter = $"ID = 124"
            whereCondition = New AndCondition(
            {New EqualCondition(VFC_ComponentsLegacy.Column.ID, 124)})
        Else
            ' In the fixed-ID branches Controller and Actuator are ignored entirely; only the
            ' record ID decides the result.
            If ControlComponent = "LVC-Vari" Then
                nlocFilter = $"ID = 649"
                whereCondition = New AndCondition(
                    {New EqualCondition(VFC_ComponentsLegacy.Column.ID, 649)})
            Else
                If ControlComponent = "VFL" Then
                    nlocFilter = $"ID = 76"
                    whereCondition = New AndCondition(
                    {New EqualCondition(VFC_ComponentsLegacy.Column.ID, 76)})
                Else
                    ' Two component names share one ID here, and the next branch does the same, so
                    ' both names yield the same record.
                    If ControlComponent = "TVA-Easy" OrElse ControlComponent = "TVZ-Easy" Then
                        nlocFilter = $"ID = 646"
                        whereCondition = New AndCondition(
                        {New EqualCondition(VFC_ComponentsLegacy.Column.ID, 646)})
                    Else
                        If ControlComponent = "TVJ-Easy" OrElse ControlComponent = "TVT-Easy" Then
                            nlocFilter = $"ID = 647"
                            whereCondition = New AndCondition(
                        {New EqualCondition(VFC_ComponentsLegacy.Column.ID, 647)})
                        Else
                            If ControlComponent = "TVR-Easy" Then
                                nlocFilter = $"ID = 648"
                                whereCondition = New AndCondition(
                                {New EqualCondition(VFC_ComponentsLegacy.Column.ID, 648)})
                            Else
                                'Workaround until DropIn Components are implemented.
                                If Controller.Trim() = "ohne Signal" Then
                                    ' Reassigning the parameter only changes the local value; the
                                    ' translated text is what goes into the filter below, e.g. "
                                    ' ohne Signal" becomes "without signal" and matches that
                                    ' controller value.
                                    Controller = "without signal"
                                End If
                                ' Runs after the first replacement, which cannot produce this
                                ' value, so at most one of the two mappings applies.
                                If Controller.Trim() = "Hilfsschalter" Then
                                    Controller = "Limit switches"
                                End If
                                ' When both controller and actuator read "TVR-Ex-Vari", only the
                                ' control component is matched, so any record of that component
                                ' can be returned.
                                If Controller = "TVR-Ex-Vari" And Actuator = "TVR-Ex-Vari" Then
                                    nlocFilter = $"(ControlComponent='{ControlComponent}')"
                                    whereCondition = New AndCondition(
                                    {New EqualCondition(VFC_ComponentsLegacy.Column.ControlComponent, ControlComponent)})
                                Else
                                    ' Controller and Actuator are trimmed before matching while
                                    ' ControlComponent is used as given, so surrounding spaces in
                                    ' the component name affect the match.
                                    nlocFilter = $"(ControlComponent='{ControlComponent}') AND (Controller='{Controller.Trim()}') AND (Actuator='{Actuator.Trim()}')"
                                    whereCondition = New AndCondition(
                                    {New EqualCondition(VFC_ComponentsLegacy.Column.ControlComponent, ControlComponent),
                                     New EqualCondition(VFC_ComponentsLegacy.Column.Controller, Controller.Trim()),
                                     New EqualCondition(VFC_ComponentsLegacy.Column.Actuator, Actuator.Trim())})
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If

        ' FirstOrDefault takes the first record if several match the condition and gives Nothing
        ' if none do.
        Dim myRs As VFC_ComponentsLegacy = Zalnero.GetLegacy_VFC_Components(whereCondition).FirstOrDefault()
        If myRs Is Nothing Then
            ' Example message for an unknown combination: "No component found:
            ' (ControlComponent='X') AND (Controller='Y') AND (Actuator='Z')!".
            Throw New ArgumentException($"No component found: {nlocFilter}!")
        End If

        ' The stored names come from the record, not the arguments, so a fixed-ID lookup stores
        ' the record's own component, controller and actuator.
        _ControlComponent = myRs.ControlComponent
        _Controller = myRs.Controller
        _Actuator = myRs.Actuator
        _Manufacturer = myRs.Manufacturer
        _MinmalMin = myRs.MinmalMin
        _MaximalMin = myRs.MaximalMin
        _MinmalMax = myRs.MinmalMax
        _MaximalMax = myRs.MaximalMax
        ' Only this value is converted with CInt; the other numeric fields are assigned directly.
        _DeltaPMin = CInt(myRs.DeltaPMin)
        _DeltaPMax = myRs.DeltaPMax
        _Torque = myRs.Torque
        ' A Nothing value from the record is stored as an empty string, so VMinBasedOn never
        ' returns Nothing after this constructor.
        _VMinBasedOn = If(IsNothing(myRs.VMinBasedOn), String.Empty, myRs.VMinBasedOn)
        ' Not read from the record; this constructor always leaves ExcludedSizes empty.
        _ExcludedSizes = String.Empty
    End Sub
#End Region

End Class
