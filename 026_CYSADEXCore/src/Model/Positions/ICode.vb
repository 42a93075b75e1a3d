Namespace Model.Positions
Public Interface ICode

    ''' <summary>
    ''' Typed as Object. GetOriginalOrderCode(Of T) returns it as a caller-chosen class type.
    ''' </summary>
    Property OriginalOrderCode As Object

    ReadOnly Property OrderCodeAsString As String

    ''' <summary>
    ''' This is used by CYSADEX.Core.FactoryUI.ToolPlugIn -- to initialize specific identifiable object in the repository.
    ''' </summary>
    ReadOnly Property PlugInName As String

    ''' <summary>
    ''' Nullable Integer, so Nothing means there is no serie id.
    ''' </summary>
    ReadOnly Property SerieId As Nullable(Of Integer)

    ReadOnly Property Serie As String

    ReadOnly Property DisplaySerie As String

    ReadOnly Property Accessory As String

    ReadOnly Property Attachment As String

    ReadOnly Property Attachment1 As String

    ReadOnly Property Attachment2 As String

    ''' <summary>
    ''' Nullable Boolean, so Nothing is a third state besides True and False.
    ''' </summary>
    ReadOnly Property IsNewOrderCode() As Nullable(Of Boolean)

    ''' <summary>
    ''' HACK Method needs a  return type specific type of original ordercode because Data assembly does not
    ''' have access to the type OC.OrderCode
    '''
    ''' Returns the OriginalOrderCode
    ''' </summary>
    Function GetOriginalOrderCode(Of TOrderCode As Class)() As TOrderCode

    ReadOnly Property ParentSeries As String

    ReadOnly Property ParentOrdercode As String

    ''' <summary>
    ''' Sets both parent values together, since ParentSeries and ParentOrdercode are read-only.
    ''' </summary>
    Sub SetParent(series As String, ordercode As String)

End Interface
End Namespace
