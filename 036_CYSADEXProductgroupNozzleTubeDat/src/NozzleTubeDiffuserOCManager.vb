' Holds order codes for a left corner, a middle part and a right corner, plus a middle sector
' count. Each slot's setter records that slot in OCCurrent, so it shows the slot written last;
' nothing enforces left-middle-right order.
Imports CYSADEX.Core.Model.IOC

Public Class NozzleTubeDiffuserOCManager
    ' state  OCleft -> OCMiddle -> OCRight 


    Enum enmOCcurrent
        ''' <summary>
        ''' init is the zero value, so OCCurrent stays init until a slot is set.
        ''' </summary>
        init
        OCLeft
        OCMiddle
        OCRight


    End Enum

    Private _ocLeft As IOrderCode
    Private _ocMiddle As IOrderCode
    Private _ocRight As IOrderCode
    Private _nbrNTDMiddle As Integer
    Private _ocCurrent As enmOCcurrent


    Sub New()

    End Sub

    Sub New(sOrdercode As IOrderCode, position As enmOCcurrent)

        ' Only an OCLeft position stores the code; any other leaves every slot Nothing and
        ' OCCurrent at init.
        Select Case position

            Case enmOCcurrent.OCLeft
                _ocCurrent = position
                _ocLeft = sOrdercode
        End Select
    End Sub

    ''' <remarks>Left Corner</remarks>
    Public Property OCLeft As IOrderCode
        Get
            Return _ocLeft
        End Get
        Set(value As IOrderCode)
            _ocLeft = value
            OCCurrent = enmOCcurrent.OCLeft
        End Set
    End Property
    ''' <remarks>Middle sectors
    ''' in 1:n represntation
    ''' </remarks>
    Public Property OCMiddle(Optional number As Integer = 1) As IOrderCode
        Get
            ' The number argument is ignored here; every index returns the one stored middle code.
            Return _ocMiddle
        End Get
        Set(value As IOrderCode)
            _ocMiddle = value
            OCCurrent = enmOCcurrent.OCMiddle
            ' E.g. OCMiddle(3) = oc stores oc once and sets NbrNTDMiddle to 3; omitting the
            ' argument sets it to 1.
            NbrNTDMiddle = number
        End Set
    End Property

    Public Property NbrNTDMiddle As Integer
        Get
            Return _nbrNTDMiddle
        End Get
        Set(value As Integer)
            _nbrNTDMiddle = value
        End Set
    End Property


    ''' <remarks>Corner right</remarks>
    Public Property OCRight As IOrderCode
        Get
            Return _ocRight
        End Get
        Set(value As IOrderCode)
            _ocRight = value
            OCCurrent = enmOCcurrent.OCRight
        End Set
    End Property

    Public Property OCCurrent As enmOCcurrent
        Get
            Return _ocCurrent
        End Get
        Set(value As enmOCcurrent)
            _ocCurrent = value
        End Set
    End Property
End Class
