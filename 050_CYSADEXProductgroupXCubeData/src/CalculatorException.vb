''' <summary>
''' Exception zur Darstellung eines Fehlers des Calculation Core
''' </summary>
Public Class XCubeCalculatorException
    Inherits System.Exception

    ''' <summary>
    ''' Der Fehlertyp der aufgetreten ist
    ''' </summary>
    Private _type As XCubeExceptionType

    ''' <summary>
    ''' Liefert den Fehlertyp der aufgetreten ist
    ''' </summary>
    Public ReadOnly Property ExceptionType As XCubeExceptionType
        Get
            Return _type
        End Get
    End Property


    ''' <summary>
    ''' The message defaults to an empty string and is passed to the base Exception; the type is
    ''' kept so callers can tell failures apart.
    ''' </summary>
    Public Sub New(type As XCubeExceptionType, Optional message As String = "")
        MyBase.New(message)
        _type = type
    End Sub

End Class

''' <summary>
''' Exception zur Darstellung, dass die Berechnung abgebrochen werden muss, es ist zwar kein Fehler aufgetreten, aber eine Berechnung ist nicht mehr sinnvoll
''' </summary>
Public Class XCubeCalculatorExceptionStopCalculation
    Inherits System.Exception

    ''' <summary>
    ''' Der Fehlertyp der aufgetreten ist
    ''' </summary>
    Private _type As XCubeExceptionType

    ''' <summary>
    ''' Liefert den Fehlertyp der aufgetreten ist
    ''' </summary>
    Public ReadOnly Property ExceptionType As XCubeExceptionType
        Get
            Return _type
        End Get
    End Property


    ''' <summary>
    ''' This type does not inherit XCubeCalculatorException, so a Catch for that class will not
    ''' catch a stop request; handlers need a separate Catch for it.
    ''' </summary>
    Public Sub New(type As XCubeExceptionType, Optional message As String = "")
        MyBase.New(message)
        _type = type
    End Sub

End Class
