' Implements ICode around a plain order-code string. All series, attachment, parent and plug-in
' members return empty strings or Nothing, and SetParent ignores its arguments. OrderCodeAsString,
' OriginalOrderCode and GetOriginalOrderCode all expose the same string.
Imports CYSADEX.Core.Model.Positions

Public Class SimpleOrderCode
  Implements ICode

  Private _orderCode As String = ""

  Public Sub New()
    MyBase.New()
    _orderCode = ""
  End Sub

  Public Sub New(orderCode As String)
    MyBase.New()
    ' A Nothing argument is stored as given, so OrderCodeAsString then returns Nothing, unlike the
    ' parameterless constructor's "".
    _orderCode = orderCode
  End Sub

  Public ReadOnly Property Accessory As String Implements ICode.Accessory
    Get
      Return ""
    End Get
  End Property

  Public ReadOnly Property Attachment As String Implements ICode.Attachment
    Get
      Return ""
    End Get
  End Property

  Public ReadOnly Property Attachment1 As String Implements ICode.Attachment1
    Get
      Return ""
    End Get
  End Property

  Public ReadOnly Property Attachment2 As String Implements ICode.Attachment2
    Get
      Return ""
    End Get
  End Property

  Public ReadOnly Property DisplaySerie As String Implements ICode.DisplaySerie
    Get
      Return ""
    End Get
  End Property

  Public Function GetOriginalOrderCode(Of TOrderCode As Class)() As TOrderCode Implements ICode.GetOriginalOrderCode
    If Not GetType(TOrderCode).Equals(GetType(TOrderCode)) Then
      Throw New InvalidCastException("")
    End If
    ' Returns the string when TOrderCode is String or Object. Any other class type gives Nothing.
    Return TryCast(_orderCode, TOrderCode)
  End Function

  Public ReadOnly Property OrderCodeAsString As String Implements ICode.OrderCodeAsString

    Get
      Return _orderCode
    End Get
  End Property

  Public Property OriginalOrderCode As Object Implements ICode.OriginalOrderCode
    Get
      Return _orderCode
    End Get
    Set(ByVal value As Object)
      ' Only an exact String is accepted. Other types throw InvalidCastException, and a Nothing
      ' value throws when GetType is called on it.
      If Not value.GetType.Equals(GetType(String)) Then
        Throw New InvalidCastException("")
      End If
      _orderCode = DirectCast(value, String)
    End Set
  End Property

  ''' <summary>
  ''' Both nullable members, SerieId and IsNewOrderCode, return Nothing rather than a value.
  ''' </summary>
  Public ReadOnly Property [SerieId] As Integer? Implements ICode.SerieId
    Get
      Return Nothing
    End Get
  End Property

  Public ReadOnly Property Serie As String Implements ICode.Serie
    Get
      Return String.Empty
    End Get
  End Property

  Public ReadOnly Property PlugInName As String Implements ICode.PlugInName
    Get
      Return String.Empty
    End Get
  End Property

  Public ReadOnly Property IsNewOrderCode As Boolean? Implements ICode.IsNewOrderCode
    Get
      Return Nothing
    End Get
  End Property

  Public ReadOnly Property ParentOrdercode As String Implements ICode.ParentOrdercode
    Get
      Return String.Empty
    End Get
  End Property

  Public ReadOnly Property ParentSeries As String Implements ICode.ParentSeries
    Get
      Return String.Empty
    End Get
  End Property

  ''' <summary>
  ''' Arguments are discarded, so ParentOrdercode and ParentSeries stay empty.
  ''' </summary>
  Public Sub SetParent(series As String, ordercode As String) Implements ICode.SetParent

  End Sub
End Class
