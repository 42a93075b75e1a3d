' Picks the VDI 110 file for a pocket filter from the filter class in the first option of the
' first order-code part. The four classes M5, M6, F7 and F9 each have their own file.
Imports CYSADEX.Core.Model.IOC

''' <summary>
''' VDI-Class Pocket Filters
''' </summary>
Public Class PFGVDIData
    Inherits VDIStandardData

    Protected Const DirectoryOfFile As String = "FILTER" & "\"

    Public Sub New(ordercode As IOrderCode)
        MyBase.New(ordercode)
    End Sub

    Public Overrides ReadOnly Property VDI110Filename As String
        Get
            Dim result As String

            Select Case _Ordercode.GetPart(0).GetOption(0).CurrentPresentation

                Case "M5"
                    ' Unlike MFPVDIData and MFIVDIData, here M5 has a real file rather than
                    ' String.Empty.
                    result = DirectoryOfFile & "10-Beutelfilter-Einsaetze-M5 gem_ DIN EN 779.110"
                Case "M6"
                    result = DirectoryOfFile & "10-Beutelfilter-Einsaetze-M6 gem_ DIN EN 779.110"
                Case "F7"
                    result = DirectoryOfFile & "10-Beutelfilter-Einsaetze-F7 gem_ DIN EN 779.110"
                Case "F9"
                    result = DirectoryOfFile & "10-Beutelfilter-Einsaetze-F9 gem_ DIN EN 779.110"

                Case Else
                    ' Any class outside the four listed, such as E11, leaves result as Nothing.
                    result = Nothing
            End Select


            Return result
        End Get
    End Property

End Class
