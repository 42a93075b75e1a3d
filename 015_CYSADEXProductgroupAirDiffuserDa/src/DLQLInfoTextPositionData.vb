' Text product data that also carries an order code. Code returns the code given to the
' constructor unchanged. OrderCodePresentation formats that code's original order code as a pretty
' string.
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Model.Positions
Imports Tools.Interchange
Imports Tools.Interchange.OrderCode

<Serializable()>
Public Class DLQLInfoTextPositionData : Inherits TextProductData
    ''' <summary>
    ''' Set only in the constructor and read by both overriding properties.
    ''' </summary>
    Private ReadOnly _code As ICode

    Public Sub New(ByVal pluginName As String, ByVal infoText As String, ByVal orderCode As ICode)
        MyBase.New(pluginName, infoText)
        Me._code = orderCode
    End Sub

    Public Overrides ReadOnly Property Code() As ICode
        Get
            Return _code
        End Get
    End Property

    Public Overrides ReadOnly Property OrderCodePresentation() As String
        Get
            Return _code.GetOriginalOrderCode(Of IOrdercodeBase).PrettyString
        End Get
    End Property

    Public Overrides Function Clone() As IData
        ' The copy goes through the data-contract clone extension rather than a member-by-member
        ' copy.
        Return Me.CloneDataContract
    End Function
End Class
