' Holds the settings behind a volume-flow controller selection: a pressure value in pascal
' (PaValue, 200 unless set), a result table (ResultGrid), and lists of volume-flow figures built
' from a fixed minimum of 200 and maximum of 500 plus standby and emergency values. Both list
' properties pass their candidates through removeNaN, so any value reported as NaN drops out of
' the lists. ResultGrid only takes a new table when it differs from the stored one by row count,
' by any cell, or by one side being Nothing.
Imports CYSADEX.Productgroup.LabControl.Data
Imports System.Runtime.Serialization


Public Class XAirVolumeFlowControllerData

#Region "otdd"
    ''' <summary>
    ''' Starting value of _PaValue for every new instance.
    ''' </summary>
    Public Const DefaultPaValue As Integer = 200

#End Region


#Region "const"

#End Region

#Region "members"
    <DataMember()>
    Private _ResultGrid As DataTable


    ''' <summary>
    ''' Pascal value to calculate volume flow for example antybacteria
    ''' </summary>
    ''' <remarks></remarks>
    <DataMember()>
    Private _PaValue As Integer = DefaultPaValue
#End Region


#Region "properties"
    ''' <summary>
    ''' With the getters in this class the result is {200.0, 500.0}. Only an override that returns a
    ''' real standby or emergency value lengthens it, up to four entries in this order.
    ''' </summary>
    Public Overridable ReadOnly Property VolumeflowRangeList As Double()
        Get
            Return removeNaN(New Double() {ContextualVolumeFlowMin, ContextualVolumeFlowMax, VolumeflowStandby, VolumeflowEmerge})
        End Get
    End Property

    Public Overridable ReadOnly Property VolumeflowAccousticList As Double()
        Get
            Return removeNaN(New Double() {ContextualVolumeFlowMin, ContextualVolumeFlowMax})
        End Get
    End Property


    Public ReadOnly Property ContextualVolumeFlowMin As Double
        Get
            Return 200.0
        End Get
    End Property

    Public ReadOnly Property ContextualVolumeFlowMax As Double
        Get
            Return 500.0
        End Get
    End Property

    ''' <summary>
    ''' The getter here gives NaN, which removeNaN filters out of both list properties unless a
    ''' derived class overrides it.
    ''' </summary>
    Public Overridable Property VolumeflowStandby As Double
        Get
            Return Double.NaN
        End Get
        Set(ByVal value As Double)
        End Set
    End Property

    Public Overridable Property VolumeflowEmerge As Double
        Get
            Return Double.NaN
        End Get
        Set(ByVal value As Double)
        End Set
    End Property

    ''' <summary>
    ''' gets or sets the Pascal value to calculate volume flow for example antybacteria
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property PaValue As Integer
        Get
            Return _PaValue
        End Get
        Set(ByVal value As Integer)
            If Not value.Equals(_PaValue) Then
                _PaValue = value
            End If
        End Set
    End Property

    Public Property ResultGrid As DataTable
        Get
            Return _ResultGrid
        End Get

        Set(ByVal value As DataTable)

            ' If both tables are Nothing, the field is left untouched. If exactly one is Nothing,
            ' the ElseIf branch stores the new value. A different row count replaces the table
            ' without comparing any cells.
            If Not value Is Nothing AndAlso _ResultGrid IsNot Nothing Then
                If value.Rows.Count() = _ResultGrid.Rows.Count() Then

                    Dim isDiffValue As Boolean = True    ' Value
                    Dim isDiffKey As Boolean = True    ' Key

                    Dim e As Integer = 0
                    While e <= _ResultGrid.Rows.Count() - 1

                        ' Every row of both tables must have "Series" and "Dimension" columns, or
                        ' the indexer throws before any cell is compared.
                        If Not value.Rows(e)("Series").Equals(_ResultGrid.Rows(e)("Series")) OrElse Not value.Rows(e)("Dimension").Equals(_ResultGrid.Rows(e)("Dimension")) Then
                            isDiffKey = False ' Key
                        End If
                        Dim j As Integer = 0
                        While j <= _ResultGrid.Columns.Count() - 1

                            ' Cells are compared with Object.Equals, walking the stored table's
                            ' columns. For example, two 3-row tables equal in every cell keep the
                            ' old instance, while one changed cell sets the flag to False and the
                            ' new table is stored.
                            If Not value.Rows(e)(j).Equals(_ResultGrid.Rows(e)(j)) Then
                                isDiffValue = False ' Value
                            End If
                            j += 1
                        End While
                        e += 1
                    End While

                    If Not isDiffValue Then
                        ' Value
                        _ResultGrid = value
                    End If

                Else
                    _ResultGrid = value
                End If
            ElseIf (value Is Nothing AndAlso Not _ResultGrid Is Nothing) OrElse (Not value Is Nothing AndAlso _ResultGrid Is Nothing) Then
                _ResultGrid = value
            End If
        End Set
    End Property

#End Region


#Region "methods"

    ''' <summary>
    ''' Remove NaN-Values from an array
    ''' </summary>
    ''' <param name="values"></param>
    ''' <returns></returns>
    Protected Function removeNaN(values As Double()) As Double()
        ' Keeps the non-NaN entries in their original order: {200, 500, NaN, NaN} becomes {200,
        ' 500}. An empty or all-NaN input gives an empty array.
        Dim returnValues As List(Of Double) = New List(Of Double)()
        For Each d As Double In values
            If Not Double.IsNaN(d) Then
                returnValues.Add(d)
            End If
        Next
        Return returnValues.ToArray()
    End Function

#End Region


End Class
