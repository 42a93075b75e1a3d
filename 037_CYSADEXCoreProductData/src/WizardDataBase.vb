' Abstract base for wizard data. Subclasses must define the print data and the conversion into an
' IProductDataBase. Quantity, its display text and the acoustic property sets have overridable
' defaults.
Imports System
Imports Tools.Interchange
Imports System.Runtime.Serialization

#Enable Warning BC60000 ' Type is not CLS-compliant.
<Serializable()>
<DataContract>
Public MustInherit Class WizardDataBase
    Public MustOverride Sub LLDefineDataForPrint(ByVal ll As Object)
    Public Overridable ReadOnly Property Quantity() As Integer
        Get
            Return 0
        End Get
    End Property


    Public Overridable ReadOnly Property QuantityDisplay() As String
        Get
            Return ""
        End Get
    End Property
    Public MustOverride Function SetProductData(ByVal currentDataObject As IProductDataBase) As IProductDataBase


    Public Overridable Function GetAcousticPropertySets() As List(Of AcousticPropertySet)
        ' The default is Nothing rather than an empty list, so callers must check for it.
        Return Nothing
    End Function
End Class
#Enable Warning BC60000 ' Type is not CLS-compliant.
