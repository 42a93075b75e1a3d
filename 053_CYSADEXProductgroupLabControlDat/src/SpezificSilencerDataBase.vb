' Supplies the shared behaviour for lab order codes that describe a silencer on its own. It
' reports no controller, no actuator, no accessories and no volume flow, while allowing a
' silencer. IsMediumValid picks photo media by the series alias of _newOrdercode.
' CreateOptionsTable walks the order code parts and turns the visible option selections into rows,
' with text translated through the ITranslatingService taken from the service locator. Derived
' classes pass their arguments through the constructor and inherit these fixed answers unless they
' override them.
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Model.Media
Imports CYSADEX.Core.UI
Imports CYSADEX.Productgroup.LabControl.Common
Imports System.Data

<Serializable()> <Runtime.Serialization.DataContractAttribute()>
Public MustInherit Class SpezificSilencerDataBase
    Inherits SpezificLabDataBase

    ''' <summary>
    ''' Both arguments go unchanged to the base constructor, and no further state is set here.
    ''' </summary>
    Sub New(ByVal ordercode As Core.Model.IOC.IOrderCode, ByVal isSubPosition As Boolean)
        MyBase.New(ordercode, isSubPosition)
    End Sub

    ''' <summary>
    ''' Empty strings stand for "no controller" and "no actuator", so code that tests these values
    ''' with IsNullOrEmpty adds no controller or actuator text.
    ''' </summary>
    Public Overrides ReadOnly Property Controller As String
        Get
            Return String.Empty
        End Get
    End Property

    Public Overrides ReadOnly Property Actuator As String
        Get
            Return String.Empty
        End Get
    End Property

    ''' <summary>
    ''' These are fixed capability flags: no accessories, a silencer allowed, and none of the
    ''' volume-flow or controller-output features.
    ''' </summary>
    Public Overrides ReadOnly Property CanHaveAccessories As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property CanHaveSilencer As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Returns Nothing, matching CanHaveAccessories being False, so callers must cope with a
    ''' missing accessory object.
    ''' </summary>
    Public Overrides Function GetAccessoryData() As IAccessoryData
        Return Nothing
    End Function

    Public Overrides ReadOnly Property HasConstantVolumeFlow As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property HasControllerOutput As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property HasVolumeFlow As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Only photo media can match, and every other media type returns False. A photo matches only
    ''' when its key equals the order code's SerieAlias, and silencerData is never consulted.
    ''' </summary>
    Public Overrides Function IsMediumValid(ByVal medium As MediaItem, ByVal silencerData As LabControlSilencerData) As Boolean
        Dim mediumValid = False

        ' Serie Checken
        Select Case medium.Type
            Case MediaType.Photo
                ' Check series
                If medium.PhotoKey = _newOrdercode.SerieAlias Then
                    mediumValid = True
                End If
        End Select

        Return mediumValid
    End Function

    ''' <summary>
    ''' Builds a table with string columns Titel, Part and Text plus an Int32 OrderCodePart column.
    ''' Every row gets 0 in OrderCodePart, and rows follow the order of the parts and their options.
    ''' </summary>
    Public Overrides Function CreateOptionsTable() As DataTable
        Dim translatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        Dim oc_TechDataTable As New DataTable("OCOptionsTable")
        With oc_TechDataTable.Columns
            .Add("Titel", System.Type.GetType("System.String"))
            .Add("Part", System.Type.GetType("System.String"))
            .Add("Text", System.Type.GetType("System.String"))
            .Add("OrderCodePart", System.Type.GetType("System.Int32"))
        End With

        Dim option1Presentation, option2Presentation As String
        For Each orderCodePart As IOC.IOrderCodePart In _newOrdercode.GetParts()
            Select Case orderCodePart.Key
                ' Part 02 holds the size. A signature becomes rows only if its presentation
                ' contains an x, and then it gives one width row and one height row. Other
                ' presentations of this part add nothing.
                Case "02"
                    For Each option1 In orderCodePart.GetOptions()
                        If option1.CurrentSignature IsNot Nothing AndAlso option1.CurrentSignature.State <> CYSADEX.Core.Model.Enumeration.AccessStateSignature.Hidden AndAlso Not String.IsNullOrEmpty(option1.CurrentSignature.Presentation) AndAlso option1.CurrentSignature.Presentation.Contains("x") Then
                            ' Splits at the first x and drops the x itself. For example, the
                            ' presentation 600x400 gives 600 for the width row and 400 for the
                            ' height row.
                            option1Presentation = option1.CurrentSignature.Presentation.Substring(0, option1.CurrentSignature.Presentation.IndexOf("x"))
                            option2Presentation = option1.CurrentSignature.Presentation.Substring(option1.CurrentSignature.Presentation.IndexOf("x") + 1)

                            oc_TechDataTable.Rows.Add(translatingService.Translate("Size"), translatingService.Translate(option1Presentation), translatingService.Translate("Width"), 0)
                            oc_TechDataTable.Rows.Add(translatingService.Translate("Size"), translatingService.Translate(option2Presentation), translatingService.Translate("Height"), 0)
                        End If
                    Next
                ' For every other part, each option is listed if it is visible, has a visible
                ' signature with a non-empty presentation, and is not titled Showoperatingvalues.
                Case Else

                    For Each option1 In orderCodePart.GetOptions()
                        If option1.CurrentSignature IsNot Nothing AndAlso option1.AccessState <> CYSADEX.Core.Model.Enumeration.AccessState.Hidden AndAlso option1.Title <> "Showoperatingvalues" AndAlso option1.CurrentSignature.State <> CYSADEX.Core.Model.Enumeration.AccessStateSignature.Hidden AndAlso Not String.IsNullOrEmpty(option1.CurrentSignature.Presentation) Then
                            oc_TechDataTable.Rows.Add(translatingService.Translate(option1.Title), translatingService.Translate(option1.CurrentSignature.Presentation), translatingService.Translate(option1.CurrentSignature.Title), 0)
                        End If
                    Next
            End Select
        Next
        Return oc_TechDataTable
    End Function

    ''' <summary>
    ''' The method body is empty, so calling it leaves this object unchanged.
    ''' </summary>
    Public Overrides Sub UpdateAccessorySelections()

    End Sub

    ''' <summary>
    ''' The method body is empty, so the silencer data passed in is not stored here.
    ''' </summary>
    Public Overrides Sub SetSilencer(ByVal SilencerData As LabControlSilencerData)

    End Sub
End Class
