' Wraps each way of connecting to the AHU as a lookup item. Its DisplayText is a translation of
' its UiId, fetched from the ITranslatingService registered in the service locator.
' GetConnectionToAHU returns the three choices as a BindingList ready for binding.
Imports CYSADEX.Core
Imports CYSADEX.Core.Forms
Imports CYSADEX.Productgroup.LabControl.Common
Imports CYSADEX.Productgroup.LabControl.Forms
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports CommonServiceLocator

<Serializable>
<DataContract>
Public Class ConnectionToAHU
    Implements ILookUpEditItem

    Public Property DisplayText As String Implements ILookUpEditItem.DisplayText

    Public Property UiId As String
    Public Property ConnToAHU As EnumConnectionToAHU


    Public Sub New(uiId As String, _ConnToAHU As EnumConnectionToAHU)
        Me.UiId = uiId
        Me.ConnToAHU = _ConnToAHU
        ' Translation runs inside the constructor, so a service locator with an
        ' ITranslatingService must be set up before any instance is made.
        Me.Tranlate()
    End Sub

    ''' <summary>
    ''' Calling this again re-reads the translation and overwrites DisplayText, for example after
    ''' the UI language changes.
    ''' </summary>
    Public Sub Tranlate()
        Dim ts = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        DisplayText = ts.Translate(UiId)
    End Sub

    Public Shared Function GetConnectionToAHU() As BindingList(Of ConnectionToAHU)
        Return New BindingList(Of ConnectionToAHU) From {
            New ConnectionToAHU("DigitalAndAnalogueInOutput", EnumConnectionToAHU.DigitalAndAnalogueInOutput),
            New ConnectionToAHU("ModbusRTU", EnumConnectionToAHU.ModbusRTU),
            New ConnectionToAHU("ModbusTCP", EnumConnectionToAHU.ModbusTCP)
        }
    End Function

End Class
