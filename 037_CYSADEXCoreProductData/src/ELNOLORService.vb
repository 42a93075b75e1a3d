Imports System.Runtime.Serialization
Imports CYSADEX.Core
Imports CYSADEX.Core.Core

#Disable Warning BC60000 ' Type is not CLS-compliant.
''' <summary>
''' Plain settable properties with no validation. Zero or negative values for Quantity, Offset,
''' Factor or Price are stored as given.
''' </summary>
<DataContract>
<Serializable()>
Public Class ELNOLORService

    Implements ITNCService

    Public Property AdditionalDescription As String Implements ITNCService.AdditionalDescription
    Public Property Description As String Implements ITNCService.Description
    ''' <summary>
    ''' Factor is a Double, while Offset and Quantity are whole numbers.
    ''' </summary>
    Public Property Factor As Double Implements ITNCService.Factor

    Public Property Name As String Implements ITNCService.Name
    Public Property Offset As Integer Implements ITNCService.Offset
    Public Property Price As Double Implements ITNCService.Price
    Public Property Quantity As Integer Implements ITNCService.Quantity
    Public Property Signature As String Implements ITNCService.Signature

    Public Property Type As String Implements ITNCService.Type
End Class
#Enable Warning BC60000 ' Type is not CLS-compliant.
