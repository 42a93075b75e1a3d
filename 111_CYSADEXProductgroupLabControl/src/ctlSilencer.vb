' Lets the user choose whether silencers are shown (without, with, or both) and, for C-type
' defaults, which casing types, lengths and insulation thicknesses apply, and stores the choice as
' a pipe-separated string. The DataBindingObject setter and the QueryPopUp handler load the
' allowed series from SilencerFilterData. AdjustView then enables the type boxes, and
' AdjustSelections restores the boxes from the bound object's stored string. While the user
' clicks, the CheckedChanged handlers keep each group non-empty and tie lengths and thicknesses to
' the ticked types. On OK or Enter, setselection rebuilds the string, and Button1_Click raises
' SilencerValidating and then SilencerValidated before storing the string in m_Selection, which
' the title text and the tooltip both read.
Imports CommonServiceLocator
Imports DevExpress.Utils
Imports CYSADEX.Core
Imports CYSADEX.Core.Forms
Imports CYSADEX.Data.DataAccess.Interfaces
Imports SkiaSharp
Imports System.ComponentModel

''' <summary>
''' Selection strings are either a mode alone or mode|types|lengths|thicknesses, where the mode is
''' "o", "m" or "o,m" and each later part is a comma-separated list, for example "m|CA,CF|1000,1500|
''' 50".
''' </summary>
Friend Class ctlSilencer
    Inherits DevExpress.XtraEditors.XtraUserControl

    ''' <summary>
    ''' Bound object supplying the series, the end flags, the default silencer and the stored filter
    ''' string that AdjustSelections restores from.
    ''' </summary>
    Private m_Dataobject As ILabControlBindingData
    ''' <summary>
    ''' Series allowed for the bound product, reloaded on every popup; AdjustView and the tooltip
    ''' read only its Serie values.
    ''' </summary>
    Private m_SilencerFilterData As List(Of SilencerFilterData)
    ''' <summary>
    ''' Committed selection string; Button1_Click compares against it to decide whether anything
    ''' changed, and SetTitleText and the tooltip render it.
    ''' </summary>
    Private m_Selection As String
    ''' <summary>
    ''' Series name passed as the last argument of the "with" captions; QueryPopUp sets it to the
    ''' single T or CAK series, or to an empty string otherwise, so it stays Nothing until the first
    ''' popup.
    ''' </summary>
    Private m_Silencer As String = Nothing
    ''' <summary>
    ''' Tooltip items, rebuilt from scratch on every BeforeShow.
    ''' </summary>
    Private m_Item() As ToolTipItem
    ''' <summary>
    ''' False only when exactly one series applies and it starts with "T" or is "CAK"; when false,
    ''' no types, lengths or thicknesses are written or restored.
    ''' </summary>
    Private m_Panel2Visible As Boolean

    ''' <summary>
    ''' Raised before a changed selection is committed; a handler that sets Cancel keeps the old
    ''' selection and leaves the popup open.
    ''' </summary>
    Public Event SilencerValidating(newValue As String, ByVal e As CancelEventArgs)
    ''' <summary>
    ''' Raised before m_Selection is replaced, so a handler that reads the control still sees the
    ''' previous selection.
    ''' </summary>
    Public Event SilencerValidated(newValue As String, ByVal e As System.EventArgs)

    ''' <summary>
    ''' REstitution of Silencer selection value
    ''' </summary>
    ''' <param name="OnlyText">If value is true, a changed selection only adjust the Text not the control properties, otherwise the control options will be changed too</param>
    Friend Property DataBindingObject(ByVal Optional OnlyText As Boolean = False) As ILabControlBindingData
        Get
            ' OnlyText has no effect when reading, so DataBindingObject(False) elsewhere simply
            ' returns m_Dataobject.
            Return m_Dataobject
        End Get
        Set(ByVal value As ILabControlBindingData)
            m_Dataobject = value
            If m_Dataobject IsNot Nothing Then
                ' The stored string is taken in both modes, so a call with OnlyText True only
                ' refreshes the title and leaves the boxes alone.
                m_Selection = m_Dataobject.SilencerfilterResult
                If OnlyText = False Then
                    m_SilencerFilterData = SilencerFilterData.GetSilencerFilterData(m_Dataobject.Series, m_Dataobject.IsFlangedAtBothEnds, m_Dataobject.HasRaisedEdgeAtBothEnds)
                    ' For example, a single "CAK" entry or a single entry starting with "T" hides
                    ' the details, while two entries of any kind show them.
                    m_Panel2Visible = (Not (m_SilencerFilterData.Count = 1 AndAlso (m_SilencerFilterData(0).Serie.StartsWith("T") OrElse m_SilencerFilterData(0).Serie = "CAK")))
                    ' AdjustView runs first so the type boxes are enabled before AdjustSelections,
                    ' which ticks a type box only when it is enabled.
                    Me.AdjustView()
                    Me.AdjustSelections()
                    ' Again after the restore, so that the types AdjustView forces still apply.
                    Me.AdjustView()
                    ' For C-type defaults the current box state is committed at once through the
                    ' OK logic; if the rebuilt string differs from the stored one, both validation
                    ' events fire during binding.
                    If m_Panel2Visible AndAlso DataBindingObject(False).DefaultSilencer.StartsWith("C") AndAlso DataBindingObject(False).DefaultSilencer <> "CAK" Then
                        Button1_Click(Nothing, Nothing)
                    End If
                End If
                ' Reads m_Selection, which Button1_Click may just have replaced.
                Me.SetTitleText()
            Else
                ' Without a bound object the selection falls back to the without-silencer mode,
                ' and the title is not refreshed.
                m_Selection = "o"
            End If
        End Set
    End Property

    ''' <summary>
    ''' The two "with" captions take m_Silencer as an extra argument, so QueryPopUp sets that field
    ''' before calling this.
    ''' </summary>
    Private Sub translate()
        Dim translator = ServiceLocator.Current.GetInstance (Of ITranslatingService)
        Me.rbNone.Text = translator.TranslateFormat("{0} {1}", True, "without", "silencer")
        Me.rbNoneWith.Text = translator.TranslateFormat("{0} {1} {2}", True, "with and without", "silencer", Me.m_Silencer)
        Me.rbWith.Text = translator.TranslateFormat("{0} {1} {2}", True, "with", "silencer", Me.m_Silencer)

        Me.chkCA.Text = $"CA {translator.Translate("with sheet steel casing")}"
        Me.chkCS.Text = $"CS {translator.Translate("with aluminium casing")}"
        Me.chkCF.Text = $"CF {translator.Translate("with flexible modable casing")}"
        Me.grbLength.Text = translator.Translate("Length")
        Me.grbType.Text = translator.Translate("Type1")
        Me.grbInsulationThickness.Text = translator.Translate("Insulation thickness")
        Me.lblTitel.Text = translator.Translate ("Which silencers should be displayed?" )

        translator = Nothing
    End Sub

    ''' <summary>
    ''' Builds the selection string from the controls: rbNone gives its tag alone; the other modes
    ''' give their tag, followed by the three detail lists only under the same condition that
    ''' AdjustSelections uses to read them back.
    ''' </summary>
    Private Function setselection() As String
        Dim result As String

        If Me.rbNone.Checked Then
            result = CType(rbNone.Tag, String)
        Else
            ' Four parts, namely mode, types, lengths and thicknesses, later joined with "|".
            Dim selection(3) As String

            If Me.rbWith.Checked Then
                result = CType(Me.rbWith.Tag, String)
            Else
                result = CType(Me.rbNoneWith.Tag, String)
            End If

            selection(0) = result
            If m_Panel2Visible AndAlso DataBindingObject(False).DefaultSilencer.StartsWith("C") AndAlso DataBindingObject(False).DefaultSilencer <> "CAK" Then
                Dim cb As CheckBox
                ' selelect a member of the series as string array
                Dim s(Me.grbType.Controls.Count - 1) As String

                ' Each slot matches a child index, and unticked children leave Nothing there;
                ' every child is cast to CheckBox, so any other kind of control in the group would
                ' throw here.
                For i = 0 To Me.grbType.Controls.Count - 1
                    cb = CType(Me.grbType.Controls(i), System.Windows.Forms.CheckBox)
                    ' Enabled and Checked are changed separately by the rules elsewhere, so only a
                    ' box that is both enabled and ticked is counted.
                    If cb.Enabled And cb.Checked Then
                        s(i) = cb.Tag
                    End If
                Next
                ' Joining and splitting again drops the empty slots: {"CA", Nothing, "CF"} joins
                ' to "CA,,CF" and comes out as "CA,CF".
                selection(1) = String.Join(",", String.Join(",", s).Split({","c}, StringSplitOptions.RemoveEmptyEntries))

                ' select a length as string array
                Dim L(Me.grbLength.Controls.Count - 1) As String
                For i = 0 To Me.grbLength.Controls.Count - 1
                    cb = CType(Me.grbLength.Controls(i), System.Windows.Forms.CheckBox)
                    If cb.Enabled And cb.Checked Then
                        L(i) = cb.Tag
                    End If
                Next
                ' Sorting puts the same set of lengths into one order, so equal selections produce
                ' equal strings for the change test in Button1_Click; the type list is not sorted
                ' and follows the child order instead.
                System.Array.Sort(L)
                selection(2) = String.Join(",", String.Join(",", L).Split({","c}, StringSplitOptions.RemoveEmptyEntries))

                ' select PD  as string array
                Dim PD(Me.grbInsulationThickness.Controls.Count - 1) As String
                For i = 0 To Me.grbInsulationThickness.Controls.Count - 1
                    cb = CType(Me.grbInsulationThickness.Controls(i), CheckBox)
                    If cb.Enabled And cb.Checked Then
                        ' Reads the same Tag as cb.Tag, through the Controls collection.
                        PD(i) = Me.grbInsulationThickness.Controls(i).Tag
                    End If
                Next
                System.Array.Sort(PD)
                selection(3) = String.Join(",", String.Join(",", PD).Split({","c}, StringSplitOptions.RemoveEmptyEntries))
                ' For example "m|CA|1000,1500| 50".
                result = String.Join("|", selection)
            End If
        End If
        Return result
    End Function

    ''' <summary>
    ''' Shows the committed selection in the popup edit: the translated mode text, followed by the
    ''' three detail lists when they exist.
    ''' </summary>
    Private Sub SetTitleText()
        Me.pueSilencer.Text = ""
        ' Determine the containing control's text
        Dim selection() As String = Me.m_Selection.Split("|")


        Select Case selection(0)
            Case "o"
                Me.pueSilencer.Text = ServiceLocator.Current.GetInstance (Of ITranslatingService).TranslateFormat ("{0} {1}", True, "without", "silencer")
            Case "m"
                Me.pueSilencer.Text = ServiceLocator.Current.GetInstance (Of ITranslatingService).TranslateFormat("{0} {1} {2}", True, "with", "silencer", Me.m_Silencer)
            Case "o,m"
                Me.pueSilencer.Text = ServiceLocator.Current.GetInstance (Of ITranslatingService).TranslateFormat("{0} {1} {2}", True, "with and without", "silencer", Me.m_Silencer)
        End Select

        ' Any detail part means all four parts are used, so a detailed string must always have
        ' four parts; for example "m|CA|1000| 50" shows the "with" text followed by "|CA|1000|
        ' 50".
        If selection.GetUpperBound (0) > 0 Then
            Me.pueSilencer.Text =  String.Format ("{0}|{1}|{2}|{3}", Me.pueSilencer.Text, selection (1), selection (2), selection(3))
        End If
            
    End Sub

    ''' <summary>
    ''' Enables each type box only when its series is in the filter list. Flanged ends force CA
    ''' alone and raised edges force CS alone; if both flags are set, CS wins because it is applied
    ''' second. The Checked changes fire chkType_CheckedChanged, so lengths and thicknesses follow.
    ''' An empty list changes nothing.
    ''' </summary>
    Private Sub AdjustView()
        If m_SilencerFilterData.Count > 0 Then
            chkCA.Enabled = m_SilencerFilterData.Any(Function(s) s.Serie = "CA")
            chkCS.Enabled = m_SilencerFilterData.Any(Function(s) s.Serie = "CS")
            chkCF.Enabled = m_SilencerFilterData.Any(Function(s) s.Serie = "CF")

            If m_Dataobject.IsFlangedAtBothEnds Then
                chkCA.Checked = True
                chkCS.Checked = False
                chkCF.Checked = False
            End If

            If m_Dataobject.HasRaisedEdgeAtBothEnds Then
                chkCA.Checked = False
                chkCS.Checked = True
                chkCF.Checked = False
            End If

        End If
    End Sub

    ''' <summary>
    ''' Restores the controls from the bound object's stored string, not from m_Selection.
    ''' </summary>
    Private Sub AdjustSelections()
        If DataBindingObject(False) IsNot Nothing Then
            Dim selection() As String = DataBindingObject(False).SilencerfilterResult.Split("|")
            ' Only the radio button is set here; rbCheckedChanged then disables the three groups,
            ' and the boxes keep whatever state they had.
            If selection(0) = "o" Then
                Me.rbNone.Checked = True
                Exit Sub
            Else
                Select Case selection(0)
                    Case "m"
                        Me.rbWith.Checked = True
                    Case "o,m"
                        Me.rbNoneWith.Checked = True
                End Select
            End If

            ' The handlers are detached so that restoring box by box does not trigger the rules;
            ' otherwise, clearing the three type boxes in turn would make chkType_CheckedChanged
            ' re-tick the last one. Removing a handler that was never attached does nothing, so on
            ' the first pass the later AddHandler calls attach the KeyUp handlers exactly once.
            If m_Panel2Visible AndAlso DataBindingObject(False).DefaultSilencer.StartsWith("C") AndAlso DataBindingObject(False).DefaultSilencer <> "CAK" Then
                ' Disable events
                RemoveHandler chkCA.CheckedChanged, AddressOf chkType_CheckedChanged
                RemoveHandler chkCS.CheckedChanged, AddressOf chkType_CheckedChanged
                RemoveHandler chkCF.CheckedChanged, AddressOf chkType_CheckedChanged
                RemoveHandler rbNone.CheckedChanged, AddressOf rbCheckedChanged
                RemoveHandler rbWith.CheckedChanged, AddressOf rbCheckedChanged
                RemoveHandler rbNoneWith.CheckedChanged, AddressOf rbCheckedChanged
                RemoveHandler chk500.CheckedChanged, AddressOf chkLengthCheckedChanged
                RemoveHandler chk1000.CheckedChanged, AddressOf chkLengthCheckedChanged
                RemoveHandler chk1500.CheckedChanged, AddressOf chkLengthCheckedChanged
                RemoveHandler chk2000.CheckedChanged, AddressOf chkLengthCheckedChanged
                RemoveHandler chkP25.CheckedChanged, AddressOf chkThicknessCheckedChanged
                RemoveHandler chkP50.CheckedChanged, AddressOf chkThicknessCheckedChanged
                RemoveHandler chkP100.CheckedChanged, AddressOf chkThicknessCheckedChanged

                RemoveHandler chkCA.KeyUp, AddressOf PressReturnHandler
                RemoveHandler chkCS.KeyUp, AddressOf PressReturnHandler
                RemoveHandler chkCF.KeyUp, AddressOf PressReturnHandler
                RemoveHandler rbNone.KeyUp, AddressOf PressReturnHandler
                RemoveHandler rbWith.KeyUp, AddressOf PressReturnHandler
                RemoveHandler rbNoneWith.KeyUp, AddressOf PressReturnHandler
                RemoveHandler chk500.KeyUp, AddressOf PressReturnHandler
                RemoveHandler chk1000.KeyUp, AddressOf PressReturnHandler
                RemoveHandler chk1500.KeyUp, AddressOf PressReturnHandler
                RemoveHandler chk2000.KeyUp, AddressOf PressReturnHandler
                RemoveHandler chkP25.KeyUp, AddressOf PressReturnHandler
                RemoveHandler chkP50.KeyUp, AddressOf PressReturnHandler
                RemoveHandler chkP100.KeyUp, AddressOf PressReturnHandler


                ' A mode-only string leaves the boxes as they are. Otherwise the stored string has
                ' the four parts written by setselection, with types, lengths and thicknesses at
                ' indexes 1 to 3.
                If selection.GetUpperBound(0) >= 3 Then
                Me.chkCA.Checked = False
                Me.chkCS.Checked = False
                Me.chkCF.Checked = False
                ' A stored type is ticked only if the current filter list enables it.
                Dim ch() As String = selection(1).Split(",")
                For i = 0 To ch.GetUpperBound(0)
                    Select Case ch(i)
                        Case "CA"
                            Me.chkCA.Checked = Me.chkCA.Enabled
                        Case "CS"
                            Me.chkCS.Checked = Me.chkCS.Enabled
                        Case "CF"
                            Me.chkCF.Checked = Me.chkCF.Enabled
                    End Select
                Next

                Me.chk500.Checked = False
                Me.chk1000.Checked = False
                Me.chk1500.Checked = False
                Me.chk2000.Checked = False
                ch = selection(2).Split(",")
                For i = 0 To ch.GetUpperBound(0)
                    Select Case ch(i)
                        ' The cases must match the tag text setselection writes exactly, leading
                        ' spaces included.
                        Case " 500"
                            Me.chk500.Checked = True
                        Case "1000"
                            Me.chk1000.Checked = True
                        Case "1500"
                            Me.chk1500.Checked = True
                        Case "2000"
                            ' chk2000 and chkP100 may have been disabled by an earlier type
                            ' change, so they are enabled again before being ticked.
                            Me.chk2000.Enabled = True
                            Me.chk2000.Checked = True
                    End Select
                Next

                Me.chkP25.Checked = False
                Me.chkP50.Checked = False
                Me.chkP100.Checked = False
                ch = selection(3).Split(",")
                For i = 0 To ch.GetUpperBound(0)
                    Select Case ch(i)
                        Case " 25"
                            Me.chkP25.Checked = True
                        Case " 50"
                            Me.chkP50.Checked = True
                        Case "100"
                            Me.chkP100.Enabled = True
                            Me.chkP100.Checked = True
                    End Select
                Next
                End If

                ' After this, the Enabled ties between types and the 2000, P25 and P100 boxes
                ' apply again only on the next type change.
                AddHandler chkCA.CheckedChanged, AddressOf chkType_CheckedChanged
                AddHandler chkCS.CheckedChanged, AddressOf chkType_CheckedChanged
                AddHandler chkCF.CheckedChanged, AddressOf chkType_CheckedChanged
                AddHandler rbNone.CheckedChanged, AddressOf rbCheckedChanged
                AddHandler rbWith.CheckedChanged, AddressOf rbCheckedChanged
                AddHandler rbNoneWith.CheckedChanged, AddressOf rbCheckedChanged
                AddHandler chk500.CheckedChanged, AddressOf chkLengthCheckedChanged
                AddHandler chk1000.CheckedChanged, AddressOf chkLengthCheckedChanged
                AddHandler chk1500.CheckedChanged, AddressOf chkLengthCheckedChanged
                AddHandler chk2000.CheckedChanged, AddressOf chkLengthCheckedChanged
                AddHandler chkP25.CheckedChanged, AddressOf chkThicknessCheckedChanged
                AddHandler chkP50.CheckedChanged, AddressOf chkThicknessCheckedChanged
                AddHandler chkP100.CheckedChanged, AddressOf chkThicknessCheckedChanged

                ' Enable Events
                AddHandler chkCA.KeyUp, AddressOf PressReturnHandler
                AddHandler chkCS.KeyUp, AddressOf PressReturnHandler
                AddHandler chkCF.KeyUp, AddressOf PressReturnHandler
                AddHandler rbNone.KeyUp, AddressOf PressReturnHandler
                AddHandler rbWith.KeyUp, AddressOf PressReturnHandler
                AddHandler rbNoneWith.KeyUp, AddressOf PressReturnHandler
                AddHandler chk500.KeyUp, AddressOf PressReturnHandler
                AddHandler chk1000.KeyUp, AddressOf PressReturnHandler
                AddHandler chk1500.KeyUp, AddressOf PressReturnHandler
                AddHandler chk2000.KeyUp, AddressOf PressReturnHandler
                AddHandler chkP25.KeyUp, AddressOf PressReturnHandler
                AddHandler chkP50.KeyUp, AddressOf PressReturnHandler
                AddHandler chkP100.KeyUp, AddressOf PressReturnHandler
            End If
        End If
    End Sub

    ''' <summary>
    ''' sender and e are not used, which lets the DataBindingObject setter call this with Nothing.
    ''' </summary>
    Private Sub Button1_Click(sender As System.Object, e As EventArgs) Handles But_OK.Click
        Dim v As String = setselection()

        ' An unchanged string just closes the popup without raising either event.
        If m_Selection <> v Then
            Dim ValidatingEventArgs As New CancelEventArgs()
            RaiseEvent SilencerValidating(v, ValidatingEventArgs)
            ' On cancel, m_Selection and the title stay as they were and the popup stays open for
            ' correction.
            If Not ValidatingEventArgs.Cancel Then
                RaiseEvent SilencerValidated(v, System.EventArgs.Empty)
                m_Selection = v
                SetTitleText()
                Me.pueSilencer.ClosePopup()
            End If
        Else
            Me.pueSilencer.ClosePopup()
        End If
        
    End Sub

    ''' <summary>
    ''' Switches on the sender's name: "without" disables the three groups, while the other two
    ''' modes enable them and clear any type box that AdjustView disabled, so no series outside the
    ''' filter list stays ticked.
    ''' </summary>
    Private Sub rbCheckedChanged(sender As Object, e As EventArgs)
        Select Case CType(sender, RadioButton).Name
            Case "rbNone"
                Me.grbType.Enabled = False
                Me.grbLength.Enabled = False
                Me.grbInsulationThickness.Enabled = False
            Case "rbWith", "rbNoneWith"
                Me.grbType.Enabled = True
                If Me.chkCA.Enabled = False Then
                    Me.chkCA.Checked = False
                End If
                If Me.chkCS.Enabled = False Then
                    Me.chkCS.Checked = False
                End If
                If Me.chkCF.Enabled = False Then
                    Me.chkCF.Checked = False
                End If
                Me.grbLength.Enabled = True
                Me.grbInsulationThickness.Enabled = True
        End Select
    End Sub

    ''' <summary>
    ''' Keeps the type group valid and ties the other groups to it. If the sender was the last
    ''' ticked type, it is ticked again. chkP100 is available only with CA, and chk2000 only with
    ''' CF.
    ''' </summary>
    Private Sub chkType_CheckedChanged(sender As Object, e As EventArgs)
        Dim chkType As CheckBox = CType(sender, CheckBox)
        ' Ensure that at least one CheckBox will be "ON"
        Dim n As Boolean = True
        Dim o As CheckBox
        For i = 0 To Me.grbType.Controls.Count - 1
            o = CType(Me.grbType.Controls(i), CheckBox)
            If o.Checked And o IsNot chkType Then
                n = False
            End If
        Next
        If n Then
            chkType.Checked = True
        End If

        If Me.chkCA.Checked Then
            Me.chkP100.Enabled = True
        Else
            Me.chkP100.Enabled = False
            Me.chkP100.Checked = False
        End If

        If Me.chkCF.Checked Then
            Me.chk2000.Enabled = True
        Else
            ' When CF is off and no length at all is ticked, 1500 is ticked before chk2000 is
            ' disabled and cleared.
            n = True
            For i = 0 To Me.grbLength.Controls.Count - 1
                o = CType(Me.grbLength.Controls(i), CheckBox)
                If o.Checked = True Then
                    n = False
                End If
            Next
            If n Then
                Me.chk1500.Checked = True
            End If
            Me.chk2000.Enabled = False
            Me.chk2000.Checked = False
        End If

        ' Ensure that at least one Length checkBox will be "ON"
        If Me.chkCS.Checked Or Me.chkCA.Checked Then
            ' With CA or CS, a ticked 2000 alone is not enough, so 1500 is ticked when no other
            ' length is.
            n = True
            For i = 0 To Me.grbLength.Controls.Count - 1
                o = CType(Me.grbLength.Controls(i), CheckBox)
                If o.Name <> "chk2000" Then
                    If o.Checked = True Then
                        n = False
                    End If
                End If
            Next
            If n Then
                Me.chk1500.Checked = True
            End If
        End If


        ' Ensure that at least one Insulation thickness checkBox will be "ON"
        If Me.chkCS.Checked Or Me.chkCF.Checked Then
            ' P25 and P50 are available with CS or CF, and one of them must stay ticked, P50 by
            ' default.
            Me.chkP25.Enabled = True
            Me.chkP50.Enabled = True
            n = True
            For i = 0 To Me.grbInsulationThickness.Controls.Count - 1
                o = CType(Me.grbInsulationThickness.Controls(i), CheckBox)
                If o.Name <> "chkP100" Then
                    If o.Checked = True Then
                        n = False
                    End If
                End If
            Next
            If n Then
                Me.chkP50.Checked = True
            End If
        Else
            ' With CA as the only type, P25 is cleared and disabled.
            Me.chkP25.Checked = False
            Me.chkP25.Enabled = False
        End If

        ' With CA, P25 alone is not enough; P50 is ticked when neither P50 nor P100 is.
        If Me.chkCA.Checked Then
            n = True
            For i = 0 To Me.grbInsulationThickness.Controls.Count - 1
                o = CType(Me.grbInsulationThickness.Controls(i), CheckBox)
                If o.Name <> "chkP25" Then
                    If o.Checked = True Then
                        n = False
                    End If
                End If
            Next
            If n Then
                Me.chkP50.Checked = True
            End If
        End If


    End Sub

    ''' <summary>
    ''' Keeps at least one length ticked. With CA or CS it also keeps a length other than 2000: for
    ''' example, with CA ticked and lengths 1000 and 2000 ticked, unticking 1000 passes the first
    ''' check because 2000 is still ticked, but fails the second, so 1000 is ticked again.
    ''' </summary>
    Private Sub chkLengthCheckedChanged(sender As Object, e As EventArgs)
        Dim chkLength As CheckBox = CType(sender, CheckBox)
        ' Ensure that at least one CheckBox will be "ON"
        Dim n As Boolean = True
        Dim o As CheckBox
        For i = 0 To Me.grbLength.Controls.Count - 1
            o = CType(Me.grbLength.Controls(i), CheckBox)
            If o.Checked And o IsNot chkLength Then
                n = False
            End If
        Next
        If n Then
            chkLength.Checked = True
        End If
        If (Me.chkCA.Checked Or Me.chkCS.Checked) And chkLength.Name <> "chk2000" Then
            n = True
            For i = 0 To Me.grbLength.Controls.Count - 1
                o = CType(Me.grbLength.Controls(i), CheckBox)
                If o.Checked And o IsNot chkLength And o.Name <> "chk2000" Then
                    n = False
                End If
            Next
            If n Then
                chkLength.Checked = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Keeps at least one thickness ticked, at least one other than P25 when CA is ticked, and at
    ''' least one other than P100 when CS or CF is ticked. For example, with CA and CS ticked and
    ''' thicknesses P50 and P100 ticked, unticking P50 satisfies the CA rule through P100, but the
    ''' CS rule finds no other box besides P100, so P50 is ticked again.
    ''' </summary>
    Private Sub chkThicknessCheckedChanged(sender As Object, e As EventArgs)
        Dim chkThickness As CheckBox = CType(sender, CheckBox)
        ' Ensure that at least one CheckBox will be "ON"
        Dim n As Boolean = True
        Dim o As CheckBox
        For i = 0 To Me.grbInsulationThickness.Controls.Count - 1
            o = CType(Me.grbInsulationThickness.Controls(i), CheckBox)
            If o.Checked And o IsNot chkThickness Then
                n = False
            End If
        Next
        If n Then
            chkThickness.Checked = True
        End If

        If Me.chkCA.Checked And chkThickness.Name <> "chkP25" Then
            n = True
            For i = 0 To Me.grbInsulationThickness.Controls.Count - 1
                o = CType(Me.grbInsulationThickness.Controls(i), CheckBox)
                If o.Checked And o IsNot chkThickness And o.Name <> "chkP25" Then
                    n = False
                End If
            Next
            If n Then
                chkThickness.Checked = True
            End If
        End If

        If (Me.chkCF.Checked Or Me.chkCS.Checked) And chkThickness.Name <> "chkP100" Then
            n = True
            For i = 0 To Me.grbInsulationThickness.Controls.Count - 1
                o = CType(Me.grbInsulationThickness.Controls(i), CheckBox)
                If o.Checked And o IsNot chkThickness And o.Name <> "chkP100" Then
                    n = False
                End If
            Next
            If n Then
                chkThickness.Checked = True
            End If
        End If
    End Sub

    Private Sub PopupContainerEdit1_QueryPopUp(sender As Object, e As CancelEventArgs) Handles pueSilencer.QueryPopUp
        ' Needs a bound object; the series list is reloaded on every opening.
        m_SilencerFilterData = SilencerFilterData.GetSilencerFilterData(DataBindingObject(False).Series, DataBindingObject(False).IsFlangedAtBothEnds, DataBindingObject(False).HasRaisedEdgeAtBothEnds)

        ' The same test as in the DataBindingObject setter; here it also hides Panel2 and puts the
        ' single series name into the captions.
        If m_SilencerFilterData.Count = 1 AndAlso (m_SilencerFilterData(0).Serie.StartsWith("T") OrElse m_SilencerFilterData(0).Serie = "CAK") Then
            m_Silencer = m_SilencerFilterData(0).Serie
            m_Panel2Visible = False
            Me.Panel2.Visible = False

        Else
            m_Panel2Visible = True
            Me.Panel2.Visible = True
            m_Silencer = ""
        End If
        ' translate comes after m_Silencer is set, and AdjustView before AdjustSelections, so the
        ' radio button and, for detailed strings, the boxes show the stored selection again rather
        ' than the last clicks that were not confirmed.
        Me.translate()
        Me.AdjustView()
        Me.AdjustSelections()

    End Sub

    Private Sub PopupContainerEdit1_ButtonClick(sender As System.Object, e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles pueSilencer.ButtonClick
        ' Moves pnlSelection back to the top-left corner of its container.
        Me.pnlSelection.Top = 0
        Me.pnlSelection.Left = 0
    End Sub
    ''' <summary>
    ''' Encodes the Skia image as PNG and decodes it with GDI+. It throws on a Nothing image or a
    ''' failed encoding.
    ''' </summary>
    Public Function ConvertSKImageToSystemDrawingImage(ByVal skImage As SKImage) As System.Drawing.Image
        If skImage Is Nothing Then
            Throw New ArgumentNullException(NameOf(skImage))
        End If

        ' Encode the SKImage to get the PNG data
        Using skData As SKData = skImage.Encode(SKEncodedImageFormat.Png, 100)

            ' Check if the encoding was successful
            If skData Is Nothing Then
                Throw New InvalidOperationException("Failed to encode SKImage.")
            End If

            ' Get the PNG data as a byte array
            Dim bytes As Byte() = skData.ToArray()

            ' Create a memory stream from the byte array
            Using ms As New IO.MemoryStream(bytes)
                ' Create a System.Drawing.Image from the memory stream
                Using img As System.Drawing.Image = System.Drawing.Image.FromStream(ms)
                    ' An Image from FromStream needs its stream for its whole lifetime, so an
                    ' independent Bitmap copy is returned, which lets the Using blocks dispose the
                    ' stream and the decoded image.
                    Return New System.Drawing.Bitmap(img)
                End Using
            End Using
        End Using
    End Function
    ''' <summary>
    ''' Looks up the media of a series, takes the first photo, renders it at 30 by 30 and converts
    ''' it. Any exception is swallowed and leaves photo as Nothing.
    ''' </summary>
    Private Function TryGetProductPhoto(ByVal mediaRepository As IMediumRepository, ByVal series As String, ByRef photo As Image) As Boolean
        Dim success As Boolean = False
        photo = Nothing

        Try
            Dim mediumCollection As Core.Model.Media.MediaCollection = Core.Model.Media.MediaCollection.Parse(mediaRepository.GetBySeries(series))
            Dim photoMedium = mediumCollection.FirstOrDefault(Function(medium) medium.Type = Core.Model.Media.MediaType.Photo)
            If photoMedium IsNot Nothing Then
                ' Callers pass a ToolTipItem's Image property ByRef; Visual Basic writes the value
                ' back to the property after the call returns.
                photo = ConvertSKImageToSystemDrawingImage(photoMedium.GetCustomImage(New SkiaSharp.SKSize(30, 30), 1))
            End If
        Catch ex As Exception
            success = False
        End Try
        Return success
    End Function
    ''' <summary>
    ''' Rebuilds the tooltip from m_Selection each time it is shown; when m_Selection is Nothing,
    ''' e.SuperTip is left unchanged.
    ''' </summary>
    Private Sub ToolTipController2_BeforeShow(sender As Object, e As ToolTipControllerShowEventArgs) Handles ToolTipController2.BeforeShow
        Dim translatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)

        Dim mediumRepository = ServiceLocator.Current.GetInstance(Of IMediumRepository)
        Dim SuperToolTip1 As New SuperToolTip
        Dim SuperToolTipTitleItem1 As New ToolTipTitleItem
        Dim SelectionCriterias() As String


        Dim b As Boolean = False
        SuperToolTip1.AllowHtmlText = DefaultBoolean.True

        If m_Selection IsNot Nothing Then
            SelectionCriterias = m_Selection.Split("|")
            SuperToolTipTitleItem1.AllowHtmlText = DefaultBoolean.True
            SuperToolTipTitleItem1.Text = translatingService.TranslateFormat("<b>{0}</b>", True, "Selection criteria")
            SuperToolTip1.Items.Add(SuperToolTipTitleItem1)
            ReDim m_Item(0)
            m_Item(0) = New ToolTipItem
            m_Item(0).AllowHtmlText = DefaultBoolean.True
            ' b records whether the mode includes silencers, which decides whether a type section
            ' follows a mode-only string.
            Select Case SelectionCriterias(0)
                Case "o"
                    m_Item(0).Text = translatingService.TranslateFormat("<b>{0} {1}</b>", True, "without", "silencer")
                    b = False
                Case "m"
                    m_Item(0).Text = translatingService.TranslateFormat("<b>{0} {1}</b>", True, "with", "silencer")
                    b = True
                Case "o,m"
                    m_Item(0).Text = translatingService.TranslateFormat("<b>{0} {1}</b>", True, "with and without", "silencer")
                    b = True
            End Select
            SuperToolTip1.Items.Add(m_Item(0))

            ' For a mode-only string, the type section shows a name and a photo only when exactly
            ' one series is loaded; otherwise its item stays empty.
            If SelectionCriterias.GetUpperBound(0) = 0 Then
                If b Then
                    ReDim Preserve m_Item(2)
                    m_Item(1) = New ToolTipItem
                    m_Item(1).AllowHtmlText = DefaultBoolean.True
                    m_Item(1).Text = translatingService.TranslateFormat("<b>{0}:</b>", True, "Type1")
                    SuperToolTip1.Items.AddSeparator()
                    SuperToolTip1.Items.Add(m_Item(1))

                    m_Item(2) = New ToolTipItem
                    m_Item(2).AllowHtmlText = DefaultBoolean.True

                    If m_SilencerFilterData IsNot Nothing AndAlso m_SilencerFilterData.Count = 1 Then
                        TryGetProductPhoto(mediumRepository, m_SilencerFilterData(0).Serie, m_Item(2).Image)
                        m_Item(2).Text = $"{m_SilencerFilterData(0).Serie}"
                    End If
                    SuperToolTip1.Items.Add(m_Item(2))
                End If
            Else
                Dim arrLength As String()
                ' "m" and "o,m" both contain "m", so every mode except "without" lists its
                ' details.
                If SelectionCriterias(0).Contains("m") Then
                    arrLength = SelectionCriterias(1).Split(",")
                    ReDim Preserve m_Item(m_Item.GetUpperBound(0) + 1)
                    m_Item(1) = New ToolTipItem
                    m_Item(1).AllowHtmlText = DefaultBoolean.True
                    m_Item(1).Text = translatingService.TranslateFormat("<b>{0}:</b>", True, "Type1")
                    SuperToolTip1.Items.AddSeparator()
                    SuperToolTip1.Items.Add(m_Item(1))

                    ' ReDim to the current length plus the list's upper bound adds exactly one
                    ' slot per list entry. For "m|CA,CF|1000,1500| 50", types go to slots 2 and 3,
                    ' the length header to slot 3, lengths to slots 4 and 5, the thickness header
                    ' to slot 6 and P50 to slot 7.
                    ReDim Preserve m_Item(m_Item.GetLength(0) + arrLength.GetUpperBound(0))
                    Dim SeriesIndex As Integer = 2
                    For i = 0 To arrLength.GetUpperBound(0)
                        Select Case arrLength(i)
                            Case "CA"
                                m_Item(SeriesIndex) = New ToolTipItem
                                TryGetProductPhoto(mediumRepository, "CA", m_Item(SeriesIndex).Image)
                                m_Item(SeriesIndex).Text = translatingService.TranslateFormat("CA {0}", True, "with sheet steel casing")
                                SeriesIndex = SeriesIndex + 1
                            Case "CS"
                                m_Item(SeriesIndex) = New ToolTipItem
                                TryGetProductPhoto(mediumRepository, "CS", m_Item(SeriesIndex).Image)
                                m_Item(SeriesIndex).Text = translatingService.TranslateFormat("CS {0}", True, "with aluminium casing")
                                SeriesIndex = SeriesIndex + 1
                            Case "CF"
                                m_Item(SeriesIndex) = New ToolTipItem
                                TryGetProductPhoto(mediumRepository, "CF", m_Item(SeriesIndex).Image)
                                m_Item(SeriesIndex).Text = translatingService.TranslateFormat("CF {0}", True, "with flexible modable casing")
                                SeriesIndex = SeriesIndex + 1
                        End Select
                    Next
                    Dim g As Integer = m_Item.GetUpperBound(0)
                    For i = 2 To g
                        SuperToolTip1.Items.Add(m_Item(i))
                    Next

                    ' The bound does not change, so the length header takes the last type slot;
                    ' the type item that was there has already been added to the tooltip and stays
                    ' in it.
                    ReDim Preserve m_Item(g)
                    m_Item(g) = New ToolTipItem
                    m_Item(g).AllowHtmlText = DefaultBoolean.True
                    m_Item(g).Text = translatingService.TranslateFormat("<b>{0}:</b>", True, "Length")
                    SuperToolTip1.Items.AddSeparator()
                    SuperToolTip1.Items.Add(m_Item(g))

                    arrLength = SelectionCriterias(2).Split(",")
                    ReDim Preserve m_Item(m_Item.GetLength(0) + arrLength.GetUpperBound(0))

                    SeriesIndex = g + 1
                    For i = 0 To arrLength.GetUpperBound(0)
                        Select Case arrLength(i)
                            Case " 500"
                                m_Item(SeriesIndex) = New ToolTipItem
                                ' Length entries reuse the captions of the checkboxes.
                                m_Item(SeriesIndex).Text = Me.chk500.Text
                                SeriesIndex = SeriesIndex + 1
                            Case "1000"
                                m_Item(SeriesIndex) = New ToolTipItem
                                m_Item(SeriesIndex).Text = Me.chk1000.Text
                                SeriesIndex = SeriesIndex + 1
                            Case "1500"
                                m_Item(SeriesIndex) = New ToolTipItem
                                m_Item(SeriesIndex).Text = Me.chk1500.Text
                                SeriesIndex = SeriesIndex + 1
                            Case "2000"
                                m_Item(SeriesIndex) = New ToolTipItem
                                m_Item(SeriesIndex).Text = Me.chk2000.Text
                                SeriesIndex = SeriesIndex + 1
                        End Select
                    Next

                    For i = g + 1 To m_Item.GetUpperBound(0)
                        SuperToolTip1.Items.Add(m_Item(i))
                    Next
                    SuperToolTip1.Items.AddSeparator()

                    ' The thickness header gets a new slot after the last length item, and its
                    ' entries start one slot later.
                    g = m_Item.GetUpperBound(0) + 1
                    ReDim Preserve m_Item(g)
                    m_Item(g) = New ToolTipItem
                    m_Item(g).AllowHtmlText = DefaultBoolean.True
                    m_Item(g).Text = translatingService.TranslateFormat("<b>{0}:</b>", True, "Insulation thickness")
                    SuperToolTip1.Items.Add(m_Item(g))
                    g = g + 1

                    arrLength = SelectionCriterias(3).Split(",")
                    ReDim Preserve m_Item(m_Item.GetLength(0) + arrLength.GetUpperBound(0))
                    SeriesIndex = g
                    For i = 0 To arrLength.GetUpperBound(0)
                        Select Case arrLength(i)
                            Case " 25"
                                m_Item(SeriesIndex) = New ToolTipItem
                                m_Item(SeriesIndex).Text = chkP25.Text
                                SeriesIndex = SeriesIndex + 1
                            Case " 50"
                                m_Item(SeriesIndex) = New ToolTipItem
                                m_Item(SeriesIndex).Text = chkP50.Text
                                SeriesIndex = SeriesIndex + 1
                            Case "100"
                                m_Item(SeriesIndex) = New ToolTipItem
                                m_Item(SeriesIndex).Text = chkP100.Text
                                SeriesIndex = SeriesIndex + 1
                        End Select
                    Next

                    For i = g To m_Item.GetUpperBound(0)
                        SuperToolTip1.Items.Add(m_Item(i))
                    Next


                End If
            End If
            ' Assigning SuperTip replaces the content the controller would otherwise show.
            e.SuperTip = SuperToolTip1
        End If
    End Sub

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()

        If components Is Nothing Then components = New System.ComponentModel.Container()
        ' Hands OnDisposing to a DisposerComponent kept in components, so the handlers are
        ' detached when the control is disposed.
        components.Add(New DisposerComponent(AddressOf OnDisposing))
        Me.grbInsulationThickness.Height = Me.grbLength.Height
        ' Only CheckedChanged handlers are attached here; the KeyUp handlers are first attached by
        ' AdjustSelections.
        AddHandler chkCA.CheckedChanged, AddressOf chkType_CheckedChanged
        AddHandler chkCS.CheckedChanged, AddressOf chkType_CheckedChanged
        AddHandler chkCF.CheckedChanged, AddressOf chkType_CheckedChanged
        AddHandler rbNone.CheckedChanged, AddressOf rbCheckedChanged
        AddHandler rbWith.CheckedChanged, AddressOf rbCheckedChanged
        AddHandler rbNoneWith.CheckedChanged, AddressOf rbCheckedChanged
        AddHandler chk500.CheckedChanged, AddressOf chkLengthCheckedChanged
        AddHandler chk1000.CheckedChanged, AddressOf chkLengthCheckedChanged
        AddHandler chk1500.CheckedChanged, AddressOf chkLengthCheckedChanged
        AddHandler chk2000.CheckedChanged, AddressOf chkLengthCheckedChanged
        AddHandler chkP25.CheckedChanged, AddressOf chkThicknessCheckedChanged
        AddHandler chkP50.CheckedChanged, AddressOf chkThicknessCheckedChanged
        AddHandler chkP100.CheckedChanged, AddressOf chkThicknessCheckedChanged
    End Sub
    ''' <summary>
    ''' Detaches every handler attached in the constructor or in AdjustSelections; each block is
    ''' guarded against a control that is already Nothing.
    ''' </summary>
    Private Sub OnDisposing(ByVal disposing As Boolean)
        If disposing Then
            If chkCA IsNot Nothing Then
                RemoveHandler chkCA.CheckedChanged, AddressOf chkType_CheckedChanged
                RemoveHandler chkCA.KeyUp, AddressOf PressReturnHandler
            End If
            If chkCS IsNot Nothing Then
                RemoveHandler chkCS.CheckedChanged, AddressOf chkType_CheckedChanged
                RemoveHandler chkCS.KeyUp, AddressOf PressReturnHandler
            End If
            If chkCF IsNot Nothing Then
                RemoveHandler chkCF.CheckedChanged, AddressOf chkType_CheckedChanged
                RemoveHandler chkCF.KeyUp, AddressOf PressReturnHandler
            End If

            If rbNone IsNot Nothing Then
                RemoveHandler rbNone.CheckedChanged, AddressOf rbCheckedChanged
                RemoveHandler rbNone.KeyUp, AddressOf PressReturnHandler
            End If
            If rbWith IsNot Nothing Then
                RemoveHandler rbWith.CheckedChanged, AddressOf rbCheckedChanged
                RemoveHandler rbWith.KeyUp, AddressOf PressReturnHandler
            End If
            If rbNoneWith IsNot Nothing Then
                RemoveHandler rbNoneWith.CheckedChanged, AddressOf rbCheckedChanged
                RemoveHandler rbNoneWith.KeyUp, AddressOf PressReturnHandler
            End If

            If chk500 IsNot Nothing Then
                RemoveHandler chk500.CheckedChanged, AddressOf chkLengthCheckedChanged
                RemoveHandler chk500.KeyUp, AddressOf PressReturnHandler
            End If
            If chk1000 IsNot Nothing Then
                RemoveHandler chk1000.CheckedChanged, AddressOf chkLengthCheckedChanged
                RemoveHandler chk1000.KeyUp, AddressOf PressReturnHandler
            End If

            If chk1500 IsNot Nothing Then
                RemoveHandler chk1500.CheckedChanged, AddressOf chkLengthCheckedChanged
                RemoveHandler chk1500.KeyUp, AddressOf PressReturnHandler
            End If

            If chk2000 IsNot Nothing Then
                RemoveHandler chk2000.CheckedChanged, AddressOf chkLengthCheckedChanged
                RemoveHandler chk2000.KeyUp, AddressOf PressReturnHandler
            End If
            If chkP25 IsNot Nothing Then
                RemoveHandler chkP25.CheckedChanged, AddressOf chkThicknessCheckedChanged
                RemoveHandler chkP25.KeyUp, AddressOf PressReturnHandler
            End If
            If chkP50 IsNot Nothing Then
                RemoveHandler chkP50.CheckedChanged, AddressOf chkThicknessCheckedChanged
                RemoveHandler chkP50.KeyUp, AddressOf PressReturnHandler
            End If
            If chkP100 IsNot Nothing Then
                RemoveHandler chkP100.CheckedChanged, AddressOf chkThicknessCheckedChanged
                RemoveHandler chkP100.KeyUp, AddressOf PressReturnHandler
            End If
        End If
    End Sub

    Private Sub PressReturnHandler(sender As Object, e As System.Windows.Forms.KeyEventArgs)
        ' KeyData includes modifier keys, so only a plain Enter without Shift, Ctrl or Alt
        ' confirms the popup.
        If e.KeyData = Keys.Enter Then
            But_OK.PerformClick()
        End If
    End Sub
End Class
