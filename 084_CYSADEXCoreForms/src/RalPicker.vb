' Shows a dialog for choosing a RAL colour through three cascading drop-downs built from an XML
' resource, with a colour swatch, a name label and a gloss level. The first combo lists the
' top-level nodes of that tree, and choosing an entry refills the next combo with that node's
' children. The selection handler keeps the chosen node of each level in shared static storage and
' resolves the final colour number from the third-level node. That number feeds the swatch, the
' localized name and the gloss level. Setting RALNumber from outside runs the cascade in reverse,
' choosing each combo in turn.
Imports CommonServiceLocator
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Data.Models
Imports CYSADEX.DataAccess
Imports System.Resources
Imports Tools

''' <summary>
''' RAL Picker window: small window
''' </summary>
Public Class RalPicker
    Inherits XtraForm

    ''' <summary>
    ''' The series argument is read only when the gloss level is shown, where "DUK" replaces the
    ''' stored gloss value. InitForm must run before RALNumber or ShowOnly are used, because both
    ''' touch controls it creates.
    ''' </summary>
    Sub New(dataRAL As RALLegacy(), dataRALName As RALNameLegacy(), Serie As String)
        ' Runs the private constructor first, so the window style is set before the controls are
        ' built.
        MyClass.New()

        _Serie = Serie
        _dataRAL = dataRAL
        _dataRALName = dataRALName

        InitForm()
        SetupHelp()
    End Sub

    ''' <summary>
    ''' Sets a fixed, non-resizable dialog frame; InitForm later overrides the height with 330.
    ''' </summary>
    Private Sub New()
        Width = 440
        Height = 260
        WindowState = FormWindowState.Normal
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        ControlBox = True
        ShowIcon = False
        ShowInTaskbar = False
        CenterToParent()
        Name = NameOf(RalPicker)
    End Sub

    ''' <summary>
    ''' Holds the number resolved by the selection handler; that handler writes the field directly,
    ''' so setting this property is the only path that calls SetOptions.
    ''' </summary>
    Public Property RALNumber As String
        Get
            Return _RALNumber
        End Get
        Set(value As String)
            _RALNumber = value
            ' Pushes the new number into the three combos, which in turn fires their change
            ' handlers and refreshes swatch and label.
            SetOptions()
        End Set
    End Property
    Private _RALNumber As String

    Public WriteOnly Property DataRAL As RALLegacy()
        Set(ByVal value As RALLegacy())
            _dataRAL = value
        End Set
    End Property

    Public WriteOnly Property DataRALName As RALNameLegacy()
        Set(ByVal value As RALNameLegacy())
            _dataRALName = value
        End Set
    End Property

    Private _Ral As Xml.XmlDocument
    Private _dtRALName As DataTable
    Private _dataRAL As RALLegacy()
    Private _dataRALName As RALNameLegacy()

    Private cmbRal() As ComboBoxEdit

    Private grbInput As GroupControl
    Private lblRALHint As LabelControl
    Private lblRal As LabelControl
    Private pbtCancel As SimpleButton
    Private pnlSpace As Panel
    Private pbtOK As SimpleButton
    Private picRAL As PictureEdit
    Private pnlInput As PanelControl
    Private _Serie As String

    ''' <summary>
    ''' OK stays enabled, so a read-only dialog can still be closed with an OK result.
    ''' </summary>
    Public WriteOnly Property ShowOnly() As Boolean
        Set(ByVal Value As Boolean)
            For i = 0 To cmbRal.Length - 1
                cmbRal(i).Enabled = Not Value
            Next
            pbtCancel.Enabled = Not Value
        End Set
    End Property

    ''' <summary>
    ''' Docking depends on the order of BringToFront calls: the bottom bar is placed before the
    ''' filling group, so the group takes only the space above it.
    ''' </summary>
    Private Sub InitForm()
        Dim TheTrans = ServiceLocator.Current.GetInstance(Of ITranslatingService)
        Text = TheTrans.Translate("Select the RAL-CLASSIC Color number")

        Me.Padding = New Padding(5)
        Me.Margin = New Padding(5)

        Me.Height = 330
        Dim ButtomBar = New PanelControl()
        With ButtomBar
            .Parent = Me
            .Dock = DockStyle.Bottom
            .Height = 50
            .BorderStyle = BorderStyles.NoBorder
            .Padding = New Padding(5, 15, 0, 5)
            .Margin = New Padding(5)
            .BringToFront()
        End With

        pbtCancel = New SimpleButton
        With pbtCancel
            .Parent = ButtomBar
            .Width = 90
            .Dock = DockStyle.Right
            .BringToFront()
            .Text = TheTrans.Translate("Cancel")
            .Name = "pbtCancel"
        End With

        pnlSpace = New Panel()
        With pnlSpace
            .Parent = ButtomBar
            .Width = 10
            .Dock = DockStyle.Right
            .BringToFront()
            .Name = "pnlSpace"
        End With

        pbtOK = New SimpleButton()
        With pbtOK
            .Parent = ButtomBar
            .Width = 90
            .Dock = DockStyle.Right
            .BringToFront()
            .Text = TheTrans.Translate("OK")
            .Name = "pbtOK"
        End With

        grbInput = New DevExpress.XtraEditors.GroupControl
        With grbInput
            .Parent = Me
            .Padding = New Padding(5)
            .Margin = New Padding(5)
            .Dock = DockStyle.Fill
            .BringToFront()
            .Text = TheTrans.Translate("Powder-coated to RAL" & ChrW(&H2026))
            .Name = "grbInput"
        End With

        pnlInput = New PanelControl()
        With pnlInput
            .Parent = grbInput
            .Dock = DockStyle.Top
            .Height = 40
            .Name = "pnlInput"
        End With

        ' Three combos, one per level of the XML tree; the first is sized to roughly a quarter of
        ' the panel and the others to half of that.
        ReDim cmbRal(2)
        For i = 0 To 2
            cmbRal(i) = New ComboBoxEdit()
            With cmbRal(i)
                .Properties.TextEditStyle = TextEditStyles.DisableTextEditor
                .LookAndFeel.SetDefaultStyle()
                .Parent = pnlInput
                ' Centres each combo vertically inside the 40-pixel input panel.
                .Top = ((.Parent.ClientSize.Height) - .Height) \ 2
                If i = 0 Then
                    .Left = cLeft
                    .Width = (.Parent.DisplayRectangle.Width - 5 * cLeft) \ 4 - 3
                End If
                If i > 0 Then
                    ' Each later combo starts half a cLeft gap to the right of the one before it.
                    .Left = cmbRal(i - 1).Right + cLeft \ 2
                    .Width = cmbRal(0).Width \ 2
                End If
                .Name = "cmbRal" & CStr(i)
            End With
        Next i

        lblRal = New LabelControl
        With lblRal
            .Parent = pnlInput
            .Dock = DockStyle.None
            .Width = cmbRal(2).Right + cLeft
            .Left = 210
            .Top = 7
            .BorderStyle = BorderStyles.NoBorder
            .AutoSize = True
            .Text = "= RAL"
            .AutoSizeMode = LabelAutoSizeMode.Horizontal
            .Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Default
            .Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
            .Name = "lblRal"
        End With

        lblRALHint = New LabelControl
        With lblRALHint
            .Parent = grbInput
            .Dock = DockStyle.Bottom
            .Text = TheTrans.Translate("CAUTION! We would like to draw your attention to the fact that the colour representation on monitors is only an approximation of the actual colour shades saved as paint samples. Neither the quality of the existing software nor the available hardware are to blame for this fact.")
            .AutoSizeMode = LabelAutoSizeMode.Vertical
            .BringToFront()
        End With

        picRAL = New PictureEdit
        With picRAL
            .Parent = grbInput
            .Dock = DockStyle.Fill
            .BringToFront()
            .BorderStyle = BorderStyles.Default
            .Properties.NullText = " "
        End With

        '--- Add events Process MOUSE and KeyBoard
        AddHandler pbtOK.Click, AddressOf pbtOK_Click
        ' Both buttons share one handler, which tells them apart by the sender.
        AddHandler pbtCancel.Click, AddressOf pbtOK_Click
        For i = 0 To 2
            AddHandler cmbRal(i).SelectedIndexChanged, AddressOf cmbRal_SelectedIndexChanged
            AddHandler cmbRal(i).KeyDown, AddressOf cmbRal_KeyDown
        Next i
        ' Escape and Enter map to Cancel and OK through these form properties.
        Me.CancelButton = pbtCancel
        Me.AcceptButton = pbtOK
        '--- End Add
        _Ral = OpenRALTable()
        For Each Value In _Ral.FirstChild.ChildNodes
            ' Node names are shown with a space after each "L" and a trailing "..", which the
            ' selection handler strips again before matching.
            cmbRal(0).Properties.Items.Add(CType(Value, Xml.XmlNode).Name.Replace("L", "L ") & "..")
        Next

        ' Selecting the first entry fires the change handler, which fills the second and third
        ' combos and draws the first colour.
        cmbRal(0).SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' Parses the embedded ral resource into a new document on every call.
    ''' </summary>
    Public Function OpenRALTable() As Xml.XmlDocument
        Dim oXML As New Xml.XmlDocument()
        Dim TXML As String = My.Resources.ral
        oXML.LoadXml(TXML)
        Return oXML
    End Function

    Private Sub SetOptions()
        Dim tstr As String
        ' Uses the last four characters: the first two are searched in the first combo, the third
        ' in the second and the fourth in the third.
        Dim s = _RALNumber.Substring(_RALNumber.Length - 4, 4)
        tstr = s(0) & s(1)
        Dim indx As Integer
        For indx = 0 To cmbRal(0).Properties.Items.Count - 1
            If cmbRal(0).Properties.Items.Item(indx).ToString.IndexOf(tstr) > -1 Then
                Exit For
            End If
        Next indx
        ' This assignment refills the second combo through the change handler, so the search below
        ' must run after it, and the third search after the second.
        cmbRal(0).SelectedIndex = indx
        '-----------------------------------------------
        tstr = s(2)
        For indx = 0 To cmbRal(1).Properties.Items.Count - 1
            If cmbRal(1).Properties.Items.Item(indx).ToString.IndexOf(tstr) > -1 Then
                Exit For
            End If
        Next indx
        cmbRal(1).SelectedIndex = indx
        '---------------------------------------------------
        tstr = s(3)
        For indx = 0 To cmbRal(2).Properties.Items.Count - 1
            If cmbRal(2).Properties.Items.Item(indx).ToString.IndexOf(tstr) > -1 Then
                Exit For
            End If
        Next indx
        cmbRal(2).SelectedIndex = indx
    End Sub
    ' ------------------------------------
    Private Sub SetupHelp()
    End Sub
    ''' <summary>
    ''' Lets Up and Down move past the first or last entry of a combo into the previous or next
    ''' group of a higher combo, so arrow keys step through all colours in order.
    ''' </summary>
    Private Sub cmbRal_KeyDown(sender As System.Object, e As KeyEventArgs)
        Dim lcmb = DirectCast(sender, ComboBoxEdit)
        Dim lcmbIndx As Integer = Array.IndexOf(cmbRal, lcmb)
        Select Case e.KeyCode
            Case Keys.Up ' 38 '&H26
                Select Case lcmbIndx
                    Case 0
                    Case 1
                        ' Up at the first entry of the second combo moves the first combo back one
                        ' entry and jumps to the last entry of the refilled list; Handled stops
                        ' the default key action.
                        If cmbRal(1).SelectedIndex = 0 AndAlso cmbRal(0).SelectedIndex > 0 Then
                            cmbRal(0).SelectedIndex -= 1
                            cmbRal(1).SelectedIndex = cmbRal(1).Properties.Items.Count - 1
                            e.Handled = True
                        End If
                    Case 2
                        ' From the third combo the step goes to the second combo, or to the first
                        ' when the second is already at its start; in both cases the lower lists
                        ' end on their last entries.
                        If cmbRal(2).SelectedIndex = 0 Then
                            If cmbRal(1).SelectedIndex > 0 Then
                                cmbRal(1).SelectedIndex -= 1
                                cmbRal(2).SelectedIndex = cmbRal(2).Properties.Items.Count - 1
                            Else
                                If cmbRal(0).SelectedIndex > 0 Then
                                    cmbRal(0).SelectedIndex -= 1
                                    cmbRal(1).SelectedIndex = cmbRal(1).Properties.Items.Count - 1
                                    cmbRal(2).SelectedIndex = cmbRal(2).Properties.Items.Count - 1
                                End If
                            End If
                            e.Handled = True
                        End If
                End Select
            Case Keys.Down '40 '&H28
                Select Case lcmbIndx
                    Case 0
                    Case 1
                        ' Stepping the first combo forward is enough, because its change handler
                        ' resets the second combo to index 0.
                        If cmbRal(1).SelectedIndex = cmbRal(1).Properties.Items.Count - 1 AndAlso _
                            cmbRal(0).SelectedIndex < cmbRal(0).Properties.Items.Count - 1 Then
                            cmbRal(0).SelectedIndex += 1
                            e.Handled = True
                        End If
                    Case 2
                        If cmbRal(2).SelectedIndex = cmbRal(2).Properties.Items.Count - 1 Then
                            If cmbRal(1).SelectedIndex < cmbRal(1).Properties.Items.Count - 1 Then
                                cmbRal(1).SelectedIndex += 1
                            Else
                                If cmbRal(0).SelectedIndex < cmbRal(0).Properties.Items.Count - 1 Then
                                    cmbRal(0).SelectedIndex += 1
                                End If

                            End If
                            e.Handled = True
                        End If

                End Select
        End Select
    End Sub
    ''' <summary>
    ''' Each level looks up its node among the children of the node chosen one level higher, refills
    ''' the combo below it, and finally reads the colour number from the third-level node.
    ''' </summary>
    Private Sub cmbRal_SelectedIndexChanged(sender As System.Object, e As System.EventArgs)
        ' Static, so the chosen nodes survive between calls; cases 1 and 2 depend on cx(0) and
        ' cx(1) set by earlier calls.
        Static cx(2) As Xml.XmlNode
        Dim lcmb As ComboBoxEdit = DirectCast(sender, ComboBoxEdit)
        Dim lcmbIndx As Integer = Array.IndexOf(cmbRal, lcmb)

        ' Undoes the display formatting: for example "RAL 1.." becomes "RAL1", which matches the
        ' node name.
        Dim Rest = lcmb.Text.Replace(" ", "").TrimEnd(CType(".", Char))
        Select Case lcmbIndx
            Case 0 '----------------------------------------------------------------------
                For Each VXML As Xml.XmlNode In _Ral.FirstChild.ChildNodes
                    cx(0) = VXML
                    If cx(0).Name = Rest Then
                        Exit For
                    End If
                Next
                cmbRal(1).Properties.Items.Clear()
                For Each VXML As Xml.XmlNode In cx(0).ChildNodes
                    cx(1) = VXML
                    cmbRal(1).Properties.Items.Add(cx(1).Name.Substring(1))
                Next
                ' Resetting to -1 before 0 makes sure the change event fires even when index 0 was
                ' already selected.
                cmbRal(1).SelectedIndex = -1
                cmbRal(1).SelectedIndex = 0
            Case 1 '-----------------------------------------------------------------------
                For Each VXML As Xml.XmlNode In cx(0).ChildNodes
                    cx(1) = VXML
                    ' Lower-level node names carry an "R" prefix that Substring(1) removes for
                    ' display, so it is added back for the match.
                    If cx(1).Name = "R" & Rest Then
                        Exit For
                    End If
                Next
                cmbRal(2).Properties.Items.Clear()
                For Each VXML As Xml.XmlNode In cx(1).ChildNodes
                    cx(2) = VXML
                    cmbRal(2).Properties.Items.Add(cx(2).Name.Substring(1))
                Next
                cmbRal(2).SelectedIndex = -1
                cmbRal(2).SelectedIndex = 0
            Case 2
                For Each VXML As Xml.XmlNode In cx(1).ChildNodes
                    cx(2) = VXML
                    If cx(2).Name = "R" & Rest Then
                        Exit For
                    End If

                Next
        End Select
        ' The second attribute of the third-level node holds the colour number shown and returned
        ' through RALNumber.
        _RALNumber = cx(2).Attributes(1).InnerText
        Dim settingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)
        Dim trans = ServiceLocator.Current.GetInstance(Of ITranslatingService)

        ' The legacy record supplies the sRGB components for the swatch and the stored gloss
        ' value.
        Dim ral_legacy = Tools.Zalnero.GetLegacy_RAL(_RALNumber)
        picRAL.BackColor = Color.FromArgb(255, ral_legacy.sRGB_R, ral_legacy.sRGB_G, ral_legacy.sRGB_B)

        Dim glossLevel As String
        ' These two numbers always use the stored gloss; for other numbers the "DUK" series shows
        ' 80.
        If {"RAL 9006", "RAL 9010"}.Contains(_RALNumber) Then
            glossLevel = CStr(ral_legacy.GlossLevel)
        Else
            Select Case _Serie
                Case "DUK"
                    glossLevel = "80"
                Case Else
                    glossLevel = CStr(ral_legacy.GlossLevel)
            End Select
        End If
        ' Label layout: number, localized name in brackets, then on a new line the translated
        ' "Gloss level" and its value.
        lblRal.Text = String.Format("{0} ({1}){2}{3} {4}", _RALNumber, GetLocalizedRALName(_RALNumber, settingsService.GetSettings(Of SettingsUnitsData)(Nothing).Language), Environment.NewLine, trans.Translate("Gloss level"), glossLevel)

    End Sub

    ''' <summary>
    ''' Setting DialogResult and then calling Close returns the chosen result to a ShowDialog
    ''' caller.
    ''' </summary>
    Private Sub pbtOK_Click(ByVal Sender As System.Object, ByVal e As System.EventArgs)
        Select Case True
            Case CType(Sender, SimpleButton) Is pbtOK
                DialogResult = DialogResult.OK
            Case CType(Sender, SimpleButton) Is pbtCancel
                DialogResult = DialogResult.Cancel
        End Select
        Me.Close()
    End Sub
    ''' <summary>
    ''' Falls back to the English name when the requested language has none, and to an empty string
    ''' when neither exists.
    ''' </summary>
    Private Function GetLocalizedRALName(ByVal RALNumber As String, ByVal language As String) As String
        Dim legacy_ral_name = Zalnero.GetLegacy_RALName(RALNumber, language)
        If legacy_ral_name Is Nothing Then
            legacy_ral_name = Zalnero.GetLegacy_RALName(RALNumber, "English")
        End If

        If legacy_ral_name IsNot Nothing Then
            Return legacy_ral_name.Name
        Else
            Return String.Empty
        End If
    End Function
End Class
