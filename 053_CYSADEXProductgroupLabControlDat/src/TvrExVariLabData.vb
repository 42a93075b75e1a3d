' Specializes the variable-control lab data for another series, passing 25 and 1340 as defaultVmin
' and defaultVmax for the part "08" options that are still unset. It looks up series data under a
' "TVR"-prefixed key and reports no cladding. It accepts images for the series alone and for the
' series combined with any chosen silencer's series. CreateOptionsTable builds a display table
' with a separate row rule per part key, including controller and actuator rows drawn from the
' inherited lookups.
Imports CYSADEX.Core
Imports CYSADEX.Core.UI
Imports CommonServiceLocator
Imports CYSADEX.Core.Model.Media
Imports CYSADEX.Productgroup.Silencers.Data

<Serializable()> _
<System.Runtime.Serialization.DataContract()> _
Public Class TvrExVariLabData
    Inherits SpezificVariControlDataBase

    Public Sub New(ordercode As Model.IOC.IOrderCode, isSubPosition As Boolean)
        MyBase.New(ordercode, isSubPosition, 25, 1340)
    End Sub

    Public Overrides ReadOnly Property DefaultSilencerFilter As String
        Get
            Return "o,m|CS|1000| 50"
        End Get
    End Property

    ''' <summary>
    ''' Uses the fixed prefix "TVR" instead of the series alias, so diameter "250" gives "TVR250"
    ''' whatever the alias is.
    ''' </summary>
    Public Overrides ReadOnly Property KeyForSeriesDataRepository As String
        Get
            Return "TVR" & _newOrdercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of String)
        End Get
    End Property

    ''' <summary>
    ''' Always False; assignments are ignored and part "01" is left untouched.
    ''' </summary>
    Public Overrides Property HasCladding As Boolean
        Get
            Return False
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property

    ''' <summary>
    ''' Only image media can match. With a silencer, the PhotoKey may also equal the silencer
    ''' series, or the alias plus "+" plus that series, for any series value. For example, alias "A"
    ''' with silencer series "CF" accepts "A", "CF" and "A+CF". Without a silencer, only the alias
    ''' matches.
    ''' </summary>
    Public Overrides Function IsMediumValid(medium As MediaItem, silencerData As LabControlSilencerData) As Boolean
        Dim MediumValid As Boolean = False
        Select Case medium.Type

            Case MediaType.Image

                If medium.PhotoKey = _newOrdercode.SerieAlias Then
                    MediumValid = True
                End If

                If silencerData Is Nothing = False Then
                    If medium.PhotoKey = silencerData.Series Then MediumValid = True
                    If medium.PhotoKey = _newOrdercode.SerieAlias & "+" & silencerData.Series Then MediumValid = True
                End If

        End Select

        Return MediumValid
    End Function

    ''' <summary>
    ''' Rows have the columns Titel, Part, Text and OrderCodePart, the last always 0. Each part key
    ''' chooses its own row rule below.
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
            Select Case ordercodepart.Key
                ' Size options get the fixed title "Size" and use the option title as the text
                ' column.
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
                ' Rows for part "04" carry the option title and presentation but leave the text
                ' column empty.
                Case "04"
                    For Each Option1 In ordercodepart.GetOptions()
                        If Option1.CurrentSignature IsNot Nothing Then
                            If Not Option1.CurrentSignature.State = Model.Enumeration.AccessStateSignature.Unchecked Then
                                If Not String.IsNullOrEmpty(Option1.CurrentSignature.Presentation) Then
                                    ordercodeTable.Rows.Add(ts.Translate(Option1.Title), ts.Translate(Option1.CurrentSignature.Presentation), "", 0)
                                End If
                            End If
                        End If
                    Next
                ' For each option that is not unchecked and has a signature, controller and
                ' actuator rows are added when both lookups return names; each lookup queries the
                ' component rows again. The option's own row then uses the part title rather than
                ' the option title.
                Case "05"
                    For Each Option1 In ordercodepart.GetOptions()
                        If Not Option1.AccessState = Model.Enumeration.AccessState.Unchecked Then
                            If Option1.CurrentSignature IsNot Nothing Then
                                If Not String.IsNullOrEmpty(Me.Actuator) AndAlso Not String.IsNullOrEmpty(Me.Controller) Then
                                    ' These rows put the already translated name in the text
                                    ' column and leave the part column empty.
                                    ordercodeTable.Rows.Add(ts.Translate("Controller"), "", Me.Controller, 0)
                                    ordercodeTable.Rows.Add(ts.Translate("UIActuator"), "", Me.Actuator, 0)
                                End If
                                If Not Option1.CurrentSignature.State = Model.Enumeration.AccessStateSignature.Unchecked Then
                                    If Not String.IsNullOrEmpty(Option1.CurrentSignature.Presentation) Then
                                        ordercodeTable.Rows.Add(ts.Translate(ordercodepart.Title), ts.Translate(Option1.CurrentSignature.Presentation), ts.Translate(Option1.CurrentSignature.Title), 0)
                                    End If
                                End If
                            End If
                        End If
                    Next
                ' The whole part is skipped unless it is checked or in its default state. Listed
                ' options show only their title and their signature title.
                Case "07"
                    If ordercodepart.AccessState = Model.Enumeration.AccessState.Checked OrElse ordercodepart.AccessState = Model.Enumeration.AccessState.Default Then
                        For Each Option1 In ordercodepart.GetOptions()
                            If Not Option1.AccessState = Model.Enumeration.AccessState.Unchecked Then
                                If Not String.IsNullOrEmpty(Option1.CurrentSignature.Presentation) Then
                                    If Not Option1.CurrentSignature.State = Model.Enumeration.AccessStateSignature.Unchecked Then
                                        If Not String.IsNullOrEmpty(Option1.CurrentSignature.Presentation) Then
                                            ordercodeTable.Rows.Add(ts.Translate(Option1.Title), "", ts.Translate(Option1.CurrentSignature.Title), 0)
                                        End If
                                    End If
                                End If
                            End If
                        Next
                    End If
                ' The presentations of all active options are joined with "-" into one row, so
                ' "100" and "500" give "100-500". No row is added when none qualify.
                Case "08"
                    Dim volumeFlowList As New List(Of String)
                    For Each Option1 In ordercodepart.GetOptions()
                        If Option1.AccessState <> Model.Enumeration.AccessState.Unchecked Then
                            If Option1.CurrentSignature IsNot Nothing Then
                                If Option1.CurrentSignature.State <> Model.Enumeration.AccessStateSignature.Unchecked Then
                                    If String.IsNullOrEmpty(Option1.CurrentSignature.Presentation) = False Then
                                        volumeFlowList.Add(Option1.CurrentSignature.Presentation)
                                    End If
                                End If
                            End If
                        End If
                    Next

                    If volumeFlowList.Count > 0 Then ordercodeTable.Rows.Add(ts.Translate("min.-max. Volumeflow"), String.Join("-", volumeFlowList), "", 0)
                ' Uses the same filter as the other series: a signature must be present, and the
                ' option must not be unchecked or be "Showoperatingvalues". The presentation must
                ' be neither "Undefined" nor empty, and the signature must not be unchecked.
                Case Else

                    For Each Option1 In ordercodepart.GetOptions()
                        If Option1.CurrentSignature IsNot Nothing Then
                            If Not Option1.AccessState = Model.Enumeration.AccessState.Unchecked Then
                                If Not Option1.Title = "Showoperatingvalues" Then
                                    If Not Option1.CurrentSignature.Presentation = "Undefined" Then
                                        If Not Option1.CurrentSignature.State = Model.Enumeration.AccessStateSignature.Unchecked Then
                                            If Not String.IsNullOrEmpty(Option1.CurrentSignature.Presentation) Then
                                                ordercodeTable.Rows.Add(ts.Translate(Option1.Title), ts.Translate(Option1.CurrentSignature.Presentation), ts.Translate(Option1.CurrentSignature.Title), 0)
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
