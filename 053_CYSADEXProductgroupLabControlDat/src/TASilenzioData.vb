' Describes a VariControl lab product that can be combined with a silencer. It decides which photo
' media belong to the current order code and builds the translated table of the options selected
' in it. IsMediumValid compares photo keys case-insensitively against the order code series, the
' silencer series, or both joined by a plus sign. CreateOptionsTable walks every part of
' _newOrdercode and chooses a row layout by the part key. For part 05 it also uses the Controller,
' Actuator and ControlMode values inherited from the base class.
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Media
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.UI
Imports CYSADEX.Productgroup.LabControl.Common
Imports System.Data

<Serializable()> <Runtime.Serialization.DataContractAttribute()>
Public Class TASilenzioData
    Inherits SpezificVariControlDataBase

    Sub New(ByVal ordercode As IOC.IOrderCode, ByVal isSubPosition As Boolean)
        MyBase.New(ordercode, isSubPosition, 10, 95)
    End Sub

    ''' <summary>
    ''' Reports that a silencer may be added to this product.
    ''' </summary>
    Public Overrides ReadOnly Property CanHaveSilencer As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Media other than photos never match. For a photo, up to three keys are tried in turn, each
    ''' compared with invariant-culture rules and ignoring case: the order code series, then the
    ''' silencer series, then both joined by a plus sign. For series ABC and silencer series XY, the
    ''' keys ABC, xy and abc+XY all match. When silencerData is Nothing, only the first key is
    ''' tried.
    ''' </summary>
    Public Overrides Function IsMediumValid(ByVal medium As MediaItem, ByVal silencerData As LabControlSilencerData) As Boolean
        Dim mediumValid As Boolean = False

        Dim serieName = _newOrdercode.Serie

        ' Serie Checken
        Select Case medium.Type
            Case MediaType.Photo
                ' Check series
                mediumValid = (String.Compare(serieName, medium.PhotoKey, StringComparison.InvariantCultureIgnoreCase) = 0)

                'Check for Cladding
                If Not mediumValid AndAlso silencerData IsNot Nothing Then
                    mediumValid = (String.Compare(silencerData.Series, medium.PhotoKey, StringComparison.InvariantCultureIgnoreCase) = 0)
                    If Not mediumValid Then
                        ' This combined key is reached only when neither single series matched.
                        ' String.Format writes a Nothing series as empty text, which would give a
                        ' key such as ABC+.
                        mediumValid = (String.Compare(String.Format("{0}+{1}", serieName, silencerData.Series), medium.PhotoKey, StringComparison.InvariantCultureIgnoreCase) = 0)
                    End If
                End If


        End Select

        Return mediumValid
    End Function

    ''' <summary>
    ''' Builds columns Titel, Part, Text and OrderCodePart, with OrderCodePart always 0. Rows follow
    ''' the order of the parts and their options.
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

        For Each orderCodePart As IOrderCodePart In _newOrdercode.GetParts()
            Select Case orderCodePart.Key
                ' Size part: each option with a visible signature and a non-empty presentation
                ' gives a Size row, with the signature title as its text. The option's own access
                ' state is not checked in this case.
                Case "02"
                    For Each option1 In orderCodePart.GetOptions()
                        If option1.CurrentSignature IsNot Nothing AndAlso option1.CurrentSignature.State <> CYSADEX.Core.Model.Enumeration.AccessStateSignature.Hidden AndAlso Not String.IsNullOrEmpty(option1.CurrentSignature.Presentation) Then
                            oc_TechDataTable.Rows.Add(translatingService.Translate("Size"), translatingService.Translate(option1.CurrentSignature.Presentation), translatingService.Translate(option1.CurrentSignature.Title), 0)
                        End If
                    Next
                ' Part 04 rows carry the option title and its translated value, and leave the Text
                ' column empty.
                Case "04"
                    For Each option1 In orderCodePart.GetOptions()
                        If option1.CurrentSignature IsNot Nothing AndAlso option1.CurrentSignature.State <> CYSADEX.Core.Model.Enumeration.AccessStateSignature.Hidden AndAlso Not String.IsNullOrEmpty(option1.CurrentSignature.Presentation) Then
                            oc_TechDataTable.Rows.Add(translatingService.Translate(option1.Title), translatingService.Translate(option1.CurrentSignature.Presentation), "", 0)
                        End If
                    Next

                ' For each visible option with a signature, Controller and Actuator rows are added
                ' first, but only when both values are non-empty. A Connection row follows only
                ' when ControlMode equals the translated BM0-J6_Connection text. Last comes the
                ' part's own row, labelled with the part title rather than the option title.
                Case "05"
                    For Each option1 In orderCodePart.GetOptions()
                        If option1.AccessState <> CYSADEX.Core.Model.Enumeration.AccessState.Hidden AndAlso option1.CurrentSignature IsNot Nothing Then
                            If Not String.IsNullOrEmpty(Actuator) AndAlso Not String.IsNullOrEmpty(Controller) Then
                                oc_TechDataTable.Rows.Add(translatingService.Translate("Controller"), "", Controller, 0)
                                oc_TechDataTable.Rows.Add(translatingService.Translate("UIActuator"), "", Actuator, 0)
                                If Not String.IsNullOrEmpty(ControlMode) AndAlso ControlMode = translatingService.Translate("BM0-J6_Connection") Then
                                    oc_TechDataTable.Rows.Add(translatingService.Translate("Connection"), "", translatingService.Translate("BM0-J6_Connection"), 0)
                                End If
                            End If
                            If option1.CurrentSignature.State <> CYSADEX.Core.Model.Enumeration.AccessStateSignature.Hidden AndAlso Not String.IsNullOrEmpty(option1.CurrentSignature.Presentation) Then
                                oc_TechDataTable.Rows.Add(translatingService.Translate(orderCodePart.Title), translatingService.Translate(option1.CurrentSignature.Presentation), translatingService.Translate(option1.CurrentSignature.Title), 0)
                            End If
                        End If
                    Next
                ' Part 07 appears only when the part itself is read-only or editable. Its rows
                ' show the option title and the signature title, with the Part column left empty.
                Case "07"
                    If orderCodePart.AccessState = CYSADEX.Core.Model.Enumeration.AccessState.ReadOnly OrElse orderCodePart.AccessState = CYSADEX.Core.Model.Enumeration.AccessState.Editable Then
                        For Each option1 In orderCodePart.GetOptions()
                            If option1.AccessState <> CYSADEX.Core.Model.Enumeration.AccessState.Hidden AndAlso option1.CurrentSignature IsNot Nothing AndAlso option1.CurrentSignature.State <> CYSADEX.Core.Model.Enumeration.AccessStateSignature.Hidden AndAlso Not String.IsNullOrEmpty(option1.CurrentSignature.Presentation) Then
                                oc_TechDataTable.Rows.Add(translatingService.Translate(option1.Title), "", translatingService.Translate(option1.CurrentSignature.Title), 0)
                            End If
                        Next
                    End If
                ' Collapses all qualifying presentations into a single row joined by hyphens, so
                ' presentations 100 and 900 give 100-900. These values are not translated, and no
                ' row is added when nothing qualifies.
                Case "08"
                    Dim options As New List(Of String)
                    For Each op3 In orderCodePart.GetOptions()
                        If op3.AccessState <> CYSADEX.Core.Model.Enumeration.AccessState.Hidden AndAlso op3.CurrentSignature IsNot Nothing _
                        AndAlso op3.CurrentSignature.State <> CYSADEX.Core.Model.Enumeration.AccessStateSignature.Hidden AndAlso Not String.IsNullOrEmpty(op3.CurrentSignature.Presentation) Then
                            options.Add(op3.CurrentSignature.Presentation)
                        End If
                    Next
                    If options.Count > 0 Then
                        oc_TechDataTable.Rows.Add(translatingService.Translate("min.-max. Volumeflow"), String.Join("-", options), "", 0)
                    End If
                ' The remaining parts skip hidden options and hidden signatures, options titled
                ' Showoperatingvalues, and presentations that are empty or equal to Undefined.
                Case Else
                    For Each option1 In orderCodePart.GetOptions()
                        If option1.CurrentSignature IsNot Nothing AndAlso option1.AccessState <> CYSADEX.Core.Model.Enumeration.AccessState.Hidden AndAlso option1.Title <> "Showoperatingvalues" AndAlso option1.CurrentSignature.Presentation <> "Undefined" AndAlso option1.CurrentSignature.State <> CYSADEX.Core.Model.Enumeration.AccessStateSignature.Hidden AndAlso Not String.IsNullOrEmpty(option1.CurrentSignature.Presentation) Then
                            oc_TechDataTable.Rows.Add(translatingService.Translate(option1.Title), translatingService.Translate(option1.CurrentSignature.Presentation), translatingService.Translate(option1.CurrentSignature.Title), 0)
                        End If
                    Next
            End Select
        Next
        Return oc_TechDataTable
    End Function
End Class
