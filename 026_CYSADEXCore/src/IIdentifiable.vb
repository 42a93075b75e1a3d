Imports System

''' <summary>
''' Beschriebt ein Basisobjekt mit einer ID.
''' </summary>
''' <remarks></remarks>
Public Interface IIdentifiable

#Region " Properties "

    ''' <summary>
    ''' Die ID.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Property Id() As Guid

#End Region

End Interface
