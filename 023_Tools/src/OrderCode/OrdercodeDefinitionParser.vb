' Turns an order code definition string into an IOrdercodeBase: strings starting with $ name a
' type to instantiate, while all others are resolved by the order code service and wrapped in an
' OrdercodeAdapter.
Imports CYSADEX.Core.Model.OC
Imports Tools.Interchange.OrderCode
Imports CYSADEX.Core.Service
Imports CommonServiceLocator
Imports CYSADEX.Core.Model

Namespace OrderCode
    Public Class OrdercodeDefinitionParser

        ''' <summary>
        '''  Paint an ordercode from its ordercodedefinition
        ''' </summary>
        ''' <param name="ocDef"></param>
        ''' <returns>ordercode</returns>
        Public Shared Function ParseOrdercodeDefinition(ocDef As String) As Interchange.OrderCode.IOrdercodeBase

            If ocDef.StartsWith("$") Then

                ' After the $, the first #-separated field is the constructor argument and the
                ' second the type name; $ABC#Ns.Type gives Ns.Type built with ABC.
                Dim tempOCDEF = ocDef.Substring(1).Split("#"c)

                Dim ocType = System.Type.[GetType](tempOCDEF(1))
                If ocType IsNot Nothing AndAlso Not GetType(Interchange.OrderCode.IOrdercodeBase).IsAssignableFrom(ocType) Then
                    Throw New InvalidCastException(String.Format("Type '{0}' does not implement IOrdercodeBase.", tempOCDEF(1)))
                End If

                Return DirectCast(Activator.CreateInstance(ocType, tempOCDEF(0)), Interchange.OrderCode.IOrdercodeBase)
            Else
                Return New OrdercodeAdapter(ServiceLocator.Current.GetInstance(Of CYSADEX.Core.Service.IOCService).GetOrdercode(New OrderCodeString(ocDef)))
            End If

        End Function
    End Class

End Namespace
