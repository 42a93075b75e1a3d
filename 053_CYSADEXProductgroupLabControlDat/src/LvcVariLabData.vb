' Specializes the variable-control lab data for one series, passing 8 and 300 as the defaultVmin
' and defaultVmax values that the base constructor writes into part "08" when those options are
' still unset. It fixes the silencer filter, always allows a silencer and reports no cladding,
' ignoring any value assigned to HasCladding. IsMediumValid decides which image media fit the
' current order code and the chosen silencer. CreateOptionsTable turns the order code's selected
' options into translated rows for display. Accessory handling and the controller and actuator
' lookups come from SpezificVariControlDataBase.
Imports CYSADEX.Core
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Positions

Imports CYSADEX.Core.UI
Imports CommonServiceLocator
Imports CYSADEX.Core.Model.Media
Imports CYSADEX.Productgroup.Silencers.Data

<Serializable()> _
<System.Runtime.Serialization.DataContract()> _
Public Class LvcVariLabData
    Inherits SpezificVariControlDataBase

    Public Sub New(ordercode As IOrderCode, isSubPosition As Boolean)
        ' The base constructor chain also builds the accessory data, with its "SilencerNone" entry
        ' selected, before this constructor body finishes.
        MyBase.New(ordercode, isSubPosition, 8, 300)
    End Sub

    Public Overrides ReadOnly Property DefaultSilencerFilter As String
        Get
            Return "o,m|CS|1000| 50"
        End Get
    End Property

    Public Overrides ReadOnly Property CanHaveSilencer As Boolean
        Get
            ' Overrides the base rule that refuses silencers for certain signature keys in part
            ' "01", so a silencer is offered whatever that selection is.
            Return True
        End Get
    End Property

    Public Overrides Property HasCladding As Boolean
        Get
            Return False
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property

    ''' <summary>
    ''' Only images can match, and any other media type returns False. An image matches when its
    ''' PhotoKey equals the series alias or the silencer series. It also matches when it equals the
    ''' alias joined with "+CF", "+CS" or "+CA" and the silencer series is that same suffix. Example
    ''' with alias "A" and silencer series "CS": "A", "CS" and "A+CS" match, while "A+CF" does not.
    ''' With no silencer, only "A" matches.
    ''' </summary>
    Public Overrides Function IsMediumValid(medium As MediaItem, silencerData As LabControlSilencerData) As Boolean
        Dim MediumValid As Boolean = False
        Select Case medium.Type

            Case MediaType.Image

                If medium.PhotoKey = _newOrdercode.SerieAlias Then
                    MediumValid = True
                End If

                If silencerData Is Nothing = False Then
                    ' The EndsWith tests only gate the exact comparison inside; a key ending in
                    ' "+CS" must still equal the alias plus "+CS".
                    If medium.PhotoKey.EndsWith("+CF") Then
                        If silencerData.Series = "CF" Then
                            If medium.PhotoKey = _newOrdercode.SerieAlias & "+CF" Then MediumValid = True
                        End If
                    End If
                    If medium.PhotoKey.EndsWith("+CS") Then
                        If silencerData.Series = "CS" Then
                            If medium.PhotoKey = _newOrdercode.SerieAlias & "+CS" Then MediumValid = True
                        End If
                    End If
                    If medium.PhotoKey.EndsWith("+CA") Then
                        If silencerData.Series = "CA" Then
                            If medium.PhotoKey = _newOrdercode.SerieAlias & "+CA" Then MediumValid = True
                        End If
                    End If

                    If medium.PhotoKey = silencerData.Series Then MediumValid = True
                End If

        End Select

        Return MediumValid
    End Function

    ''' <summary>
    ''' Each row holds a translated title, the translated signature presentation, a translated text,
    ''' and an OrderCodePart value that is always 0 here. Parts are walked in the order GetParts
    ''' returns them.
    ''' </summary>
    Public Overrides Function CreateOptionsTable() As DataTable
        Dim ts = ServiceLocator.Current.GetInstance(Of ITranslatingService)
        Dim ordercodeTable As New DataTable("OCOptionsTable")
        With ordercodeTable.Columns
            .Add("Titel", Type.GetType("System.String"))
            .Add("Part", Type.GetType("System.String"))
            .Add("Text", Type.GetType("System.String"))
            .Add("OrderCodePart", Type.GetType("System.Int32"))
        End With
        For Each ordercodepart In _newOrdercode.GetParts()
            Dim key = ordercodepart.Key
            Select Case key
                ' Size options get the fixed title "Size" and use the option title, not the
                ' signature title, as the text column.
                Case "02"
                    For Each Option1 In ordercodepart.GetOptions()
                        If Option1.CurrentSignature IsNot Nothing Then
                            If Not Option1.CurrentSignature.State = Model.Enumeration.AccessStateSignature.Unchecked Then
                                If Not String.IsNullOrEmpty(Option1.CurrentSignature.Presentation) Then
                                    ordercodeTable.Rows.Add(ts.Translate("Size"), ts.Translate(Option1.CurrentSignature.Presentation), ts.Translate(Option1.Title), 0)
                                End If
                            End If
                        End If
                    Next
                ' Part "08" is left out of the table entirely.
                Case "08"

                ' An option is listed only when all of these hold: it has a current signature and
                ' is not unchecked itself. It is not the "Showoperatingvalues" option. Its
                ' presentation is neither "Undefined" nor empty. Its signature state is not
                ' unchecked.
                Case Else
                    For Each option1 In ordercodepart.GetOptions()
                        If option1.CurrentSignature IsNot Nothing Then
                            If Not option1.AccessState = Model.Enumeration.AccessState.Unchecked Then
                                If Not option1.Title = "Showoperatingvalues" Then
                                    If Not option1.CurrentSignature.Presentation = "Undefined" Then
                                        If Not option1.CurrentSignature.State = Model.Enumeration.AccessStateSignature.Unchecked Then
                                            If Not String.IsNullOrEmpty(option1.CurrentSignature.Presentation) Then
                                                ordercodeTable.Rows.Add(ts.Translate(option1.Title), ts.Translate(option1.CurrentSignature.Presentation), ts.Translate(option1.CurrentSignature.Title), 0)
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Next
            End Select
        Next
        Return ordercodeTable
    End Function
End Class
