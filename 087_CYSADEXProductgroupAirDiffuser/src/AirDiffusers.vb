' Drives the product page of an air diffuser. It builds the input, result and acoustic controls
' for the diffuser's product group, binds them to the AirDiffusersData object, recomputes
' aerodynamic and acoustic results, and edits the order code through dialogs. Set-up runs for a
' group in the order Init_FormLayout, input controls, result controls, captions, data binding,
' then UpdateDataDependences. After that most user edits (input field, check box, combo, radio
' button, order-code or accessory button) write into the product data and call UpdateControls.
' UpdateControls sums up the input fields' cancel flags, runs CalculateDP and then the group's
' Calculate methods, and refreshes the bindings. The control arrays txtInputField, lblResult,
' lblResultValue and BindX are shared by index across these methods, so an index means the same
' field or result row in every one of them.
Imports CommonServiceLocator
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid
Imports CYSADEX.Core
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core.Forms.Controls
Imports CYSADEX.Core.Forms.SharedObjects.XtraGrid
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports Tools.Interchange
Imports Tools.Interchange.OrderCode
Imports Tools.Zalnero

Partial Public Class AirDiffusers : Inherits clsAirDiffusersBase
  ''' <summary>
  ''' Accessory key of the DLQL blanking plates. The order code keeps the plate count under this
  ''' key, and both the button caption and the plate dialog read and write the count through it.
  ''' </summary>
  Const KeyDLQLAccessories = "DLQL-AB"

  ''' <summary>
  ''' Label shown in place of the acoustic tabs when no list has data. CalculateDP disposes the
  ''' previous one and makes a new one on each run, so at most one exists at a time.
  ''' </summary>
  Private _acousticRequestLabel As Label

  ''' <summary>
  ''' Operation of a jet nozzle (cooling, heating, isothermal); its items follow CoolHeatOperation.
  ''' </summary>
  Private WithEvents cmbCoolHeatOperation As ComboBoxEdit

  ''' <summary>
  ''' Icon that the host shows for this product page, taken from the resources.
  ''' </summary>
  Public Overrides ReadOnly Property Thumb() As System.Drawing.Bitmap
    Get
      Return My.Resources.AD_16
    End Get
  End Property

  ''' <summary>
  ''' Reads the base class's product data as AirDiffusersData. The implicit conversion throws if the
  ''' base object is of another type, so every member below that uses this property relies on that
  ''' type.
  ''' </summary>
  Private ReadOnly Property ProductDataObject() As Data.AirDiffusersData
    Get
      Return MyBase.ProductDataObject
    End Get
  End Property

  ''' <summary>
  ''' Caption of the accessory button. For DLQL with 3 plates it is "3 x DLQL-AB / ", then the
  ''' air-direction part and, when shortcuts are shown, " (&amp;T)"; with no plates it is the
  ''' translated prompt to select blanking plates. For VSD35/50 with length 1200 and active length
  ''' 1000 it is "1000"; with equal lengths it is the translated "decrease". Other series get
  ''' Nothing.
  ''' </summary>
  Friend Function AccessoriesText() As String
    Dim ordercode = ProductDataObject.OrderCode
    Dim serie = ordercode.Serie
    Dim keyboardShortCutPart As String = String.Empty

    ' The "&T" mnemonic is added only when the shortcut settings ask for it. The VSD active-length
    ' caption never carries it.
    If ServiceLocator.Current.GetInstance(Of ISettingsService)().GetSettings(Of SettingsShortCutsData)(Nothing).DisplayAccessoryButtonShortcuts.Value Then
      keyboardShortCutPart = " (&T)"
    End If

    If serie = "DLQL" Then
      Dim airdirection As String = ordercode.Part(eOrderCodePart.eAirdirection).ToString()
      Dim countAccessories = ordercode.Accessories(KeyDLQLAccessories)

      If countAccessories = 0 Then
        Return ServiceLocator.Current.GetInstance(Of ITranslatingService)().Translate("Select blanking plates")
      Else
        Return $"{countAccessories} x {KeyDLQLAccessories} / {airdirection}{keyboardShortCutPart}"
      End If
    End If

    If serie = "VSD35" OrElse serie = "VSD50" Then
      ' The VSD branch needs Length and ActiveLength, so the order code is converted to
      ' AirDiffusersOrdercode; CType throws if it is of another type.
      Dim ord = CType(ProductDataObject.OrderCode, Data.AirDiffusersOrdercode)

      ' The lengths are doubles, so they are compared with a 0.001 tolerance rather than for
      ' equality.
      If Math.Abs(ord.Length - ord.ActiveLength) > 0.001 Then
        Return $"{ord.ActiveLength}"
      Else
        Return $"{ServiceLocator.Current.GetInstance(Of ITranslatingService)().Translate("decrease")}{keyboardShortCutPart}"
      End If

    End If

    Return Nothing
  End Function

  ''' <summary>
  ''' Makes the accessory button on the first call, with an untranslated "decrease" caption.
  ''' RefreshAccessoriesButtonsText then overwrites that caption for DLQL and VSD35/50; for other
  ''' series the first caption stays. Later calls return the same button.
  ''' </summary>
  Public Function GetAccessoryControl() As Control
    If _accessoryButton Is Nothing Then
      Dim keyboardShortCutPart As String = String.Empty

      If ServiceLocator.Current.GetInstance(Of ISettingsService)().GetSettings(Of SettingsShortCutsData)(Nothing).DisplayAccessoryButtonShortcuts.Value Then
        keyboardShortCutPart = " (&T)"
      End If

      _accessoryButton = New SimpleButton()
      _accessoryButton.Text = "decrease" & keyboardShortCutPart
    End If

    RefreshAccessoriesButtonsText()

    Return _accessoryButton
  End Function

  ''' <summary>
  ''' Looks up the project item to learn whether it is in wizard mode; the flag is False when the
  ''' item is not found. It then opens the dialog that fits the series. Other series do nothing on a
  ''' click.
  ''' </summary>
  Public Sub AccessoryButtonClick(sender As Object, e As EventArgs) Handles _accessoryButton.Click
    Dim projectItem = ServiceLocator.Current.GetInstance(Of IProjectService)().GetItemById(DirectCast(ProductDataObject, IIdentifiable).Id)
    Dim isWizardMode As Boolean = If(projectItem IsNot Nothing, projectItem.IsWizardMode, False)
    Dim ordercode = ProductDataObject.OrderCode
    Dim serie = ordercode.Serie

    If serie = "DLQL" Then
      ShowDlqlAccessoriesOrderCodeOptionDialog(isWizardMode)
      Return
    End If

    If serie = "VSD35" OrElse serie = "VSD50" Then
      ShowVsdOrderCodeExtensionOptionDialog(isWizardMode)
      Return
    End If
  End Sub

  ''' <summary>
  ''' Option dialog of the DLQL blanking plates: the accessory code DLQL-AB carries the current
  ''' plate count; on OK its count becomes the accessory of the order code.
  ''' </summary>
  Private Sub ShowDlqlAccessoriesOrderCodeOptionDialog(ByVal isWizardMode As Boolean)
    Dim ordercode = ProductDataObject.AirDiffusersOrdercode
    ' The dialog edits a separate code built from three parts: the accessory key, the current
    ' plate count as text and the size part of the product's code. The product's code therefore
    ' stays untouched until OK.
    Dim plates As New Data.AirDiffusersOrdercode(New String() {KeyDLQLAccessories, ordercode.Accessories(KeyDLQLAccessories).ToString(), ordercode.Part(eOrderCodePart.Sizes_Formats)})
    Using frmOC As New frmAirDiffusersOrderCode(eOrderCodePart.General)
      frmOC.Ordercode(True) = plates
      frmOC.IsWizardItem = isWizardMode
      frmOC.DeleteWizardData = AddressOf Ask_DeleteWizardData
      ' The options come from the plate code's series and the general part that the form edits,
      ' not from the product's own series.
      frmOC.dtOptions = Global.Tools.Zalnero.GetOrdercodeOptions(plates.Serie, eOrderCodePart.General).ToArray()
      If frmOC.ShowDialog() = DialogResult.OK Then
        ' The new count is the third '-'-separated piece of the returned general part. Fewer than
        ' three pieces raise an index error, and a piece that is not a whole number makes CInt
        ' throw.
        ordercode.Accessories(KeyDLQLAccessories) = CInt(frmOC.Ordercode(False).Part(eOrderCodePart.General).Split("-"c)(2))
        ' Only after OK is the change published and the page recomputed.
        AccessoriesChanged(ordercode)
      End If
    End Using
  End Sub

  ''' <summary>
  ''' Option dialog of the VSD35/50 front: a VSDfront code is built from the front extension
  ''' (adjustment, length x active length x offsets, cover sheet); on OK its values become the
  ''' extension of the order code.
  ''' </summary>
  Private Sub ShowVsdOrderCodeExtensionOptionDialog(ByVal isWizardMode As Boolean)
    Dim ordercode = ProductDataObject.AirDiffusersOrdercode
    ' The front extension must hold at least three '/'-separated pieces, in the order adjustment,
    ' sizes, cover sheet. For example, "a/b/c" puts "a" into Adjustment, "b" into the sizes part
    ' and "c" into the cover sheet.
    Dim extension As String() = ordercode.FrontOrdercodeExtension.Split("/"c)
    ' The dialog edits a separate VSDfront code, so the product's code changes only on OK.
    Dim front As New Data.AirDiffusersOrdercode("VSDfront")
    front.Adjustment = extension(0)
    front.Part(eOrderCodePart.Sizes_Formats) = extension(1)
    front.Part(eOrderCodePart.CoverSheet) = extension(2)
    Using frmOC As New frmAirDiffusersOrderCode(eOrderCodePart.General)
      frmOC.Ordercode(True) = front
      frmOC.IsWizardItem = isWizardMode
      frmOC.DeleteWizardData = AddressOf Ask_DeleteWizardData
      frmOC.dtOptions = Global.Tools.Zalnero.GetOrdercodeOptions(front.Serie, eOrderCodePart.General).ToArray()
      If frmOC.ShowDialog() = DialogResult.OK Then
        Dim result = CType(frmOC.Ordercode(False), Data.AirDiffusersOrdercode)
        ' The pieces are joined back in the same order as they were read, so they round-trip.
        ' UpdateFront is called on the product's code before AccessoriesChanged publishes it.
        ordercode.FrontOrdercodeExtension = String.Join("/", result.Adjustment, result.Part(eOrderCodePart.Sizes_Formats), result.Part(eOrderCodePart.CoverSheet))
        ordercode.UpdateFront()
        AccessoriesChanged(ordercode)
      End If
    End Using
  End Sub

  ''' <summary>
  ''' Shared tail of both accessory dialogs. It marks the item dirty, publishes a product-data
  ''' change and an order-code change (the same code as old and new), refreshes the button caption
  ''' and prices, and recomputes the page through UpdateControls.
  ''' </summary>
  Private Sub AccessoriesChanged(ByVal ordercode As IOrdercodeBase)
    SetDirtyFlag()
    SendProductDataChangedEvent(ProductDataObject, Nothing)
    SendOrderCodeChangedEvent(ordercode, ordercode)
    RefreshAccessoriesButtonsText()
    UpdateControls()
  End Sub

  ''' <summary>
  ''' Does nothing until GetAccessoryControl has made the button. Only DLQL and VSD35/50 get a new
  ''' caption and a price update, which keeps AccessoriesText from putting Nothing onto the button.
  ''' </summary>
  Private Sub RefreshAccessoriesButtonsText()
    If Me._accessoryButton Is Nothing Then
      Return
    End If

    Dim ordercode = Me.ProductDataObject.OrderCode

    Select Case ordercode.Serie
      Case "DLQL", "VSD35", "VSD50"
        Dim usedAccessory = Me.AccessoriesText()
        Me._accessoryButton.Text = usedAccessory
        Me.UpdatePrices()
    End Select
  End Sub

  ''' <summary>
  ''' Docks the page into its parent and builds its controls for the product type through InitForm.
  ''' DiffuserType is set to the product type only after InitForm. The Init_ComfortDiffuser_*
  ''' methods return at once when their group equals DiffuserType.
  ''' </summary>
  Sub CreateAirDiffuserObject(ByVal parent As Control)
    With Me
      .Parent = parent
      .Dock = DockStyle.Fill
      .ForeColor = System.Drawing.Color.FromKnownColor(KnownColor.ControlText)
      InitForm(ProductDataObject.AirDiffusersOrdercode.ProductType)
      ' User painting, painting only in WM_PAINT and double buffering reduce flicker when the page
      ' redraws. ResizeRedraw repaints the whole page on every resize.
      Me.SetStyle(ControlStyles.UserPaint, True)
      Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
      Me.SetStyle(ControlStyles.DoubleBuffer, True)
      Me.SetStyle(ControlStyles.ResizeRedraw, True)
      .Name = "AirDiffusers"
      DiffuserType = ProductDataObject.AirDiffusersOrdercode.ProductType
    End With
  End Sub

  Public Overrides Sub Init(ByVal parent As Control)
    CreateAirDiffuserObject(parent)
  End Sub

  ''' <summary>
  ''' A change of units reformats all bound values through UpdateControls. The ceiling picture is
  ''' repainted too when it exists.
  ''' </summary>
  Public Overrides Sub UnitsChanged()
    UpdateControls()
    If picCeiling IsNot Nothing Then picCeiling.Invalidate()
  End Sub

  ''' <summary>
  ''' Recomputes and redraws the results. Any enabled input field whose Cancel is set turns
  ''' ProductDataObject.Cancel on, and then all result values are blanked instead of computed.
  ''' Volume-flow fields also take their limits from the product's Volumeflow. The acoustics run
  ''' first in CalculateDP, which also sets AirDirection; only then do the aerodynamic Calculate
  ''' methods run, and their supply-air guard reads that AirDirection.
  ''' </summary>
  Public Overrides Sub UpdateControls()
    Dim ordercode = ProductDataObject.OrderCode
    ' Cancel is reset first so that an input error the user has since cleared does not carry over
    ' from the last run.
    ProductDataObject.Cancel = False
    ' Slots of txtInputField that the product group does not create stay Nothing, hence the
    ' Nothing checks.
    For Each ctl As InputField In txtInputField

      If ctl Is Nothing = False Then
        If ctl.Cancel And ctl.Enabled Then ProductDataObject.Cancel = True

        ' Only fields with a non-empty Range get limits, and of these only volume-flow fields are
        ' set here.
        If ctl Is Nothing = False AndAlso ctl.Range.ToString() <> String.Empty Then
          Select Case ctl.Application
            Case clsUnits.eUnit.eVolumeflow
              ctl.MinValue = ProductDataObject.Volumeflow.MinValue
              ctl.MaxValue = ProductDataObject.Volumeflow.MaxValue
          End Select
        End If
      End If
    Next

    ' Must run before the Calculate methods below, because it sets the AirDirection that their
    ' supply-air guard checks.
    Call CalculateDP()

    ' Extract air applies when the order code says so or the extract tab is selected. It disables
    ' the distance and temperature inputs (groups 2 and 3) and hides the aerodynamic results, but
    ' never for AirDiffPendant; AIRNAMIC special codes keep the inputs enabled. Otherwise both
    ' groups are enabled again, and the results show only when aerodynamic data exist.
    If (ProductDataObject.AirDiffusersOrdercode.Airdirection = Global.Tools.Zalnero.eAirDirection.eAirExtract Or TabAcoustic.SelectedTabPage Is TabExtractAir) AndAlso ProductDataObject.AirDiffusersOrdercode.ProductType <> eProductGroupType.AirDiffPendant Then
      If ProductDataObject.SpezialOrderCode.StartsWith("AIRNAMIC") = False Then
        ChangeStateOfInputControlsForExtractAir(2, False)
        ChangeStateOfInputControlsForExtractAir(3, False)
      End If
      tlpComfortDiffuser(2).Visible = False
    Else
      ChangeStateOfInputControlsForExtractAir(2, True)
      ChangeStateOfInputControlsForExtractAir(3, True)
      tlpComfortDiffuser(2).Visible = ProductDataObject.AreAeroDynamicalDataAvailable
    End If

    If ProductDataObject.Cancel = False Then
      With ProductDataObject
        Select Case .AirDiffusersOrdercode.ProductType
          Case eProductGroupType.eFloorSeries
            ' Floor-series results are handled only for a full unit. For a front-only code nothing
            ' is calculated or changed here.
            If ProductDataObject.AirDiffusersOrdercode.IsFrontOnly = False Then
              lblResultValue(4).Visible = False
              ' With option WS, rows 2 and 3 are hidden and row 5 is shown; without WS it is the
              ' reverse.
              Dim bQ = ordercode.Query("WS", eOrderCodePart.eOptions)
              lblResult(2).Visible = bQ = False
              lblEqualSign(2).Visible = bQ = False
              lblResultDimension(2).Visible = bQ = False
              lblResult(3).Visible = bQ = False
              lblEqualSign(3).Visible = bQ = False
              lblResultDimension(3).Visible = bQ = False
              lblResult(5).Visible = bQ = True
              lblEqualSign(5).Visible = bQ
              lblResultDimension(5).Visible = bQ

              ' With WS and DeltaT 4, only value 5 shows and it is computed by CalculateH1Max.
              ' With DeltaT 0, values 0 and 1 show and the values at h1 are computed.
              If ordercode.Query("WS", eOrderCodePart.eOptions) = True Then
                If .DeltaT.Value > 0 Then
                  lblResultValue(0).Visible = False
                  lblResultValue(1).Visible = False
                  lblResultValue(2).Visible = False
                  lblResultValue(3).Visible = False
                  lblResultValue(5).Visible = True
                  Call CalculateH1Max()
                Else
                  lblResultValue(0).Visible = True
                  lblResultValue(1).Visible = True
                  lblResultValue(2).Visible = False
                  lblResultValue(3).Visible = False
                  lblResultValue(5).Visible = False
                  Call CalculateVH1()
                  Call CalculateDT()
                End If
              Else
                ' Without WS, options HR or HL choose a pair of rows by the blowing direction:
                ' standard shows rows 0 and 1, reversed shows rows 2 and 3. A code with neither
                ' option shows all four rows.
                bQ = ordercode.Query("HR", eOrderCodePart.eOptions) Or ordercode.Query("HL", eOrderCodePart.eOptions)
                If bQ = True Then
                  Select Case ProductDataObject.BlowingToVSD
                    Case eBlowingToVSD.eStandard
                      lblResultValue(0).Visible = True
                      lblResultValue(1).Visible = True
                      lblResultValue(2).Visible = False
                      lblResultValue(3).Visible = False
                    Case eBlowingToVSD.eReversed
                      lblResultValue(0).Visible = False
                      lblResultValue(1).Visible = False
                      lblResultValue(2).Visible = True
                      lblResultValue(3).Visible = True
                  End Select
                Else
                  lblResultValue(0).Visible = True
                  lblResultValue(1).Visible = True
                  lblResultValue(2).Visible = True
                  lblResultValue(3).Visible = True
                  lblResultValue(5).Visible = False
                End If
                Call CalculateVH1()
                Call CalculateVL()
                Call CalculateDT()
              End If
            End If
          ' Comfort diffusers and grilles compute velocity and temperature difference at h1 and at
          ' l. Grilles also compute LMax from the heating temperature difference.
          Case eProductGroupType.eComfortDiffuser,
             eProductGroupType.eComfortDiffuserVertical
            Call CalculateVH1()
            Call CalculateVL()
            Call CalculateDT()
          Case eProductGroupType.eGrill
            Call CalculateVH1()
            Call CalculateVL()
            Call CalculateDT()
            Call CalculateLMax()
          ' Air grilles take all their results from one grille calculation. AirDiffPendant has no
          ' case here; its results come from CalculateNozzles in CalculateDP.
          Case eProductGroupType.eAirGrill
            Call CalculateGrill()
        End Select

        ' ResetBindings pushes the new values to every bound label. Layout is suspended so the
        ' labels are laid out once, afterwards.
        If ComfortDiffuser_Binding IsNot Nothing Then
          SuspendLayout()
          ComfortDiffuser_Binding.ResetBindings(False)
          ResumeLayout(True)
        End If
      End With
    Else
      ' With a cancelled input every result value is blanked rather than left showing stale
      ' numbers.
      For Each ctl As Control In lblResultValue
        ctl.Text = ""
      Next
    End If
    ' Keeps the accessory caption and price in step with the recomputed product.
    RefreshAccessoriesButtonsText()
  End Sub

  ''' <summary>
  ''' Fills the acoustic results and derives the air direction from them. With Calculate set and a
  ''' non-empty DPKey, AirDiffPendant computes through CalculateNozzles, and other products take six
  ''' slots of pressure drop, LWA and NC: slots 0 to 2 are supply air and 3 to 5 extract air, as
  ''' LoadList reads them. When Calculate is False, Key stays empty, so the method always takes the
  ''' no-data branch below.
  ''' </summary>
  Protected Overridable Sub CalculateDP(Optional ByVal Calculate As Boolean = True)
    Dim Key As String = String.Empty
    Dim tabPages() As ListView = {}
    Dim Acoustic As [Lib].CalculateAcoustics.AcousticResultStructure
    Dim L = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
    Dim i As Integer

    If Calculate = True Then
      Key = ProductDataObject.AirDiffusersOrdercode.DPKey
      If Key.Length > 0 AndAlso ProductDataObject.AirDiffusersOrdercode.ProductType = eProductGroupType.AirDiffPendant Then
        ProductDataObject.CalculateNozzles()
      ElseIf Key.Length > 0 Then
        Acoustic = [Lib].CalculateAcoustics.CalculateSeriesResult(ProductDataObject.AirDiffusersOrdercode.LTKey,
                    Key,
                    ProductDataObject.Volumeflow.Value,
                    1, 0, 0, 1)

        With ProductDataObject

          ' The six slots are copied one to one. For example, Dp(4) is what the extract list shows
          ' in its second value column.
          For i = 0 To 5
            .Dp(i) = Acoustic.PressureDrop(i)
            .LWA(i) = Acoustic.LWA(i)
            .NC(i) = Acoustic.NoiseCriterion(i)
          Next
        End With
      End If
    End If

    ' Request label 0 doubles as the message when there is no key. It is moved onto the acoustic
    ' group, enlarged to 24 points and shows a translated text; series VD gets the text about
    ' installation dependence.
    lblRequest(0).Visible = Key.Length = 0  ' no acoustic data?
    If Key.Length = 0 Then
      Dim p As String = String.Empty
      Select Case ProductDataObject.OrderCode.Serie
        Case "VD"
          p = "Acoustic data depends on the installation." 'No accustic data for this combination
        Case Else
          p = "Acoustic data not available" 'No accustic data for this combination
      End Select
      With lblRequest(0)
        .Parent = grbResults(1)
        .Dock = DockStyle.Fill
        .BringToFront()
        ' A new Font is made only when the size differs, so repeated runs do not keep creating
        ' fonts.
        If .Font.Size <> 24 Then .Font = New Font(.Font.Name, 24)
        .TextAlign = ContentAlignment.TopCenter
        .Text = L.Translate(p)
      End With
    Else
      Dim bErr As Boolean

      ' Both markers NaN means there are neither supply nor extract values. This is the only
      ' branch that leaves tabPages empty, so the "Acoustic Data on request" label further down
      ' appears only in this case.
      ' A jet nozzle that only heats has its values in the heating slots 1 and 4.
      Dim first As Integer = If(ProductDataObject.AirDiffusersOrdercode.ProductType = eProductGroupType.AirDiffPendant AndAlso Double.IsNaN(ProductDataObject.Dp(0)) AndAlso Double.IsNaN(ProductDataObject.Dp(3)), 1, 0)
      bErr = Double.IsNaN(ProductDataObject.Dp(3 + first)) And Double.IsNaN(ProductDataObject.Dp(0 + first))
      If bErr Then
        ProductDataObject.AirDirection = eAirDirection.eAirDummy ' keine Luftrichtung
        TabSupplyAir.PageVisible = False
        TabExtractAir.PageVisible = False
      ElseIf Double.IsNaN(ProductDataObject.Dp(3 + first)) Then ' nur Zuluft vorhanden
        TabSupplyAir.PageVisible = True
        TabExtractAir.PageVisible = False
        tabPages = {lsvAcousticSupplyAir}
        ProductDataObject.AirDirection = eAirDirection.eAirSupply
      ElseIf Double.IsNaN(ProductDataObject.Dp(0 + first)) Then
        If ProductDataObject.AirDiffusersOrdercode.ProductType = eProductGroupType.eAirGrill And
          ProductDataObject.AirDiffusersOrdercode.Query("AS") = True Then
          TabSupplyAir.PageVisible = True
          TabExtractAir.PageVisible = True
          tabPages = {lsvAcousticSupplyAir, lsvAcousticExtractAir}
          ProductDataObject.AirDirection = eAirDirection.eAirBoth
        Else
          TabSupplyAir.PageVisible = False
          TabExtractAir.PageVisible = True
          tabPages = {lsvAcousticExtractAir}
          ProductDataObject.AirDirection = eAirDirection.eAirExtract
        End If
      Else
        ' Both sides have values, so both tabs show.
        TabSupplyAir.PageVisible = True
        TabExtractAir.PageVisible = True
        tabPages = {lsvAcousticSupplyAir, lsvAcousticExtractAir}
        ProductDataObject.AirDirection = eAirDirection.eAirBoth
      End If

      ' Tab captions depend on the group. Floor series mark extract air with the footnote "*1)",
      ' and AirDiffPendant renames the two tabs to its two mounting cases.
      If TabAcoustic.TabPages.Count > 0 Then
        Select Case ProductDataObject.AirDiffusersOrdercode.ProductType
          Case eProductGroupType.eFloorSeries
            TabExtractAir.Text = $"{L.Translate("Extract air", True)} *1)"
          Case eProductGroupType.AirDiffPendant
            TabSupplyAir.Text = L.Translate("Spigot connection")
            TabExtractAir.Text = L.Translate("Side duct mounted")
          Case Else
            TabExtractAir.Text = $"{L.Translate("Extract air", True)}"
        End Select
      End If
      ' The previous message label is disposed before a new one replaces it, so repeated runs do
      ' not pile up labels.
      If _acousticRequestLabel IsNot Nothing Then _acousticRequestLabel.Dispose()
      Dim label = New Label
      _acousticRequestLabel = label
      ' With data, the new label gets no parent, and both grids are rebuilt from LoadList. Each
      ' grid gets a new read-only view before its data source is set, and both grids are filled
      ' even when one tab is hidden.
      If tabPages.Length > 0 Then ' Es gibt Schalldaten
        label.Parent = Nothing
        TabAcoustic.BringToFront()

        grdSupplyAir.DataSource = Nothing
        grdViewReadOnly1 = New ReadOnlyGridView()
        grdSupplyAir.MainView = grdViewReadOnly1
        grdSupplyAir.DataSource = LoadList(lsvAcousticSupplyAir)

        grdExtractAir.DataSource = Nothing
        grdViewReadOnly2 = New ReadOnlyGridView()
        grdExtractAir.MainView = grdViewReadOnly2

        grdExtractAir.DataSource = LoadList(lsvAcousticExtractAir)
      Else
        ' Without data, the label fills the tab control's parent and shows "Acoustic Data on
        ' request".
        label.Parent = TabAcoustic.Parent
        label.Dock = DockStyle.Fill
        With label
          .BringToFront()
          .TextAlign = ContentAlignment.MiddleCenter
          .Text = L.Translate("Acoustic Data on request")
          .BringToFront()
        End With
      End If
    End If
    Me.Refresh()
    ' AirPressureDrop is the supply drop Dp(0) only for supply-only products. Products with both
    ' directions or extract air only report the extract drop Dp(3).
    If ProductDataObject IsNot Nothing Then ProductDataObject.AirPressureDrop = If(ProductDataObject.AirDirection = eAirDirection.eAirSupply, ProductDataObject.Dp(0), ProductDataObject.Dp(3))
  End Sub

  ''' <summary>
  ''' Fills one acoustic list view and returns its contents through GetData as the table for the
  ''' matching grid. ey is the slot offset (0 for supply, 3 for extract), and i is the request-label
  ''' index (0 for supply, 1 for extract). Column captions follow the order code: damper angles for
  ''' M, MN or XARTO, and damper settings for AG, DG, AS on extract air or ADLR with C. FDE without
  ''' H and air grilles with AS show "not available"; air grilles with C, D or Z show "on request".
  ''' </summary>
  Private Function LoadList(ByVal ci As ListView) As DataTable
    Dim ordercode = ProductDataObject.OrderCode
    Dim settings = ServiceLocator.Current.GetInstance(Of ISettingsService)()
    Dim L = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

    Dim ey, i As Integer
    Dim UnitConversion As New clsUnits(settings.GetSettings(Of SettingsUnitsData)(Nothing).SystemOfUnitsShortCut)

    If ci Is lsvAcousticSupplyAir Then
      ey = 0
      i = 0
    End If
    If ci Is lsvAcousticExtractAir Then
      ey = 3
      i = 1
    End If
    ' Reset so that a request label from an earlier run does not hide the list.
    lblRequest(i).Visible = False
    ci.Visible = True

    ' AirDiffPendant lists cooling and heating in columns 1 and 2; column 3 stays empty.
    If ProductDataObject.AirDiffusersOrdercode.ProductType = eProductGroupType.AirDiffPendant Then
      ci.Columns(0).Text = L.Translate("Operation")
      ci.Columns(1).Text = L.Translate("Cooling")
      ci.Columns(2).Text = L.Translate("Heating")
      ci.Columns(3).Text = ""
    ElseIf ordercode.Query("M") Or ordercode.Query("MN") Or ordercode.Serie = "XARTO" Then
      ci.Columns(0).Text = L.Translate("Damper angle")
      ci.Columns(1).Text = "0" & Chr(176)
      ci.Columns(2).Text = "45" & Chr(176)
      ci.Columns(3).Text = "90" & Chr(176)
    ElseIf ordercode.Query("AG") OrElse ordercode.Query("DG") OrElse (ordercode.Query("AS") And ci Is lsvAcousticExtractAir) Then
      ci.Columns(0).Text = L.Translate("Damper settings")
      ci.Columns(1).Text = "100" & "%"
      ci.Columns(2).Text = "50" & "%"
      ci.Columns(3).Text = "25" & "%"
    ElseIf ordercode.Serie = "ADLR" And ordercode.Query("C") Then
      ci.Columns(0).Text = L.Translate("Damper settings")
      ci.Columns(1).Text = "100" & "%"
      ci.Columns(2).Text = "50" & "%"
      ci.Columns(3).Text = "25" & "%"
    ElseIf (ordercode.Serie = "FDE" And ordercode.Query("H") = False) OrElse (ProductDataObject.AirDiffusersOrdercode.ProductType = eProductGroupType.eAirGrill And
      ProductDataObject.AirDiffusersOrdercode.Query("AS")) Then
      ' The list is hidden and this side's request label is shown. Its Visible flag then makes the
      ' value filling below skip this list.
      ci.Visible = False
      With lblRequest(i)
        .Visible = True
        .Text = L.Translate("Acoustic data not available")
        .BringToFront()
      End With
    ElseIf ProductDataObject.AirDiffusersOrdercode.ProductType = eProductGroupType.eAirGrill And (ProductDataObject.AirDiffusersOrdercode.Query("C") Or ProductDataObject.AirDiffusersOrdercode.Query("D") Or ProductDataObject.AirDiffusersOrdercode.Query("Z")) Then
      With lblRequest(i)
        ci.Visible = False
        .Visible = True
        .Text = L.Translate("Acoustic Data on request") ' "Schalldaten auf Anfrage"
        .BringToFront()
      End With
    Else
      ' No damper columns: only column 1 gets a value below.
      ci.Columns(0).Text = ""
      ci.Columns(1).Text = ""
      ci.Columns(2).Text = ""
      ci.Columns(3).Text = ""
    End If


    With ProductDataObject
      If .Cancel = False Then
        If ci Is lsvAcousticSupplyAir Then ey = 0
        If ci Is lsvAcousticExtractAir Then ey = 3
        ' For AirDiffPendant, column c reads slot c - 1 + ey, so on the extract list column 2
        ' reads slot 4. LWA below 15 shows "<15", and NC below 9 shows "< 9".
        If lblRequest(i).Visible = False AndAlso ProductDataObject.AirDiffusersOrdercode.ProductType = eProductGroupType.AirDiffPendant Then
          ' A case that the nozzle's operation does not calculate stays empty.
          For column As Integer = 1 To 3
            Dim n As Integer = column - 1 + ey
            ' Pressure drops are multiplied by the unit factor and formatted for the selected
            ' system of units. LWA and NC are shown as whole numbers.
            ci.Items(0).SubItems(column).Text = If(column = 3 OrElse Double.IsNaN(.Dp(n)), "", (.Dp(n) * UnitConversion.Factor(clsUnits.eUnit.ePressure)).ToString(UnitConversion.Format(clsUnits.eUnit.ePressure)))
            ci.Items(1).SubItems(column).Text = If(column = 3 OrElse Double.IsNaN(.LWA(n)), "", If(.LWA(n) < 15, "<15", .LWA(n).ToString("0")))
            ci.Items(2).SubItems(column).Text = If(column = 3 OrElse Double.IsNaN(.NC(n)), "", If(.NC(n) < 9, "< 9", .NC(n).ToString("0")))
          Next
          ci.Items(0).SubItems(4).Text = UnitConversion.Unit(clsUnits.eUnit.ePressure)
          ci.Items(1).SubItems(4).Text = UnitConversion.Unit(clsUnits.eUnit.eSoundPressure)
        ElseIf lblRequest(i).Visible = False Then
          ' Column 1 always shows the side's first slot, that is Dp(ey), LWA(ey) and NC(ey).
          Dim sFactorDP As Double = UnitConversion.Factor(clsUnits.eUnit.ePressure)
          Dim sFormatDP As String = UnitConversion.Format(clsUnits.eUnit.ePressure)

          ci.Items(0).SubItems(1).Text = (.Dp(0 + ey) * sFactorDP).ToString(sFormatDP)
          ci.Items(0).SubItems(4).Text = UnitConversion.Unit(clsUnits.eUnit.ePressure)

          ' With the US unit system the LWA row is left blank, caption included. Other systems
          ' show it with its unit.
          If UnitConversion.Location <> "US" Then
            ci.Items(1).SubItems(1).Text = IIf(.LWA(0 + ey) < 15, "<15", .LWA(0 + ey).ToString("0"))
            ci.Items(1).SubItems(4).Text = UnitConversion.Unit(clsUnits.eUnit.eSoundPressure)
            ci.Items(1).Text = UnitConversion.Titel(clsUnits.eUnit.eSoundPressure)
          Else
            ci.Items(1).SubItems(1).Text = ""
            ci.Items(1).SubItems(4).Text = ""
            ci.Items(1).Text = ""
          End If

          ' NC below 9 is shown as "< 9" instead of its value.
          ci.Items(2).SubItems(1).Text = IIf(.NC(0 + ey) < 9, "< 9", .NC(0 + ey).ToString("0"))

          ' Damper codes fill columns 2 and 3 from slots ey + 1 and ey + 2. A NaN LWA in a slot
          ' marks that setting as not available, and the short translated text then fills its rows
          ' (the LWA row only outside US units). Other codes blank both columns.
          If ordercode.Query("M") Or ordercode.Query("MN") Or ordercode.Query("AG") Or ordercode.Query("AS") Or ordercode.Serie = "XARTO" Or ordercode.Query("DG") Or (ordercode.Serie = "ADLR" And ProductDataObject.OrderCode.Query("C") = True) Then
            If Double.IsNaN(.LWA(1 + ey)) = False Then
              ci.Items(0).SubItems(2).Text = (.Dp(1 + ey) * sFactorDP).ToString(sFormatDP)

              If UnitConversion.Location <> "US" Then
                ci.Items(1).SubItems(2).Text = IIf(.LWA(1 + ey) < 15, "<15", .LWA(1 + ey).ToString("0"))
              Else
                ci.Items(1).SubItems(2).Text = ""
              End If

              ci.Items(2).SubItems(2).Text = IIf(.NC(1 + ey) < 9, "<9", .NC(1 + ey).ToString("0"))
            Else
              ci.Items(0).SubItems(2).Text = L.Translate("notAvailableShort", True)
              If UnitConversion.Location <> "US" Then
                ci.Items(1).SubItems(2).Text = L.Translate("notAvailableShort", True)
              End If

              ci.Items(2).SubItems(2).Text = L.Translate("notAvailableShort", True)
            End If

            If Double.IsNaN(.LWA(2 + ey)) = False Then
              ci.Items(0).SubItems(3).Text = (.Dp(2 + ey) * sFactorDP).ToString(sFormatDP)

              If UnitConversion.Location <> "US" Then
                ci.Items(1).SubItems(3).Text = IIf(.LWA(2 + ey) < 15, "<15", .LWA(2 + ey).ToString("0"))
              Else
                ci.Items(1).SubItems(3).Text = ""
              End If

              ci.Items(2).SubItems(3).Text = IIf(.NC(2 + ey) < 9, "<9", .NC(2 + ey).ToString("0"))
            Else
              ci.Items(0).SubItems(3).Text = L.Translate("notAvailableShort", True)
              If UnitConversion.Location <> "US" Then
                ci.Items(1).SubItems(3).Text = L.Translate("notAvailableShort", True)
              End If

              ci.Items(2).SubItems(3).Text = L.Translate("notAvailableShort", True)
            End If
          Else
            ci.Items(0).SubItems(2).Text = ""
            ci.Items(0).SubItems(3).Text = ""
            ci.Items(1).SubItems(2).Text = ""
            ci.Items(1).SubItems(3).Text = ""
            ci.Items(2).SubItems(2).Text = ""
            ci.Items(2).SubItems(3).Text = ""
          End If
        End If
        ci.EndUpdate()
      End If
    End With

    ' With a cancelled input, all nine value cells are blanked, while the LWA caption and unit
    ' stay as the unit system requires. Both paths return GetData of the same list.
    With ProductDataObject
      If .Cancel Then
        ci.Items(0).SubItems(1).Text = ""
        ci.Items(0).SubItems(2).Text = ""
        ci.Items(0).SubItems(3).Text = ""

        ci.Items(1).SubItems(1).Text = ""
        ci.Items(1).SubItems(2).Text = ""
        ci.Items(1).SubItems(3).Text = ""

        ci.Items(2).SubItems(1).Text = ""
        ci.Items(2).SubItems(2).Text = ""
        ci.Items(2).SubItems(3).Text = ""

        If UnitConversion.Location <> "US" Then
          ci.Items(1).SubItems(4).Text = UnitConversion.Unit(clsUnits.eUnit.eSoundPressure)
          ci.Items(1).Text = UnitConversion.Titel(clsUnits.eUnit.eSoundPressure)
        Else
          ci.Items(1).SubItems(4).Text = ""
          ci.Items(1).Text = ""
        End If

        Return GetData(ci)
      End If
    End With

    Return GetData(ci)
  End Function

  ''' <summary>
  ''' Mouse-up on an input group: for a GroupBox it takes the child under the pointer, otherwise the
  ''' sender itself, and passes it to Ask_DeleteWizardData. EnableInputControls attaches this
  ''' handler only while the inputs are disabled.
  ''' </summary>
  Protected Sub Controls_MouseUp(ByVal Sender As Object,
                                 ByVal e As System.Windows.Forms.MouseEventArgs)
    Dim ctl As Control

    If TypeOf Sender Is System.Windows.Forms.GroupBox Then
      ctl = CType(Sender, System.Windows.Forms.GroupBox).GetChildAtPoint(e.Location)
    Else
      ctl = Sender
    End If

    If Not IsNothing(ctl) Then
      Ask_DeleteWizardData(ctl, "")
    End If

  End Sub

  ''' <summary>
  ''' Enabling turns on the three input panels and every created input field, and detaches
  ''' Controls_MouseUp. Disabling turns off only the panels and attaches Controls_MouseUp to groups
  ''' 1 to 3, so a click on a disabled input group reaches Ask_DeleteWizardData. Product groups
  ''' outside the listed ones are left unchanged.
  ''' </summary>
  Protected Overrides Sub EnableInputControls(ByVal enable As Boolean)
    If enable = True Then
      With Me
        Select Case ProductDataObject.AirDiffusersOrdercode.ProductType
          Case eProductGroupType.eComfortDiffuser,
             eProductGroupType.eComfortDiffuserVertical,
             eProductGroupType.eFloorSeries,
             eProductGroupType.eAirGrill,
             eProductGroupType.eGrill,
             eProductGroupType.AirDiffPendant
            .pnlInputVolumeFlow.Enabled = True
            .pnlInputDistances.Enabled = True
            .pnlInputTemperatures.Enabled = True
            For Each ctl As InputField In txtInputField
              If Not ctl Is Nothing Then ctl.Enabled = True
            Next
            RemoveHandler .grbInput(1).MouseUp, AddressOf Controls_MouseUp
            RemoveHandler .grbInput(2).MouseUp, AddressOf Controls_MouseUp
            RemoveHandler .grbInput(3).MouseUp, AddressOf Controls_MouseUp
        End Select
      End With
      Exit Sub
    End If
    With Me
      Select Case ProductDataObject.AirDiffusersOrdercode.ProductType
        Case eProductGroupType.eComfortDiffuser,
             eProductGroupType.eComfortDiffuserVertical,
             eProductGroupType.eFloorSeries,
             eProductGroupType.eAirGrill,
             eProductGroupType.eGrill,
             eProductGroupType.AirDiffPendant
          .pnlInputVolumeFlow.Enabled = False
          .pnlInputDistances.Enabled = False
          .pnlInputTemperatures.Enabled = False
          AddHandler .grbInput(1).MouseUp, AddressOf Controls_MouseUp
          AddHandler .grbInput(2).MouseUp, AddressOf Controls_MouseUp
          AddHandler .grbInput(3).MouseUp, AddressOf Controls_MouseUp
      End Select
    End With

  End Sub

  ''' <summary>
  ''' Format handler of the bound result and distance labels; the control's Tag decides unit and
  ''' format. An eUnit Tag takes the unit system's format. A string Tag "unit|format|range" gives
  ''' the unit number, a format whose "%1" becomes "0.0", and an optional third piece that defaults
  ''' to "Value". For example, the grille velocity Tag yields unit eVelocity, format
  ''' "{0:0.0}...{1:0.0}" and "Range".
  ''' </summary>
  Protected Overrides Sub FormatLabel(sender As Object, cevent As ConvertEventArgs)
    Dim ordercode = ProductDataObject.OrderCode
    Dim settings = ServiceLocator.Current.GetInstance(Of ISettingsService)()
    Dim clsUnit As New clsUnits(settings.GetSettings(Of SettingsUnitsData)(Nothing).SystemOfUnitsShortCut)
    Dim u As clsUnits.eUnit
    Dim sFormat As String = String.Empty
    Dim sValueRange As String = "Value"
    Dim bind As Binding = sender
    Dim tagControl = bind.Control.Tag

    If TypeOf tagControl Is clsUnits.eUnit Then
      u = CType(tagControl, clsUnits.eUnit)
      sFormat = clsUnit.Format(u)
    ElseIf TypeOf tagControl Is String Then
      Dim sStr As String() = tagControl.ToString.Split("|")
      ' The unit piece is the enum's number as text, as the Tag set-up writes it, and is converted
      ' implicitly.
      u = sStr(0)
      sFormat = sStr(1).Replace("%1", "0.0")
      If sStr.GetUpperBound(0) = 2 Then sValueRange = sStr(2)
    End If

    ' cevent.Value arrives as the raw number and leaves as display text.
    Dim OrgValue As Double = cevent.Value
    Select Case u
      ' Distances of 0 or less show empty. A format holding "{" is composite and goes through
      ' String.Format: with value 2.5, the untranslated l Tag gives "l = h\1\ + x = 2.5". Other
      ' formats are plain numeric formats.
      Case clsUnits.eUnit.eDistanceDuct
        If OrgValue > 0 Then
          If sFormat.Contains("{") Then
            cevent.Value = String.Format(sFormat, OrgValue)
          Else
            cevent.Value = OrgValue.ToString(sFormat)
          End If
        Else
          cevent.Value = ""
        End If
      Case clsUnits.eUnit.eVelocity
        Dim PG As eProductGroupType
        Dim Lower, Upper As Double
        Dim sValue As Double

        ' Only grille series take the range form. The thresholds are compared with the stored
        ' value and multiplied by the unit factor only for display. For VDL, 0.25 shows the
        ' formatted range from 0.2 to 0.3, 0.1 shows "<" with the converted 0.2, and 0.35 shows ">
        ' " with 0.3. Grille series other than VD, VDR and VDL keep both bounds at 0.
        PG = Global.Tools.OrderCode.OrdercodeHelper.DiffuserType(ordercode.Serie)
        If PG = eProductGroupType.eGrill Then

          If sValueRange = "Range" Then
            Select Case ordercode.Serie
              Case "VD", "VDR"
                Lower = 0.15 : Upper = 0.3
              Case "VDL"
                Lower = 0.2 : Upper = 0.3
            End Select

            sValue = OrgValue
            Select Case sValue
              Case Is < Lower
                cevent.Value = "<" & (Lower * clsUnit.Factor(u)).ToString(clsUnit.Format(u))
              Case Lower To Upper
                cevent.Value = String.Format(sFormat, Lower * clsUnit.Factor(u), Upper * clsUnit.Factor(u)).Replace("%1", clsUnit.Format(clsUnits.eUnit.eVelocity))
              Case Else
                cevent.Value = "> " & (Upper * clsUnit.Factor(u)).ToString(clsUnit.Format(u))
            End Select


          ElseIf sValueRange = "Value" Then
            cevent.Value = OrgValue.ToString(sFormat)
          End If

        Else
          ' Other products show velocities below 0.1 through the unit's DisplayValue. Larger
          ' values get a "<" prefix while bVMinOld is set.
          If OrgValue < 0.1 Then
            cevent.Value = clsUnit.DisplayValue(OrgValue, clsUnits.eUnit.eVelocity)
          Else
            If ProductDataObject.bVMinOld Then
              cevent.Value = "<" & OrgValue.ToString(sFormat)
            Else
              cevent.Value = OrgValue.ToString(sFormat)
            End If
          End If
        End If
      ' Sound pressure and temperature differences are formatted by DisplayValue.
      Case clsUnits.eUnit.eSoundPressure, clsUnits.eUnit.eTemperatureDiff
        cevent.Value = clsUnit.DisplayValue(OrgValue, u)
      Case Else
        cevent.Value = OrgValue.ToString(sFormat)
    End Select
  End Sub

  ''' <summary>
  ''' Applies the shared check box by product group. Comfort diffusers toggle single-row arrangement
  ''' and hide field 4 (b) when it is set or when no aerodynamic data exist. Grilles toggle the
  ''' ceiling effect. AirDiffPendant toggles single row and refreshes the dependent controls. Air
  ''' grilles toggle the ceiling effect and switch result row 4. Every case ends in UpdateControls.
  ''' </summary>
  Protected Overridable Sub chkInputComfortdata_CheckStateChanged(sender As Object, e As EventArgs)
    Dim bChecked As Boolean = CType(sender, DevExpress.XtraEditors.CheckEdit).Checked
    Dim L = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
    Dim sText As String
    Select Case ProductDataObject.AirDiffusersOrdercode.ProductType
      Case eProductGroupType.eComfortDiffuser, eProductGroupType.eComfortDiffuserVertical
        txtInputField(4).Visible = (bChecked = False AndAlso ProductDataObject.AreAeroDynamicalDataAvailable = True)
        ProductDataObject.SingleRowArrangement = bChecked
      Case eProductGroupType.eGrill
        ProductDataObject.CeilingEffect = bChecked
      Case eProductGroupType.AirDiffPendant
        ProductDataObject.SingleRowArrangement = bChecked
        SetDirtyFlag()
        UpdateDataDependences()

      Case eProductGroupType.eAirGrill
        ProductDataObject.CeilingEffect = bChecked
        ' With the ceiling effect, field 2 (H) of the air grille is disabled, as
        ' UpdateDataDependences also does.
        txtInputField(2).Enabled = Not bChecked

        lblResult(5).Visible = bChecked
        lblEqualSign(5).Visible = bChecked
        lblResultValue(5).Visible = bChecked
        lblResultDimension(5).Visible = bChecked
        ' Row 4 of the air grille shows BindX(4) (b0.2) or BindX(6) (air drop at L).
        ' Init_DataBinding makes both without attaching them, so clearing the row and adding one
        ' leaves exactly one attached.
        If bChecked Then
          sText = L.Translate("b0.2")
          lblResult(4).Text = sText
          lblResultValue(4).DataBindings.Clear()
          lblResultValue(4).DataBindings.Add(BindX(4))
        Else
          sText = L.Translate("Air drop at L")
          lblResult(4).Text = sText
          lblResultValue(4).DataBindings.Clear()
          lblResultValue(4).DataBindings.Add(BindX(6))
        End If
        Call SetPhoto()
    End Select
    UpdateControls()
  End Sub

  Protected Overrides Sub SetHelpKeywordForSelectedTabPage()
  End Sub

  ''' <summary>
  ''' Computes the temperature difference at h1 and at l. Like the other Calculate methods, it runs
  ''' only when no input is cancelled and AirDirection carries the supply flag; otherwise the
  ''' previous results stay as they are.
  ''' </summary>
  Private Sub CalculateDT()
    If ProductDataObject.Cancel = False And (ProductDataObject.AirDirection And eAirDirection.eAirSupply) = eAirDirection.eAirSupply Then
      With ProductDataObject
        .DTH1 = [Lib].CalculateAeroDynamics.GetTemperatureDifferenceH1(ProductDataObject.AirDiffusersOrdercode.LTKey, .DistanceA.Value, .DistanceB.Value, .DistanceH1.Value, .DeltaT.Value, .CeilingEffect, .SingleRowArrangement)
        .DTL = [Lib].CalculateAeroDynamics.GetTemperatureDifferenceLow(ProductDataObject.AirDiffusersOrdercode.LTKey, .DistanceX.Value, .DistanceH1.Value, .DeltaT.Value, .CeilingEffect)
      End With
    End If
  End Sub

  ''' <summary>
  ''' One grille calculation from series, length, height, volume flow, the distances L, B and H,
  ''' DeltaT, the ceiling effect and the single-grille flag. It fills every air-grille result bound
  ''' in Init_DataBinding, and rows 0 and 4 are reset to black text.
  ''' </summary>
  Private Sub CalculateGrill()
    If ProductDataObject.Cancel = False And (ProductDataObject.AirDirection And eAirDirection.eAirSupply) = eAirDirection.eAirSupply Then
      With ProductDataObject
        Dim Grill As [Lib].CalculateAeroDynamics.GrillDataStructure
        Grill = [Lib].CalculateAeroDynamics.txGetGrillData(.AirDiffusersOrdercode.Serie, .AirDiffusersOrdercode.Length, .AirDiffusersOrdercode.Height, ProductDataObject.Volumeflow.Value, False, .DistanceL.Value, .DistanceB.Value, .DistanceH.Value, .DeltaT.Value, .CeilingEffect, .SingleGrilleArrangement)

        .VEff = Grill.EffectiveVelocity
        .DTL = Grill.deltaTL
        .Induction = Grill.Induction
        .VL = Grill.MaxvL
        .B02 = Grill.Exponent02
        .VEffCritical = Grill.vEffCritical
        .AirDropAt = Grill.AirDropatL
        .Aeff = Grill.AEff
        lblResultValue(0).ForeColor = Color.Black
        lblResultValue(4).ForeColor = Color.Black
      End With
    End If
  End Sub


  ''' <summary>
  ''' Floor-series H1max for the WS case, from the LMax key, the volume flow and DeltaT. It passes 0
  ''' where CalculateLMax passes the discharge angle.
  ''' </summary>
  Private Sub CalculateH1Max()
    If ProductDataObject.Cancel = False And (ProductDataObject.AirDirection And eAirDirection.eAirSupply) = eAirDirection.eAirSupply Then
      With ProductDataObject
        .DistanceH1Max_Heat = [Lib].CalculateAeroDynamics.GetMaxVolumeFlow(.AirDiffusersOrdercode.LMaxKey, ProductDataObject.Volumeflow.Value, .DeltaT.Value, 0)
      End With
    End If
  End Sub

  ''' <summary>
  ''' Grille LMax from the LMax key, the volume flow, the heating temperature difference DeltaT_Heat
  ''' and the selected discharge angle.
  ''' </summary>
  Private Sub CalculateLMax()
    If ProductDataObject.Cancel = False And (ProductDataObject.AirDirection And eAirDirection.eAirSupply) = eAirDirection.eAirSupply Then
      With ProductDataObject
        .DistanceLMax = [Lib].CalculateAeroDynamics.GetMaxVolumeFlow(.AirDiffusersOrdercode.LMaxKey, ProductDataObject.Volumeflow.Value, .DeltaT_Heat.Value, .DischargeAngle)
      End With
    End If
  End Sub


  ''' <summary>
  ''' Velocity at h1. The volume flow is raised to VMin_old when it is below it: a flow of 80 with
  ''' VMin_old 100 is computed with 100.
  ''' </summary>
  Private Sub CalculateVH1()
    If ProductDataObject.Cancel = False And (ProductDataObject.AirDirection And eAirDirection.eAirSupply) = eAirDirection.eAirSupply Then
      With ProductDataObject
        .VH1 = [Lib].CalculateAeroDynamics.GetVelocityH1(.AirDiffusersOrdercode.LTKey,
          Math.Max(ProductDataObject.Volumeflow.Value, ProductDataObject.VMin_old),
          .DistanceA.Value,
          .DistanceB.Value,
          .DistanceH1.Value,
          .SingleRowArrangement,
          .CeilingEffect,
          Nothing)


      End With
    End If
  End Sub

  ''' <summary>
  ''' Result VL, shown in row v\l\, with the same raising of the volume flow to VMin_old as in
  ''' CalculateVH1.
  ''' </summary>
  Private Sub CalculateVL()
    If ProductDataObject.Cancel = False And (ProductDataObject.AirDirection And eAirDirection.eAirSupply) = eAirDirection.eAirSupply Then
      With ProductDataObject
        .VL = [Lib].CalculateAeroDynamics.GetVolumeFlowLow(.AirDiffusersOrdercode.LTKey,
          Math.Max(ProductDataObject.Volumeflow.Value, ProductDataObject.VMin_old), .DistanceA.Value, .DistanceB.Value, .DistanceX.Value, .DistanceH1.Value, .CeilingEffect, .SingleRowArrangement)
      End With
    End If
  End Sub

  ''' <summary>
  ''' Sets the captions of the input groups, fields, check boxes and result rows for a product
  ''' group, and the units that the result labels display and format with. Returns at once when the
  ''' group equals DiffuserType. The result Tags set here are read by FormatLabel, so their form, an
  ''' eUnit or "unit|format|range", decides the display.
  ''' </summary>
  Protected Sub Init_ComfortDiffuser_ControlText(ByVal DiffuserGroup As eProductGroupType)
    Dim UnitConversion As New clsUnits(ServiceLocator.Current.GetInstance(Of ISettingsService)().GetSettings(Of SettingsUnitsData)(Nothing).SystemOfUnitsShortCut)
    Dim L = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
    Dim sText As String
    Dim hash As Dictionary(Of String, String)

    If DiffuserGroup = DiffuserType Then Exit Sub

    grbInput(1).Text = L.Translate("Input")
    ' The floor-series volume-flow field has no title, and its group caption shows volume flow per
    ' metre.
    If DiffuserGroup = eProductGroupType.eFloorSeries Then
      txtInputField(0).Titel = ""
    Else
      txtInputField(0).Titel = L.Translate("V")
    End If

    hash = New Dictionary(Of String, String)
    hash.Add(L.Translate("Volume flow"), UnitConversion.Unit(clsUnits.eUnit.eVolumeflowPerMeter))
    hash.Add(L.Translate("Distance meter"), UnitConversion.Unit(clsUnits.eUnit.eDistanceDuct))

    If DiffuserGroup = eProductGroupType.eFloorSeries Then
      sText = L.Translate("Volume flow [%1]").Replace("%1", UnitConversion.Unit(clsUnits.eUnit.eVolumeflowPerMeter))
    Else
      sText = L.Translate("Volume flow [%1]").Replace("%1", UnitConversion.Unit(clsUnits.eUnit.eVolumeflow))
    End If

    grbInput(1).Text = sText
    grbInput(2).Text = L.Translate("Spacing/Distances [%1]").Replace("%1", UnitConversion.Unit(clsUnits.eUnit.eDistanceDuct))
    grbInput(3).Text = L.Translate("Temperature difference [%1]").Replace("%1", UnitConversion.Unit(clsUnits.eUnit.eTemperatureDiff))

    Select Case DiffuserGroup
      Case eProductGroupType.eAirGrill
        txtInputField(1).Titel = L.Translate("L")
        txtInputField(2).Titel = L.Translate("H")
        txtInputField(3).Titel = L.Translate("B")
      Case eProductGroupType.AirDiffPendant
        txtInputField(1).Titel = L.Translate("a")
        txtInputField(2).Titel = L.Translate("h")
        txtInputField(3).Titel = L.Translate("b")
        txtInputField(7).Titel = L.Translate("v\k1\")
        txtInputField(8).Titel = L.Translate("v\k2\")
      Case Else
        txtInputField(1).Titel = L.Translate("a")
        txtInputField(2).Titel = L.Translate("h\1\")
        txtInputField(3).Titel = L.Translate("x")
    End Select

    Select Case DiffuserGroup
      Case eProductGroupType.eComfortDiffuser,
           eProductGroupType.eComfortDiffuserVertical
        txtInputField(4).Titel = L.Translate("b")
    End Select


    If DiffuserGroup = eProductGroupType.eFloorSeries Then
      rbtBlowingTo(0).Text = L.Translate("Colliding airstreams")
      rbtBlowingTo(1).Text = L.Translate("Discharge to wall")
    End If

    ' The distance labels get composite Tags: the distance unit's number and a "{0:%1}" format
    ' that FormatLabel turns into a "0.0" format. The whole Tag text passes through translation.
    If DiffuserGroup <> eProductGroupType.eAirGrill AndAlso DiffuserGroup <> eProductGroupType.AirDiffPendant Then
      lblDistanceL.Tag = L.Translate(CInt(clsUnits.eUnit.eDistanceDuct).ToString & "|l = h\1\ + x = {0:%1}")
      lblDistanceLH1A.Tag = L.Translate(CInt(clsUnits.eUnit.eDistanceDuct).ToString & "|l = h\1\ + a/2 = {0:%1}")
    End If

    ' Group 4 exists for grilles (heating and discharge angle) and for AirDiffPendant (operation).
    grbInput(4).Visible = (DiffuserGroup = eProductGroupType.eGrill Or DiffuserGroup = eProductGroupType.AirDiffPendant)
    Select Case DiffuserGroup
      Case eProductGroupType.AirDiffPendant
        chkInputComfortdata.Text = L.Translate("single row arrangement")
        grbInput(4).Text = L.Translate("Operation")
        ' In the order of CoolHeatOperation.
        cmbCoolHeatOperation.Properties.Items.AddRange(New String() {L.Translate("Cooling"), L.Translate("Horizontal heating"), L.Translate("Vertical heating"), L.Translate("Isothermal"), L.Translate("Isothermal") & " α = 0°", L.Translate("Cooling and heating")})
      Case eProductGroupType.eGrill
        chkInputComfortdata.Text = L.Translate("flush installation")
        grbInput(4).Text = L.Translate("Heating")
        lblDischargeAngle.Text = L.Translate("Discharge angle").Replace("%1", UnitConversion.Unit(clsUnits.eUnit.eAngle))
        cmbDischargeAngle.Properties.Items.AddRange(New String() {L.Translate("45" & Chr(176)), L.Translate("60" & Chr(176)), L.Translate("75" & Chr(176)), L.Translate("90" & Chr(176))})

      Case eProductGroupType.eComfortDiffuser,
           eProductGroupType.eComfortDiffuserVertical
        chkInputComfortdata.Text = L.Translate("single row arrangement")
      Case eProductGroupType.eAirGrill
        chkSingleGrilleArrangement.Text = L.Translate("single grille arrangement")
        chkInputComfortdata.Text = L.Translate("with ceiling effect")
        chkFloorInstallation.Text = L.Translate("floor installation")
    End Select

    ' Grilles and AirDiffPendant have a cooling temperature difference (field 5) and a heating one
    ' (field 6); other groups have only field 5.
    If DiffuserGroup = eProductGroupType.eGrill Or DiffuserGroup = eProductGroupType.AirDiffPendant Then
      txtInputField(5).Titel = L.Translate("Δt\ZC\")
      txtInputField(6).Titel = L.Translate("Δt\ZH\")
    Else
      txtInputField(5).Titel = L.Translate("Δt\Z\")
    End If

    grbResults(0).Text = L.Translate("Aerodynamic results")
    grbResults(1).Text = L.Translate("Acoustic results")
    If DiffuserGroup = eProductGroupType.eAirGrill Then
      lblResult(0).Text = L.Translate("v\eff\")
      lblResult(1).Text = L.Translate("Δt\l\")
      lblResult(2).Text = L.Translate("i")
      lblResult(3).Text = L.Translate("max. v\l\")
      lblResult(4).Text = L.Translate("B0.2")
      lblResult(5).Text = L.Translate("v\eff\(critical)")
      lblResult(6).Text = L.Translate("A\eff\")
    ElseIf DiffuserGroup = eProductGroupType.AirDiffPendant Then
      ' Cooling case (rows 0 to 5), horizontal heating (6 to 9), vertical heating (10).
      Dim titles = {"α\c\", "v\h1\", "Δt\h1\", "v\l\", "Δt\l\", "h\1\", "α\h\", "v\l,h\", "Δt\l,h\", "L\h\", "L\max\"}
      Dim units = {clsUnits.eUnit.eAngle, clsUnits.eUnit.eVelocity, clsUnits.eUnit.eTemperatureDiff, clsUnits.eUnit.eVelocity, clsUnits.eUnit.eTemperatureDiff, clsUnits.eUnit.eDistanceDuct, clsUnits.eUnit.eAngle, clsUnits.eUnit.eVelocity, clsUnits.eUnit.eTemperatureDiff, clsUnits.eUnit.eDistanceDuct, clsUnits.eUnit.eDistanceDuct}
      ' Each of the 11 rows gets its title, its unit and the same unit as Tag for FormatLabel.
      For i As Integer = 0 To titles.GetUpperBound(0)
        lblResult(i).Text = L.Translate(titles(i))
        lblResultDimension(i).Unit = units(i)
        lblResultValue(i).Tag = units(i)
      Next
    Else
      lblResult(0).Text = L.Translate("v\h1\")
      lblResult(1).Text = L.Translate("Δt\h1\")
      lblResult(2).Text = L.Translate("v\l\")
      lblResult(3).Text = L.Translate("Δt\l\")
      lblResult(4).Text = L.Translate("")

      If DiffuserGroup = eProductGroupType.eGrill Then lblResult(5).Text = L.Translate("L\max\ (Heating)")
      If DiffuserGroup = eProductGroupType.eFloorSeries Then lblResult(5).Text = L.Translate("H\1max\ (Heating)")
    End If
    ' Every row shares "=" as its sign.
    For i As Integer = 0 To lblEqualSign.GetUpperBound(0)
      lblEqualSign(i).Text = "="
    Next

    Select Case DiffuserGroup
      ' AirDiffPendant already got its units in the loop above.
      Case eProductGroupType.AirDiffPendant
      Case eProductGroupType.eAirGrill
        lblResultDimension(0).Unit = clsUnits.eUnit.eVelocity
        lblResultDimension(1).Unit = clsUnits.eUnit.eTemperatureDiff
        lblResultDimension(2).Unit = clsUnits.eUnit.eNothing
        lblResultDimension(3).Unit = clsUnits.eUnit.eVelocity
        lblResultDimension(4).Unit = clsUnits.eUnit.eDistanceDuct
        lblResultDimension(5).Unit = clsUnits.eUnit.eVelocity
        lblResultDimension(6).Unit = clsUnits.eUnit.eArea

        lblResultValue(0).Tag = clsUnits.eUnit.eVelocity
        lblResultValue(1).Tag = clsUnits.eUnit.eTemperatureDiff
        lblResultValue(2).Tag = clsUnits.eUnit.eNothing
        lblResultValue(3).Tag = clsUnits.eUnit.eVelocity
        lblResultValue(4).Tag = clsUnits.eUnit.eDistanceDuct
        lblResultValue(5).Tag = clsUnits.eUnit.eVelocity
        lblResultValue(6).Tag = clsUnits.eUnit.eArea
      Case Else
        lblResultDimension(0).Unit = clsUnits.eUnit.eVelocity
        lblResultDimension(1).Unit = clsUnits.eUnit.eTemperatureDiff
        lblResultDimension(2).Unit = clsUnits.eUnit.eVelocity
        lblResultDimension(3).Unit = clsUnits.eUnit.eTemperatureDiff

        ' Row 4 stays blank for these groups, and UpdateDataDependences also hides its sign and
        ' unit.
        lblResultValue(4).Text = ""
        Select Case DiffuserGroup
          Case eProductGroupType.eFloorSeries
            lblResultValue(0).Tag = clsUnits.eUnit.eVelocity
            lblResultDimension(5).Unit = clsUnits.eUnit.eDistanceDuct
            lblResultValue(5).Tag = clsUnits.eUnit.eDistanceDuct
            lblResultValue(5).Text = ""
          Case eProductGroupType.eGrill
            ' The grille velocity Tag is a composite string. The enum joined with "&" gives its
            ' number, followed by the range format and "Range", and FormatLabel splits these at
            ' "|".
            lblResultValue(0).Tag = clsUnits.eUnit.eVelocity & "|" & "{0:%1}...{1:%1}" & "|" & "Range"
            lblResultDimension(5).Unit = clsUnits.eUnit.eDistanceDuct
            lblResultValue(5).Tag = clsUnits.eUnit.eDistanceDuct
            lblResultValue(5).Text = ""

          Case Else
            lblResultValue(0).Tag = clsUnits.eUnit.eVelocity
        End Select
        lblResultValue(1).Tag = clsUnits.eUnit.eTemperatureDiff
        lblResultValue(2).Tag = clsUnits.eUnit.eVelocity
        lblResultValue(3).Tag = clsUnits.eUnit.eTemperatureDiff
    End Select
  End Sub

  ''' <summary>
  ''' Creates the input fields for a product group and places them in the input panels. Field 0 is
  ''' volume flow, 1 to 3 (or 4) are distances, 5 is temperature, 6 is the heating temperature for
  ''' grilles and AirDiffPendant, and 7 and 8 are duct velocities for AirDiffPendant. It also makes
  ''' the group's check boxes, combos and floor-series radio buttons. Every field routes Validating
  ''' and Validated to the shared handlers, where txtInputField_Validated maps the index back to a
  ''' data value; slots a group does not fill stay Nothing.
  ''' </summary>
  Protected Sub Init_ComfortDiffuser_InputControls(ByVal DiffuserGroup As eProductGroupType)

    Dim UnitConversion As New clsUnits(ServiceLocator.Current.GetInstance(Of ISettingsService)().GetSettings(Of SettingsUnitsData)(Nothing).SystemOfUnitsShortCut)
    Dim StartIndex, StopIndex As Integer
    Dim k As Integer
    Dim exclude() As Integer
    Dim excludeVolumeflow() As Integer

    ' Default exclude list, which the floor series replaces.
    exclude = New Integer() {46, 3, 90}

    If DiffuserGroup = DiffuserType Then Exit Sub

    ' A jet nozzle has the duct velocities in fields 7 and 8.
    ReDim txtInputField(If(DiffuserGroup = eProductGroupType.AirDiffPendant, 8, 6))
    k = 0

    ' The floor series takes volume flow per metre, without a displayed unit, and uses its own
    ' exclude lists.
    If DiffuserGroup = eProductGroupType.eFloorSeries Then
      exclude = New Integer() {46, 63, 109}
      excludeVolumeflow = New Integer() {46, 46, 44}
      txtInputField(0) = New InputField("Volumeflow",
                                InputField.eInputFieldStyle.Standard,
                           UnitConversion,
                           clsUnits.eUnit.eVolumeflowPerMeter,
                           InputField.eLabelDimensions.eNone,
                           excludeVolumeflow, Nothing)
    Else
      txtInputField(0) = New InputField("Volumeflow",
                                InputField.eInputFieldStyle.Standard,
                           UnitConversion,
                           clsUnits.eUnit.eVolumeflow,
                           InputField.eLabelDimensions.eDisplayUnit,
                           exclude, Nothing)
    End If

    ' Fields are docked to the top and brought to the front, so each new field stacks below the
    ' ones docked before it.
    With txtInputField(0)
      .Parent = pnlInputVolumeFlow
      .Dock = DockStyle.Top
      .BringToFront()
      .Name = String.Format("txtInputField({0})", 0)
      .Text = .Name
      .PositivOnly = True
      AddHandler .Validating, AddressOf txtInputField_Validating
      AddHandler .Validated, AddressOf txtInputField_Validated
    End With
    ' The first input row is sized to the field plus a 26-pixel margin; later rows follow the same
    ' rule.
    tlpComfortDiffuser(1).RowStyles(0).Height = txtInputField(0).Bottom + 26

    ' Comfort diffusers have a fourth distance field (b); the other listed groups stop at field 3.
    Select Case DiffuserGroup
      Case eProductGroupType.eComfortDiffuser,
           eProductGroupType.eComfortDiffuserVertical
        StartIndex = 1
        StopIndex = 4
      Case eProductGroupType.eGrill
        StartIndex = 1
        StopIndex = 3
      Case eProductGroupType.eFloorSeries
        StartIndex = 1
        StopIndex = 3
      Case eProductGroupType.eAirGrill
        StartIndex = 1
        StopIndex = 3
      Case eProductGroupType.eCeilingSeries, eProductGroupType.AirDiffPendant
        StartIndex = 1
        StopIndex = 3
    End Select

    For k = StartIndex To StopIndex
      txtInputField(k) = New InputField(String.Format("Distance({0})", k),
                          InputField.eInputFieldStyle.Standard,
                          UnitConversion,
                          clsUnits.eUnit.eDistanceDuct,
                          InputField.eLabelDimensions.eDisplayUnit,
                          exclude, Nothing)
      With txtInputField(k)
        .Parent = pnlInputDistances
        .Dock = DockStyle.Top
        .BringToFront()
        .Name = String.Format("txtInputField({0})", k)
        .Text = .Name
        .PositivOnly = True
        AddHandler .Validating, AddressOf txtInputField_Validating
        AddHandler .Validated, AddressOf txtInputField_Validated
      End With
    Next

    ' The computed distance labels (l from h1 + x and l from h1 + a/2) exist for these four
    ' groups, and the second starts hidden.
    Select Case DiffuserGroup
      Case eProductGroupType.eComfortDiffuser,
           eProductGroupType.eComfortDiffuserVertical,
           eProductGroupType.eFloorSeries,
           eProductGroupType.eGrill
        lblDistanceL = New txLabel
        lblDistanceLH1A = New txLabel

        With lblDistanceL
          .Parent = pnlInputDistances
          .Dock = DockStyle.Top
          .BringToFront()
          .Name = "lblDistanceL"
          .Text = .Name
        End With

        With lblDistanceLH1A
          .Parent = pnlInputDistances
          .Dock = DockStyle.Top
          .BringToFront()
          .Name = "lblDistanceLH1A"
          .Text = .Name
          .Visible = False
        End With
    End Select


    ' The shared check box. Its caption per group comes from Init_ComfortDiffuser_ControlText, and
    ' its meaning from chkInputComfortdata_CheckStateChanged.
    Select Case DiffuserGroup
      Case eProductGroupType.eComfortDiffuser,
           eProductGroupType.eComfortDiffuserVertical,
           eProductGroupType.eFloorSeries,
           eProductGroupType.eGrill,
           eProductGroupType.eCeilingSeries,
           eProductGroupType.AirDiffPendant

        chkInputComfortdata = New DevExpress.XtraEditors.CheckEdit()
        With chkInputComfortdata
          .Parent = pnlInputDistances
          .Dock = DockStyle.Top
          .BringToFront()
          .Name = "chkInputComfortdata"
          .Text = .Name
        End With

        ' The floor series sizes this row after its radio buttons further down instead.
        If DiffuserGroup <> eProductGroupType.eFloorSeries Then tlpComfortDiffuser(1).RowStyles(1).Height = chkInputComfortdata.Bottom + 26

      ' Air grilles get three check boxes: single grille, ceiling effect and floor installation.
      ' The last one shows only where floor installation is possible.
      Case eProductGroupType.eAirGrill
        chkSingleGrilleArrangement = New DevExpress.XtraEditors.CheckEdit()
        With chkSingleGrilleArrangement
          .Parent = pnlInputDistances
          .Dock = DockStyle.Top
          .BringToFront()
          .Name = "chkSingleGrill"
          .Text = .Name
        End With
        chkInputComfortdata = New DevExpress.XtraEditors.CheckEdit()
        With chkInputComfortdata
          .Parent = pnlInputDistances
          .Dock = DockStyle.Top
          .BringToFront()
          .Name = "chkInputComfortdata"
          .Text = .Name
        End With

        chkFloorInstallation = New DevExpress.XtraEditors.CheckEdit()
        With chkFloorInstallation
          .Parent = pnlInputDistances
          .Dock = DockStyle.Top
          .AutoSize = True
          .BringToFront()
          .Name = "chkFloorInstallation"
          .Text = .Name
        End With
        chkFloorInstallation.Visible = ProductDataObject.IsFloorInstallationPossible
        tlpComfortDiffuser(1).RowStyles(1).Height = chkFloorInstallation.Bottom + 26

    End Select

    ' Floor series: a slot control docked left shows the air volume flow for the slots, bound
    ' later to AirVolumeFlowForSlots, and the volume-flow field fills the rest. Two radio buttons
    ' pick the blowing direction.
    If DiffuserGroup = eProductGroupType.eFloorSeries Then
      lcAirVolumeFlowSlots = New VolumeFlowSlots

      With lcAirVolumeFlowSlots
        .Parent = pnlInputVolumeFlow
        .Dock = DockStyle.Left
        .Visible = True
      End With

      lblAirVolumeFlowSlots = New LabelValueUnit

      With lblAirVolumeFlowSlots
        .Parent = lcAirVolumeFlowSlots.VolumeFlowSlots
        .AutoSize = True
        .Margin = New Padding(0)
        .FormatString = " = {0}"
        .Dock = DockStyle.Fill
        .TextAlign = ContentAlignment.BottomRight
        .BringToFront()
        .Unit = clsUnits.eUnit.eVolumeflow
        .Name = "lblAirVolumeFlowSlots"
      End With

      With txtInputField(0)
        .Dock = DockStyle.Fill
        .Padding = New Padding(0, 0, 0, 0)
        .BringToFront()
      End With

      ReDim rbtBlowingTo(1)
      rbtBlowingTo(0) = New RadioButton
      With rbtBlowingTo(0)
        .Parent = pnlInputDistances
        .Dock = DockStyle.Top
        .BringToFront()
        .Name = "rbtBlowingToOtherSlot"
        .Text = .Name
      End With
      rbtBlowingTo(1) = New RadioButton
      With rbtBlowingTo(1)
        .Parent = pnlInputDistances
        .Dock = DockStyle.Top
        .BringToFront()
        .Name = "rbtBlowingToTheWall"
        .Text = .Name
      End With

      tlpComfortDiffuser(1).RowStyles(1).Height = rbtBlowingTo(1).Bottom + 26
    End If

    ' Field 5, the temperature difference, exists for every group. Unlike the volume and distance
    ' fields, it is not set to positive-only here.
    k = 5
    txtInputField(k) = New InputField(String.Format("Temperature({0})", k),
                                InputField.eInputFieldStyle.Standard,
                                UnitConversion,
                                clsUnits.eUnit.eTemperature,
                                InputField.eLabelDimensions.eDisplayUnit,
                                exclude, Nothing)
    With txtInputField(k)
      .Parent = pnlInputTemperatures
      .Dock = DockStyle.Top
      .BringToFront()
      .Name = String.Format("txtInputField({0})", k)
      .Text = .Name
      AddHandler .Validating, AddressOf txtInputField_Validating
      AddHandler .Validated, AddressOf txtInputField_Validated
    End With

    ' Grilles add the heating temperature difference (field 6), and the discharge-angle combo with
    ' its label in group 4.
    If DiffuserGroup = eProductGroupType.eGrill Then
      k = 6
      txtInputField(k) = New InputField(String.Format("Temperature({0})", k),
                              InputField.eInputFieldStyle.Standard,
                              UnitConversion,
                              clsUnits.eUnit.eTemperature,
                              InputField.eLabelDimensions.eDisplayUnit,
                              exclude, Nothing)
      With txtInputField(k)
        .Parent = pnlInputTemperatures
        .Dock = DockStyle.Top
        .BringToFront()
        .Name = String.Format("txtInputField({0})", k)
        .Text = .Name
        AddHandler .Validating, AddressOf txtInputField_Validating
        AddHandler .Validated, AddressOf txtInputField_Validated
      End With

      cmbDischargeAngle = New DevExpress.XtraEditors.ComboBoxEdit
      With cmbDischargeAngle
        .Parent = pnlDischargeAngle
        .Dock = DockStyle.Right
        .BringToFront()
        .Width = 60
        ' HideTextEditor makes the combo a pick list that cannot be typed into.
        .Properties.TextEditStyle = Global.DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        .Name = "cmbDischargeAngle"
      End With

      lblDischargeAngle = New LabelControl
      With lblDischargeAngle
        .Parent = pnlDischargeAngle
        .Dock = DockStyle.Fill
        .BringToFront()
        .Appearance.TextOptions.HAlignment = HorzAlignment.Center
        .Name = "lblDischargeAngle"
      End With

      tlpComfortDiffuser(1).RowStyles(2).Height = txtInputField(6).Bottom + 26
    End If

    If DiffuserGroup = eProductGroupType.AirDiffPendant Then
      ' The heating temperature difference, then the operation and the duct velocities before and
      ' after a nozzle mounted on the side of a duct.
      For k = 6 To 8
        txtInputField(k) = New InputField(String.Format("{0}({1})", If(k = 6, "Temperature", "Velocity"), k),
                                InputField.eInputFieldStyle.Standard,
                                UnitConversion,
                                If(k = 6, clsUnits.eUnit.eTemperature, clsUnits.eUnit.eVelocity),
                                InputField.eLabelDimensions.eDisplayUnit,
                                exclude, Nothing)
        With txtInputField(k)
          .Parent = If(k = 6, pnlInputTemperatures, pnlDischargeAngle)
          .Dock = DockStyle.Top
          .BringToFront()
          .Name = String.Format("txtInputField({0})", k)
          .Text = .Name
          ' Only the duct velocities 7 and 8 are set to positive-only; the heating difference in
          ' field 6 is not.
          .PositivOnly = k > 6
          AddHandler .Validating, AddressOf txtInputField_Validating
          AddHandler .Validated, AddressOf txtInputField_Validated
        End With
        ' The operation combo is made before fields 7 and 8, so in group 4 it sits above them.
        If k = 6 Then
          cmbCoolHeatOperation = New ComboBoxEdit
          With cmbCoolHeatOperation
            .Parent = pnlDischargeAngle
            .Dock = DockStyle.Top
            .BringToFront()
            .Properties.TextEditStyle = Global.DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
            .Name = "cmbCoolHeatOperation"
          End With
        End If
      Next
      tlpComfortDiffuser(1).RowStyles(2).Height = txtInputField(6).Bottom + 26
      ' The input group grows by the operation's group.
      tlpComfortDiffuser(0).RowStyles(0).Height += txtInputField(8).Bottom
    End If

    ' Handlers are attached last, once every control of the group exists.
    Select Case DiffuserGroup
      Case eProductGroupType.eComfortDiffuser,
           eProductGroupType.eComfortDiffuserVertical,
           eProductGroupType.AirDiffPendant
        AddHandler chkInputComfortdata.CheckStateChanged, AddressOf chkInputComfortdata_CheckStateChanged
      Case eProductGroupType.eAirGrill
        AddHandler chkInputComfortdata.CheckStateChanged, AddressOf chkInputComfortdata_CheckStateChanged
        AddHandler chkSingleGrilleArrangement.CheckStateChanged, AddressOf chkSingleGrilleArrangement_CheckStateChanged
        AddHandler chkFloorInstallation.CheckStateChanged, AddressOf chkFloorInstallation_CheckStateChanged
      Case eProductGroupType.eGrill
        AddHandler chkInputComfortdata.CheckStateChanged, AddressOf chkInputComfortdata_CheckStateChanged
        AddHandler cmbDischargeAngle.SelectedIndexChanged, AddressOf cmbDischargeAngle_SelectedIndexChanged
    End Select
    If DiffuserGroup = eProductGroupType.eFloorSeries Then
      AddHandler rbtBlowingTo(0).Click, AddressOf rbtBlowingTo_Click
      AddHandler rbtBlowingTo(1).Click, AddressOf rbtBlowingTo_Click
    End If
  End Sub

  ''' <summary>
  ''' Builds the page in a fixed order: the layout containers first, then the input and result
  ''' controls that fill them, the captions on those controls, the data bindings and finally the
  ''' visibility and check states from the data. Only then is the product data announced.
  ''' </summary>
  Protected Overrides Sub Init_tabProduct(ByVal p As XtraPanel,
                                          ByVal DiffuserGroup As eProductGroupType)
    Init_FormLayout(p)
    Init_ComfortDiffuser_InputControls(DiffuserGroup)
    Init_ComfortDiffuser_ResultControls(DiffuserGroup)
    Init_ComfortDiffuser_ControlText(DiffuserGroup)
    Init_DataBinding(DiffuserGroup)
    UpdateDataDependences()
    SendProductDataChangedEvent(ProductDataObject, Nothing)
  End Sub

  ''' <summary>
  ''' Creates the result rows for the product group (title, "=", value, unit) in the four-column
  ''' result table. It also makes the acoustic tab control with supply and extract tabs, the two
  ''' list views and the request labels, and sizes the list columns. Upper bounds are 4 for comfort
  ''' and ceiling series, 5 for floor series and grilles, 10 for AirDiffPendant, and 6 for air
  ''' grilles, which have one extra binding slot.
  ''' </summary>
  Protected Sub Init_ComfortDiffuser_ResultControls(ByVal DiffuserGroup As eProductGroupType)
    Dim UnitConversion As New clsUnits(ServiceLocator.Current.GetInstance(Of ISettingsService)().GetSettings(Of SettingsUnitsData)(Nothing).SystemOfUnitsShortCut)
    Dim L = ServiceLocator.Current.GetInstance(Of ITranslatingService)()


    If DiffuserGroup = DiffuserType Then Exit Sub

    Dim j As Integer
    Select Case DiffuserGroup
      Case eProductGroupType.eComfortDiffuser,
           eProductGroupType.eComfortDiffuserVertical,
           eProductGroupType.eCeilingSeries
        j = 4
        ReDim lblResult(j)
        ReDim BindX(j)
        ReDim lblEqualSign(j)
        ReDim lblResultValue(j)
        ReDim lblResultDimension(j)
      Case eProductGroupType.eFloorSeries,
           eProductGroupType.eGrill
        j = 5
        ReDim lblResult(j)
        ReDim BindX(j)
        ReDim lblEqualSign(j)
        ReDim lblResultValue(j)
        ReDim lblResultDimension(j)
      Case eProductGroupType.AirDiffPendant
        j = 10
        ReDim lblResult(j)
        ReDim BindX(j)
        ReDim lblEqualSign(j)
        ReDim lblResultValue(j)
        ReDim lblResultDimension(j)
        ' A row for each result; the rows of the cases the operation leaves out collapse.
        tlpComfortDiffuser(2).RowStyles.Clear()
        For Each row In lblResult
          tlpComfortDiffuser(2).RowStyles.Add(New RowStyle(SizeType.AutoSize))
        Next
        ' RowCount is j + 1, one row per result.
        tlpComfortDiffuser(2).RowCount = j + 1
      Case eProductGroupType.eAirGrill
        j = 6
        ReDim lblResult(j)
        ReDim BindX(j + 1)
        ReDim lblEqualSign(j)
        ReDim lblResultValue(j)
        ReDim lblResultDimension(j)
    End Select

    ' Each row's four controls go into columns 0 to 3 of the table row with the same index, and
    ' each is named after its row number.
    For jj As Integer = 0 To lblResult.GetUpperBound(0)
      lblResult(jj) = New txLabel
      With lblResult(jj)
        .Dock = DockStyle.Fill
        .BringToFront()
        .Name = jj
        .Text = .Name
      End With
      tlpComfortDiffuser(2).Controls.Add(lblResult(jj), 0, jj)
      lblEqualSign(jj) = New LabelControl
      With lblEqualSign(jj)
        .Dock = DockStyle.Fill
        .BringToFront()
        .Name = jj
        .Text = .Name
      End With
      tlpComfortDiffuser(2).Controls.Add(lblEqualSign(jj), 1, jj)
      lblResultValue(jj) = New LabelControl
      With lblResultValue(jj)
        .Dock = DockStyle.Fill
        .BringToFront()
        .Name = jj
        .Text = .Name
      End With
      tlpComfortDiffuser(2).Controls.Add(lblResultValue(jj), 2, jj)
      lblResultDimension(jj) = New LabelUnit
      With lblResultDimension(jj)
        .Dock = DockStyle.Fill
        .BringToFront()
        .Name = jj
      End With
      tlpComfortDiffuser(2).Controls.Add(lblResultDimension(jj), 3, jj)
    Next

    ' The result table shows only when aerodynamic data exist.
    tlpComfortDiffuser(2).Visible = ProductDataObject.AreAeroDynamicalDataAvailable

    lblNoAerodynamics = New LabelControl
    With lblNoAerodynamics
      .Parent = grbResults(0)
      .Dock = DockStyle.Fill
      .Name = "lblNoAerodynamics"
      .Text = L.Translate("Aerodynamic data are not available for current selection.")
    End With

    TabAcoustic = New DevExpress.XtraTab.XtraTabControl
    With TabAcoustic
      .Parent = grbResults(1)
      .Dock = DockStyle.Fill
      .Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left)
      .Name = "TabAcoustic"
    End With

    lblNoAcoustics = New LabelControl
    With lblNoAcoustics
      .Parent = grbResults(1)
      .Dock = DockStyle.Fill
      .Name = "lblNoAcoustics"
      .Text = L.Translate("Acoustical data are not available for current selection.")
    End With

    TabSupplyAir = New DevExpress.XtraTab.XtraTabPage
    With TabSupplyAir
      .Text = L.Translate("Supply air", True)
      .Name = "TabSupplyAir"
    End With
    TabExtractAir = New DevExpress.XtraTab.XtraTabPage
    With TabExtractAir
      .Text = String.Format("{0}", L.Translate("Extract air", True))
      .Name = "TabExtractAir"
    End With

    With TabSupplyAir
      .Padding = New System.Windows.Forms.Padding(4)
    End With
    With TabExtractAir
      .Padding = New System.Windows.Forms.Padding(4)
    End With
    TabAcoustic.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.TabSupplyAir, Me.TabExtractAir})

    ' The supply list gets no parent here. Its contents reach the supply grid through LoadList and
    ' GetData.
    lsvAcousticSupplyAir = New ListView
    lsvAcousticSupplyAir.BeginUpdate()

    ' Both grids fill their tabs and start out with the read-only views.
    For Each grdControl As GridControl In {grdSupplyAir, grdExtractAir}
      grdControl.Dock = DockStyle.Fill
    Next

    grdSupplyAir.MainView = grdViewReadOnly1
    grdExtractAir.MainView = grdViewReadOnly2

    grdSupplyAir.Parent = TabSupplyAir
    grdExtractAir.Parent = TabExtractAir
    With lsvAcousticSupplyAir
      .View = View.Details
      .Width = 300 + (.Width - .DisplayRectangle.Width)
      .GridLines = True
      .AllowColumnReorder = False
      .HeaderStyle = ColumnHeaderStyle.Nonclickable
      .Columns.Clear()
      .Columns.Add(L.Translate("Damper angle"), 120, HorizontalAlignment.Left)
      .Columns.Add("0" & Chr(176), 40, HorizontalAlignment.Right)
      .Columns.Add("45" & Chr(176), 40, HorizontalAlignment.Right)
      .Columns.Add("90" & Chr(176), 40, HorizontalAlignment.Right)
      .Columns.Add("", 50, HorizontalAlignment.Left)

      .Items.Clear()

      ' Three rows: pressure drop, sound power with its caption from the unit system, and NC;
      ' column 4 holds the unit. LoadList writes into these rows by index 0, 1 and 2 and into
      ' columns 1 to 4.
      With .Items.Add("Δpt")
        .SubItems.Add("")
        .SubItems.Add("")
        .SubItems.Add("")
        .SubItems.Add(UnitConversion.Unit(clsUnits.eUnit.ePressure))
      End With
      With .Items.Add(UnitConversion.Titel(clsUnits.eUnit.eSoundPressure))
        .SubItems.Add("")
        .SubItems.Add("")
        .SubItems.Add("")
        .SubItems.Add(UnitConversion.Unit(clsUnits.eUnit.eSoundPressure))
      End With
      With .Items.Add("LWNC")
        .SubItems.Add("")
        .SubItems.Add("")
        .SubItems.Add("")
        .SubItems.Add("")
      End With

      .Name = "lsvAcousticSupplyAir"
    End With
    lsvAcousticSupplyAir.EndUpdate()

    lsvAcousticSupplyAir.Invalidate()

    ' The value columns are sized to fit "<15" plus 16 pixels; columns 2 and 3 are 4 pixels
    ' narrower.
    Dim sF As SizeF

    Using g = Me.CreateGraphics()
      sF = g.MeasureString("<15", Me.Font)
    End Using

    Dim w As Integer = CInt(Math.Ceiling(sF.Width)) + 16

    lsvAcousticSupplyAir.Columns(1).Width = w
    lsvAcousticSupplyAir.Columns(2).Width = w - 4
    lsvAcousticSupplyAir.Columns(3).Width = w - 4

    w = 0

    For i As Integer = 0 To 5 - 1
      w += lsvAcousticSupplyAir.Columns(i).Width
    Next

    lsvAcousticSupplyAir.Dock = DockStyle.Fill


    lsvAcousticExtractAir = New ListView

    lsvAcousticExtractAir.BeginUpdate()

    With lsvAcousticExtractAir
      .Visible = True
      .Parent = Me.TabExtractAir
      .View = View.Details
      .Width = 300 + (.Width - .DisplayRectangle.Width)
      .GridLines = True
      .AllowColumnReorder = False
      .HeaderStyle = ColumnHeaderStyle.Nonclickable
      .Columns.Clear()
      .Columns.Add(L.Translate("Damper angle"), 120, HorizontalAlignment.Left)
      .Columns.Add("0" & Chr(176), 40, HorizontalAlignment.Right)
      .Columns.Add("45" & Chr(176), 40, HorizontalAlignment.Right)
      .Columns.Add("90" & Chr(176), 40, HorizontalAlignment.Right)
      .Columns.Add("", 50, HorizontalAlignment.Left)
      .Items.Clear()

      With .Items.Add("Δpt")
        .SubItems.Add("")
        .SubItems.Add("")
        .SubItems.Add("")
        .SubItems.Add(UnitConversion.Unit(clsUnits.eUnit.ePressure))
      End With
      ' The extract list's sound row starts with a fixed "LWA" caption and "dB(A)" unit. LoadList
      ' and its cancel branch may overwrite the caption from the unit system.
      With .Items.Add("LWA")
        .SubItems.Add("")
        .SubItems.Add("")
        .SubItems.Add("")
        .SubItems.Add("dB(A)")
      End With
      With .Items.Add("LWNC")
        .SubItems.Add("")
        .SubItems.Add("")
        .SubItems.Add("")
        .SubItems.Add("")
      End With
      .Name = "lsvAcousticExtractAir"
    End With
    lsvAcousticExtractAir.EndUpdate()

    lsvAcousticExtractAir.Invalidate()
    lsvAcousticExtractAir.Height = 79

    Using g = Me.CreateGraphics()
      sF = g.MeasureString("<15", Me.Font)
    End Using

    w = CInt(Math.Ceiling(sF.Width)) + 16

    lsvAcousticExtractAir.Columns(1).Width = w
    lsvAcousticExtractAir.Columns(2).Width = w - 4
    lsvAcousticExtractAir.Columns(3).Width = w - 4

    w = 0

    For i As Integer = 0 To 5 - 1
      w += lsvAcousticExtractAir.Columns(i).Width
    Next

    lsvAcousticExtractAir.Width = w + 4
    lsvAcousticExtractAir.Dock = DockStyle.Fill

    ' Request labels 0 and 1 sit on the supply and extract tabs, hidden until LoadList or
    ' CalculateDP shows them.
    ReDim lblRequest(1)
    For i As Integer = 0 To 1
      lblRequest(i) = New txLabel
      With lblRequest(i)
        .Dock = DockStyle.Fill
        .Visible = False
        .TextAlign = ContentAlignment.TopCenter
        .Name = "lblRequest" & i
      End With
    Next

    lblRequest(0).Parent = TabSupplyAir
    lblRequest(1).Parent = TabExtractAir
    ' Tab changes switch the extract-air input state through TabAcoustic_SelectedIndexChanged.
    AddHandler TabAcoustic.SelectedPageChanged, AddressOf TabAcoustic_SelectedIndexChanged

  End Sub

  ''' <summary>
  ''' Builds the page's containers once, while tlpComfortDiffuser is still Nothing; later calls keep
  ''' the existing layout. Table 0 has a 352-pixel top row and a 334-pixel right column: input top
  ''' left, media top right, aerodynamic results bottom left, acoustic results bottom right. Table 1
  ''' stacks input groups 1 to 4 inside group 0. Table 2 is the result table: name, "=", a 60-pixel
  ''' value column and a 40-pixel unit column.
  ''' </summary>
  Protected Overrides Sub Init_FormLayout(ByVal p As DevExpress.XtraEditors.XtraPanel)
    Dim L = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
    If tlpComfortDiffuser Is Nothing Then
      ReDim tlpComfortDiffuser(3 - 1)
      For i As Integer = 0 To tlpComfortDiffuser.GetUpperBound(0)
        tlpComfortDiffuser(i) = New TableLayoutPanel
      Next
      With tlpComfortDiffuser(0)
        .Parent = p
        .Dock = DockStyle.Fill
        .BringToFront()
        .ColumnCount = 2
        .ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        .ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 334.0!))
        .RowCount = 2
        .RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 352.0!))
        .RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        .CellBorderStyle = TableLayoutPanelCellBorderStyle.None
        ' Table 1 is first added to the panel and is reparented into input group 0 further down.
        p.Controls.Add(tlpComfortDiffuser(1))
      End With
      With tlpComfortDiffuser(1)
        .ColumnCount = 1
        .ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        .RowCount = 4
        ' These row heights are starting values; the input set-up resizes rows from the bottoms of
        ' the controls it creates.
        .RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 55))
        .RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 191))
        .RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 55))
        .RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))

        .CellBorderStyle = TableLayoutPanelCellBorderStyle.None
      End With

      grbMediaData = New GroupControl()
      With grbMediaData
        .Text = L.Translate("Application/Photo/Video")
        .Dock = DockStyle.Fill
        .Padding = New Padding(4)
        InitMediaData(grbMediaData)
      End With
      tlpComfortDiffuser(0).Controls.Add(grbMediaData, 1, 0)

      ReDim grbInput(4)
      For i As Integer = 0 To grbInput.GetUpperBound(0)
        grbInput(i) = New GroupControl
      Next

      With grbInput(0)
        .Dock = DockStyle.Fill
        .BringToFront()
        .Text = "&" & L.Translate("Input")
        .Name = "grbInput"
      End With

      lblNoInputs = New LabelControl
      With lblNoInputs
        .Parent = grbInput(0)
        .Dock = DockStyle.Fill
        .Name = "lblNoInputs"
        .Appearance.TextOptions.HAlignment = HorzAlignment.Center
        .Text = L.Translate("Input data are not available for current selection.")
      End With

      tlpComfortDiffuser(0).Controls.Add(grbInput(0), 0, 0)
      With tlpComfortDiffuser(1)
        .Parent = grbInput(0)
        .Dock = DockStyle.Fill
        .BringToFront()
      End With


      For i As Integer = 1 To grbInput.GetUpperBound(0)
        With grbInput(i)
          .Dock = DockStyle.Fill
          .BringToFront()
          ' The group Tags keep the caption templates, with "%1" as the unit placeholder.
          If i = 1 Then .Tag = L.Translate("Volume flow [%1]")
          If i = 2 Then .Tag = L.Translate("Spacing/Distances [%1]")
          If i = 3 Then .Tag = L.Translate("Temperature difference [%1]")
          If i = 4 Then .Tag = L.Translate("Discharge angle [%1]")
          .Name = String.Format("grbInput({0})", i)
          .Text = .Name
        End With
        ' Group i goes to row i - 1, so groups 1 to 4 fill rows 0 to 3.
        tlpComfortDiffuser(1).Controls.Add(grbInput(i), 0, i - 1)
      Next

      pnlInputVolumeFlow = New PanelControl
      With pnlInputVolumeFlow
        .BorderStyle = Global.DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        .Parent = grbInput(1)
        .Dock = DockStyle.Fill
        .BringToFront()
        .Padding = New Padding(8, 0, 0, 0)
        .Name = "pnlInputVolumeFlow"
        .Text = .Name
      End With

      pnlInputDistances = New PanelControl
      With pnlInputDistances
        .BorderStyle = Global.DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        .Parent = grbInput(2)
        .Dock = DockStyle.Fill
        .BringToFront()
        .Padding = New Padding(8, 0, 0, 0)
        .Name = "pnlInputDistances"
        .Text = .Name
      End With

      pnlInputTemperatures = New PanelControl
      With pnlInputTemperatures
        .BorderStyle = Global.DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        .Parent = grbInput(3)
        .Dock = DockStyle.Fill
        .BringToFront()
        .Padding = New Padding(8, 0, 0, 0)
        .Name = "pnlInputTemperatures"
        .Text = .Name
      End With

      pnlDischargeAngle = New PanelControl
      With pnlDischargeAngle
        .BorderStyle = Global.DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        .Parent = grbInput(4)
        .Dock = DockStyle.Fill
        .BringToFront()
        .Padding = New Padding(8, 0, 0, 0)
        .Name = "pnlDischargeAngle"
        .Text = .Name
      End With

      ReDim grbResults(1)
      For i As Integer = 0 To 1
        grbResults(i) = New GroupControl
      Next
      With grbResults(0)
        .Dock = DockStyle.Fill
        .BringToFront()
        .Padding = New Padding(5, 0, 0, 0)
        .Name = "grbResults(0)"
        .Text = .Name
      End With

      With grbResults(1)
        .Dock = DockStyle.Fill
        .BringToFront()
        .Padding = New Padding(8, 0, 0, 0)
        .Name = "grbResults(1)"
        .Text = .Name
      End With

      tlpComfortDiffuser(0).Controls.Add(grbResults(0), 0, 1)
      tlpComfortDiffuser(0).Controls.Add(grbResults(1), 1, 1)
      With tlpComfortDiffuser(2)
        .Parent = grbResults(0)
        .Parent.Controls.Add(tlpComfortDiffuser(2))
        .Dock = DockStyle.Fill
        .BringToFront()
        .Name = "tlpComfortDiffuser(2)"
        .ColumnCount = 4
        .ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        .ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        .ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        .ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))

        ' Seven fixed 20-pixel rows; the result set-up places its rows by index, and
        ' AirDiffPendant replaces these styles.
        .RowCount = 8
        .RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        .RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        .RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        .RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        .RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        .RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        .RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        .CellBorderStyle = TableLayoutPanelCellBorderStyle.None


      End With


    End If
  End Sub

  ''' <summary>
  ''' Binds inputs and results to the product data through one BindingSource. Input fields bind
  ''' txtMinMaxValue with update mode Never, so data flows only from the product to the fields, and
  ''' edits come back through txtInputField_Validated. Result labels bind Text with formatting
  ''' enabled and FormatLabel on Format.
  ''' </summary>
  Protected Overrides Sub Init_DataBinding(ByVal DiffuserGroup As eProductGroupType)
    Dim L = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
    ComfortDiffuser_Binding = New System.Windows.Forms.BindingSource
    SetDataSource()
    Dim i As Integer
    Dim ordercode As IOrdercodeBase
    ' Old bindings are cleared so that the bindings made here are the only ones.
    For Each ctl As InputField In txtInputField

      If Not ctl Is Nothing Then ctl.DataBindings.Clear()
    Next
    Me.txtInputField(0).DataBindings.Add(New System.Windows.Forms.Binding("txtMinMaxValue", Me.ComfortDiffuser_Binding, "Volumeflow", False, System.Windows.Forms.DataSourceUpdateMode.Never))

    Select Case DiffuserGroup
      Case eProductGroupType.eAirGrill
        Me.txtInputField(1).DataBindings.Add(New System.Windows.Forms.Binding("txtMinMaxValue", Me.ComfortDiffuser_Binding, "DistanceL", False, System.Windows.Forms.DataSourceUpdateMode.Never))
        Me.txtInputField(2).DataBindings.Add(New System.Windows.Forms.Binding("txtMinMaxValue", Me.ComfortDiffuser_Binding, "DistanceH", False, System.Windows.Forms.DataSourceUpdateMode.Never))
        Me.txtInputField(3).DataBindings.Add(New System.Windows.Forms.Binding("txtMinMaxValue", Me.ComfortDiffuser_Binding, "DistanceB", False, System.Windows.Forms.DataSourceUpdateMode.Never))

      Case eProductGroupType.AirDiffPendant
        ' Entry k - 1 binds field k, so field 7 binds V_DuctBefore. Entries 4 and 5 are Nothing:
        ' field 4 does not exist for AirDiffPendant, and field 5 is bound to DeltaT further down.
        Dim inputs = {"DistanceA", "DistanceH", "DistanceB", Nothing, Nothing, "DeltaT_Heat", "V_DuctBefore", "V_DuctAfter"}
        For i = 1 To 8
          If inputs(i - 1) IsNot Nothing Then Me.txtInputField(i).DataBindings.Add(New System.Windows.Forms.Binding("txtMinMaxValue", Me.ComfortDiffuser_Binding, inputs(i - 1), False, System.Windows.Forms.DataSourceUpdateMode.Never))
        Next
        ' Results in the row order of the titles set in Init_ComfortDiffuser_ControlText.
        Dim results = {"Alpha_Cool", "VH1", "DTH1", "VL", "DTL", "DistanceH1_Cool", "Alpha_Heat", "VL_Heat", "DTL_Heat", "DistanceL_Heat", "DistanceLMax"}
        For i = 0 To results.GetUpperBound(0)
          BindX(i) = New Binding("Text", ComfortDiffuser_Binding, results(i), True, System.Windows.Forms.DataSourceUpdateMode.Never)
          AddHandler BindX(i).Format, AddressOf FormatLabel
          lblResultValue(i).DataBindings.Add(BindX(i))
        Next

      Case Else
        Me.txtInputField(1).DataBindings.Add(New System.Windows.Forms.Binding("txtMinMaxValue", Me.ComfortDiffuser_Binding, "DistanceA", False, System.Windows.Forms.DataSourceUpdateMode.Never))
        Me.txtInputField(2).DataBindings.Add(New System.Windows.Forms.Binding("txtMinMaxValue", Me.ComfortDiffuser_Binding, "DistanceH1", False, System.Windows.Forms.DataSourceUpdateMode.Never))
        Me.txtInputField(3).DataBindings.Add(New System.Windows.Forms.Binding("txtMinMaxValue", Me.ComfortDiffuser_Binding, "DistanceX", False, System.Windows.Forms.DataSourceUpdateMode.Never))

        Select Case DiffuserGroup
          Case eProductGroupType.eComfortDiffuser,
           eProductGroupType.eComfortDiffuserVertical
            Me.txtInputField(4).DataBindings.Add(New System.Windows.Forms.Binding("txtMinMaxValue", Me.ComfortDiffuser_Binding, "DistanceB", False, System.Windows.Forms.DataSourceUpdateMode.Never))
          Case eProductGroupType.eFloorSeries
            lblAirVolumeFlowSlots.DataBindings.Add(New System.Windows.Forms.Binding("TheValue", Me.ComfortDiffuser_Binding, "AirVolumeFlowForSlots", False, System.Windows.Forms.DataSourceUpdateMode.Never))
        End Select

        ' The computed distance labels, l from h1 + x and l from h1 + a/2, formatted through their
        ' composite Tags.
        bndDistanceL = New System.Windows.Forms.Binding("Text", Me.ComfortDiffuser_Binding, "DistanceLH1X", True, System.Windows.Forms.DataSourceUpdateMode.Never)
        ' Removing the handler before adding it keeps a single Format handler on the binding.
        RemoveHandler bndDistanceL.Format, AddressOf FormatLabel
        AddHandler bndDistanceL.Format, AddressOf FormatLabel
        lblDistanceL.DataBindings.Add(bndDistanceL)

        bndDistanceLH1A = New System.Windows.Forms.Binding("Text", Me.ComfortDiffuser_Binding, "DistanceLH1A", True, System.Windows.Forms.DataSourceUpdateMode.Never)
        RemoveHandler bndDistanceLH1A.Format, AddressOf FormatLabel
        AddHandler bndDistanceLH1A.Format, AddressOf FormatLabel
        lblDistanceLH1A.DataBindings.Add(bndDistanceLH1A)
    End Select

    Select Case DiffuserGroup
      Case eProductGroupType.eComfortDiffuser,
           eProductGroupType.eComfortDiffuserVertical,
           eProductGroupType.eFloorSeries,
           eProductGroupType.eGrill
        i = 0
        ' Unlike the other result bindings, VH1 keeps the default update mode.
        BindX(i) = New Binding("Text", ComfortDiffuser_Binding, "VH1", True)
        RemoveHandler BindX(i).Format, AddressOf FormatLabel
        AddHandler BindX(i).Format, AddressOf FormatLabel
        lblResultValue(i).DataBindings.Add(BindX(i))

        i = 1
        BindX(i) = New Binding("Text", ComfortDiffuser_Binding, "DTH1", True, System.Windows.Forms.DataSourceUpdateMode.Never)
        RemoveHandler BindX(i).Format, AddressOf FormatLabel
        AddHandler BindX(i).Format, AddressOf FormatLabel
        lblResultValue(i).DataBindings.Add(BindX(i))

        i = 2
        BindX(i) = New Binding("Text", ComfortDiffuser_Binding, "VL", True, System.Windows.Forms.DataSourceUpdateMode.Never)
        RemoveHandler BindX(i).Format, AddressOf FormatLabel
        AddHandler BindX(i).Format, AddressOf FormatLabel
        lblResultValue(i).DataBindings.Add(BindX(i))

        i = 3
        BindX(i) = New Binding("Text", ComfortDiffuser_Binding, "DTL", True, System.Windows.Forms.DataSourceUpdateMode.Never)
        RemoveHandler BindX(i).Format, AddressOf FormatLabel
        AddHandler BindX(i).Format, AddressOf FormatLabel
        lblResultValue(i).DataBindings.Add(BindX(i))

        ' Row 5 is LMax for grilles and H1max (heating) for the floor series.
        If DiffuserGroup = eProductGroupType.eGrill Then
          i = 5
          BindX(i) = New Binding("Text", ComfortDiffuser_Binding, "DistanceLMax", True, System.Windows.Forms.DataSourceUpdateMode.Never)
          RemoveHandler BindX(i).Format, AddressOf FormatLabel
          AddHandler BindX(i).Format, AddressOf FormatLabel
          lblResultValue(i).DataBindings.Add(BindX(i))
        End If
        If DiffuserGroup = eProductGroupType.eFloorSeries Then
          i = 5
          BindX(i) = New Binding("Text", ComfortDiffuser_Binding, "DistanceH1Max_Heat", True, System.Windows.Forms.DataSourceUpdateMode.Never)
          RemoveHandler BindX(i).Format, AddressOf FormatLabel
          AddHandler BindX(i).Format, AddressOf FormatLabel
          lblResultValue(i).DataBindings.Add(BindX(i))
        End If
      Case eProductGroupType.eAirGrill
        i = 0
        BindX(i) = New Binding("Text", ComfortDiffuser_Binding, "VEff", True)
        RemoveHandler BindX(i).Format, AddressOf FormatLabel
        AddHandler BindX(i).Format, AddressOf FormatLabel
        lblResultValue(i).DataBindings.Add(BindX(i))

        i = 1
        BindX(i) = New Binding("Text", ComfortDiffuser_Binding, "DTL", True)
        RemoveHandler BindX(i).Format, AddressOf FormatLabel
        AddHandler BindX(i).Format, AddressOf FormatLabel
        lblResultValue(i).DataBindings.Add(BindX(i))

        i = 2
        BindX(i) = New Binding("Text", ComfortDiffuser_Binding, "Induction", True)
        RemoveHandler BindX(i).Format, AddressOf FormatLabel
        AddHandler BindX(i).Format, AddressOf FormatLabel
        lblResultValue(i).DataBindings.Add(BindX(i))

        i = 3
        BindX(i) = New Binding("Text", Me.ComfortDiffuser_Binding, "VL", True)
        RemoveHandler BindX(i).Format, AddressOf FormatLabel
        AddHandler BindX(i).Format, AddressOf FormatLabel
        lblResultValue(i).DataBindings.Add(BindX(i))

        ' BindX(4) and BindX(6) are made but not attached here. UpdateDataDependences and the
        ' check handler attach one of them to row 4 depending on the ceiling effect. BindX(7) goes
        ' to row 6, the last row.
        i = 4
        BindX(i) = New Binding("Text", Me.ComfortDiffuser_Binding, "b02", True)
        RemoveHandler BindX(i).Format, AddressOf FormatLabel
        AddHandler BindX(i).Format, AddressOf FormatLabel

        i = 5
        BindX(i) = New Binding("Text", Me.ComfortDiffuser_Binding, "VEffCritical", True)
        RemoveHandler BindX(i).Format, AddressOf FormatLabel
        AddHandler BindX(i).Format, AddressOf FormatLabel
        lblResultValue(i).DataBindings.Add(BindX(i))

        i = 6
        BindX(i) = New Binding("Text", Me.ComfortDiffuser_Binding, "AirDropAt", True)
        RemoveHandler BindX(i).Format, AddressOf FormatLabel
        AddHandler BindX(i).Format, AddressOf FormatLabel

        i = 7
        BindX(i) = New Binding("Text", Me.ComfortDiffuser_Binding, "AEff", True)
        RemoveHandler BindX(i).Format, AddressOf FormatLabel
        AddHandler BindX(i).Format, AddressOf FormatLabel
        lblResultValue(i - 1).DataBindings.Add(BindX(i))
    End Select

    ' Field 5 binds DeltaT for every group, and grilles also bind DeltaT_Heat to field 6.
    ' AirDiffPendant bound its field 6 in its own loop above.
    Me.txtInputField(5).DataBindings.Add(New System.Windows.Forms.Binding("txtMinMaxValue", Me.ComfortDiffuser_Binding, "DeltaT", False, System.Windows.Forms.DataSourceUpdateMode.Never))

    Select Case DiffuserGroup
      Case eProductGroupType.eGrill
        Me.txtInputField(6).DataBindings.Add(New System.Windows.Forms.Binding("txtMinMaxValue", Me.ComfortDiffuser_Binding, "DeltaT_Heat", False, System.Windows.Forms.DataSourceUpdateMode.Never))
    End Select


    ordercode = ProductDataObject.OrderCode
    ' The acoustic caption names the damper scale: 0° fully open for M or MN, 100 % fully open for
    ' AG or DG.
    If ordercode.Query("M") Or ordercode.Query("MN") Then
      grbResults(1).Text = L.Translate("Acoustic results (0" & Chr(176) & " = 'fully open')")
    ElseIf ordercode.Query("AG") Or ordercode.Query("DG") Then
      grbResults(1).Text = L.Translate("Acoustic results (100% = 'fully open')")
    Else
      grbResults(1).Text = L.Translate("Acoustic results")
    End If
  End Sub

  ''' <summary>
  ''' obj is Nothing here, so the inputs are always enabled before the data and the media are set.
  ''' </summary>
  Protected Overrides Sub SetPositionData()
    Dim obj As Object = Nothing

    EnableInputControls(obj Is Nothing)

    SetDataDiffusers()

    Call SetPhoto()
  End Sub

  ''' <summary>
  ''' Points the shared BindingSource at the current product data; Init_DataBinding calls this right
  ''' after creating the source.
  ''' </summary>
  Protected Overrides Sub SetDataSource()
    ComfortDiffuser_Binding.DataSource = ProductDataObject
  End Sub

  ''' <summary>
  ''' Loads the media of the series and lets EnableDisableMedium set each item's validity for the
  ''' current options. It then hands the collection to the viewer with the series as caption. It is
  ''' called after changes that alter which pictures fit, such as discharge angle, blowing direction
  ''' or floor installation.
  ''' </summary>
  Protected Overridable Sub SetPhoto(Optional ByVal parentControl As Control = Nothing)
    Dim MediaDb = ServiceLocator.Current.GetInstance(Of Global.CYSADEX.Data.DataAccess.Interfaces.IMediumRepository)()

    wsMedia = New Media.MediaCollection
    wsMedia = Media.MediaCollection.Parse(MediaDb.GetBySeries(ProductDataObject.OrderCode.Serie))

    For Each itm As Media.MediaItem In wsMedia
      EnableDisableMedium(itm)
    Next

    MediaViewer1.Text = ProductDataObject.OrderCode.Serie
    MediaViewer1.Media = wsMedia
  End Sub

  ''' <summary>
  ''' Sets IsValid of one media item for the current product. An item is changed only where a rule
  ''' below matches, and Exit Sub stops at the first rule that rejects it. Floor series: photos must
  ''' match the photo key, and drawings and diagrams are rejected with F. Comfort diffusers match
  ''' technical data and photos to the photo key, and a G photo is also allowed for XARTO.
  ''' </summary>
  Protected Sub EnableDisableMedium(itm As Media.MediaItem)
    Dim ordercode = ProductDataObject.OrderCode
    Dim fotokey As String = ProductDataObject.AirDiffusersOrdercode.PhotoKey

    Select Case ProductDataObject.AirDiffusersOrdercode.ProductType
      Case eProductGroupType.eFloorSeries
        Select Case itm.Type
          Case Media.MediaType.HANDBOOK, Media.MediaType.TECHNICALDATA
          Case Media.MediaType.PHOTO
            If itm.PhotoKey <> fotokey Then
              itm.IsValid = False
              Exit Sub
            End If
          Case Media.MediaType.DRAWING
            Select Case ordercode.Query("F")
              Case True
                itm.IsValid = False : Exit Sub
            End Select
            ' Select Case True takes the first option the code has, in the order EH, WH, WS. For
            ' example, EH with reversed blowing keeps only drawings whose key ends in "EH-WA".
            Select Case True
              Case ordercode.Query("EH", eOrderCodePart.eOptions)
                Select Case ProductDataObject.BlowingToVSD
                  Case eBlowingToVSD.eStandard
                    If itm.PhotoKey.EndsWith("EH-GE") = False Then itm.IsValid = False : Exit Sub
                  Case eBlowingToVSD.eReversed
                    If itm.PhotoKey.EndsWith("EH-WA") = False Then itm.IsValid = False : Exit Sub
                End Select
              Case ordercode.Query("WH", eOrderCodePart.eOptions)
                If itm.PhotoKey.EndsWith("WH") = False Then itm.IsValid = False : Exit Sub
              Case ordercode.Query("WS", eOrderCodePart.eOptions)
                If itm.PhotoKey.EndsWith("WS") = False Then itm.IsValid = False : Exit Sub
            End Select

          Case Media.MediaType.DIAGRAM
            Select Case ordercode.Query("F")
              Case True
                itm.IsValid = False : Exit Sub
            End Select
          Case Else
        End Select

      Case eProductGroupType.eComfortDiffuser,
           eProductGroupType.eComfortDiffuserVertical
        ' These comparisons ignore case.
        If itm.Type = Media.MediaType.TECHNICALDATA Then
          If itm.PhotoKey.ToString().ToUpperInvariant().StartsWith(ProductDataObject.AirDiffusersOrdercode.PhotoKey.ToUpperInvariant()) = False Then itm.IsValid = False
        End If
        If itm.Type = Media.MediaType.PHOTO Then
          If ProductDataObject.AirDiffusersOrdercode.PhotoKey.ToUpperInvariant() <> itm.PhotoKey.ToString().ToUpperInvariant() Then

            If ordercode.Serie = "XARTO" AndAlso itm.PhotoKey = "G" Then
              itm.IsValid = True
            Else
              itm.IsValid = False
            End If

            Exit Sub
          End If
        Else
          ' For extract-air diffusers every non-photo item is rejected.
          If ProductDataObject.AirDiffusersOrdercode.Airdirection = eAirDirection.eAirExtract Then itm.IsValid = False : Exit Sub
        End If
        If itm.Type = Media.MediaType.DRAWING Then
          Select Case ordercode.Serie
            Case "DLQL"
              Select Case True
                ' DLQL drawings: "P" is dropped for a T code and "TB" for a P code.
                Case itm.PhotoKey = "P" AndAlso ordercode.Query("T")
                  itm.IsValid = False : Exit Sub
                Case itm.PhotoKey = "TB" AndAlso ordercode.Query("P")
                  itm.IsValid = False : Exit Sub
              End Select
          End Select
        End If
      Case eProductGroupType.eAirGrill
        ' Air-grille pictures with a "T-" key follow the installation. The ceiling effect drops
        ' T-ODE, no ceiling effect drops T-MDE, floor installation drops both, and no floor
        ' installation drops T-FLOOR; so a floor installation keeps only T-FLOOR.
        If itm.PhotoKey.ToString().StartsWith("T-") Then
          If (ProductDataObject.CeilingEffect AndAlso itm.PhotoKey = "T-ODE") _
          Or (Not ProductDataObject.CeilingEffect AndAlso itm.PhotoKey = "T-MDE") _
          Or (ProductDataObject.FloorInstallation AndAlso itm.PhotoKey = "T-ODE") _
          Or (ProductDataObject.FloorInstallation AndAlso itm.PhotoKey = "T-MDE") _
          Or (Not ProductDataObject.FloorInstallation AndAlso itm.PhotoKey = "T-FLOOR") _
          Then
            itm.IsValid = False
            Exit Sub
          End If
        End If
      Case eProductGroupType.eSilenceSeries
        If itm.Type = Media.MediaType.HANDBOOK Then
          If fotokey <> itm.PhotoKey Then
            itm.IsValid = False
          End If
        End If
        If itm.PhotoKey = "TOP" Then
          If ProductDataObject.OrderCode.Query("A") = True Then
            itm.IsValid = False
            Exit Sub
          End If
        End If
      ' For VD and VDL, drawings are valid when their key contains the discharge angle (angle 60
      ' keeps keys holding "60"), and T and S are always kept. VDR applies the same rule to every
      ' key except VDR-, T and S, which are always valid.
      Case eProductGroupType.eGrill
        If ProductDataObject.AirDiffusersOrdercode.Serie = "VD" Or ProductDataObject.AirDiffusersOrdercode.Serie = "VDL" Then
          Select Case itm.Type
            Case Media.MediaType.HANDBOOK
            Case Media.MediaType.PHOTO, Media.MediaType.TECHNICALDATA
              itm.IsValid = True
            Case Media.MediaType.DRAWING
              itm.IsValid = itm.PhotoKey.ToString().Contains(ProductDataObject.DischargeAngle.ToString())
              Select Case itm.PhotoKey
                Case "T", "S"
                  itm.IsValid = True
                Case Else
              End Select
            Case Media.MediaType.DIAGRAM
          End Select
        ElseIf ProductDataObject.AirDiffusersOrdercode.Serie = "VDR" Then
          Select Case itm.PhotoKey
            Case "VDR-", "T", "S"
              itm.IsValid = True
            Case Else
              itm.IsValid = itm.PhotoKey.ToString().Contains(ProductDataObject.DischargeAngle.ToString())
          End Select
        End If
      Case Else
        ' Other groups only validate an item whose key equals PhotoKey2.
        If ProductDataObject.AirDiffusersOrdercode.PhotoKey2 = itm.PhotoKey Then itm.IsValid = True
    End Select
  End Sub

  ''' <summary>
  ''' Opens the RAL picker on the current color. On OK the color part is set, and for the listed
  ''' series the accessories part follows the color. For example, ADD with "RAL 9010" and no ADLQ
  ''' gets "0" and any other color "P1"; VSD15 gets "0" for "RAL 9005", DUK gets "P0" for "RAL
  ''' 9010", and AIRNAMIC always gets "S1". Cancel sets bCancel so that the caller can restore its
  ''' previous parts.
  ''' </summary>
  Protected Overrides Sub SelectRalColor(ByRef bCancel As Boolean)
    Dim dialogResult As DialogResult
    Dim ordercode = ProductDataObject.OrderCode
    Dim RC As New RalPicker(Global.Tools.Zalnero.GetLegacy_RAL().ToArray(), Global.Tools.Zalnero.GetLegacy_RALName().ToArray(), ordercode.Serie)
    RC.RALNumber = ordercode.Part(eOrderCodePart.eColor)
    RC.StartPosition = FormStartPosition.CenterParent
    Dim oldOrderCode As IOrdercodeBase = ordercode

    dialogResult = RC.ShowDialog()
    Select Case dialogResult
      Case Windows.Forms.DialogResult.OK
        ordercode.Part(eOrderCodePart.eColor) = RC.RALNumber

        Select Case ordercode.Serie
          Case "ADD", "DCS", "FD", "FDE", "RFD", "TDF", "TDV", "VDL", "VDW", "ADLR", "DLQ", "DLQL", "VDR", "SL", "TR", "TRS", "XARTO"
            If RC.RALNumber = "RAL 9010" And ordercode.Query("ADLQ") = False Then
              ocButtons(CType(ordercode, Global.Tools.OrderCode.Ordercode).IndexFromPart(eOrderCodePart.eAccessories)).Text = "0"
              ordercode.Part(eOrderCodePart.eAccessories) = "0"
            Else
              ocButtons(CType(ordercode, Global.Tools.OrderCode.Ordercode).IndexFromPart(eOrderCodePart.eAccessories)).Text = "P1"
              ordercode.Part(eOrderCodePart.eAccessories) = "P1"
            End If
          Case "VSD15", "DUK", "AIRNAMIC"
            If ordercode.Serie = "VSD15" Then
              If RC.RALNumber = "RAL 9005" Then
                ocButtons(CType(ordercode, Global.Tools.OrderCode.Ordercode).IndexFromPart(eOrderCodePart.eAccessories)).Text = "0"
                ordercode.Part(eOrderCodePart.eAccessories) = "0"
              Else
                ocButtons(CType(ordercode, Global.Tools.OrderCode.Ordercode).IndexFromPart(eOrderCodePart.eAccessories)).Text = "P1"
                ordercode.Part(eOrderCodePart.eAccessories) = "P1"
              End If
            ElseIf ordercode.Serie = "DUK" Then
              If RC.RALNumber = "RAL 9010" Then
                ocButtons(CType(ordercode, Global.Tools.OrderCode.Ordercode).IndexFromPart(eOrderCodePart.eAccessories)).Text = "P0"
                ordercode.Part(eOrderCodePart.eAccessories) = "P0"
              Else
                ocButtons(CType(ordercode, Global.Tools.OrderCode.Ordercode).IndexFromPart(eOrderCodePart.eAccessories)).Text = "P1"
                ordercode.Part(eOrderCodePart.eAccessories) = "P1"
              End If
            ElseIf ordercode.Serie = "AIRNAMIC" Then
              ocButtons(CType(ordercode, Global.Tools.OrderCode.Ordercode).IndexFromPart(eOrderCodePart.eAccessories)).Text = "S1"
              ordercode.Part(eOrderCodePart.eAccessories) = "S1"
            End If
        End Select

        ocButtons(CType(ordercode, Global.Tools.OrderCode.Ordercode).IndexFromPart(eOrderCodePart.eColor)).Text = ordercode.Part(eOrderCodePart.eColor)
        SendProductDataChangedEvent(ProductDataObject, Nothing)
        SetDirtyFlag()
        SendOrderCodeChangedEvent(oldOrderCode, ordercode)

        If ProductDataObject.OrderCode.Serie = "DLQL" Then ProductDataObject.OrderCode.Accessories(KeyDLQLAccessories) = ordercode.Accessories(KeyDLQLAccessories)
      Case Windows.Forms.DialogResult.Cancel
        bCancel = True
    End Select
    ' The picker is disposed after either outcome.
    RC.Dispose()
  End Sub

  ''' <summary>
  ''' Enables or disables the check boxes, input fields and computed labels in the first child of
  ''' the given input group, which is the panel Init_FormLayout puts there. Their back color is
  ''' matched to that panel. Index 2 is the distances group and 3 the temperatures group.
  ''' </summary>
  Private Sub ChangeStateOfInputControlsForExtractAir(index As Integer, state As Boolean)
    For Each ctl As Control In grbInput(index).Controls(0).Controls
      If TypeOf ctl Is CheckEdit Or TypeOf ctl Is InputField Or TypeOf ctl Is txLabel Then
        ctl.Enabled = state
        ctl.BackColor = ctl.Parent.BackColor
      End If
    Next
  End Sub

  ''' <summary>
  ''' Choosing the extract tab disables the distance and temperature inputs and hides the
  ''' aerodynamic results, as UpdateControls does for extract air; AirDiffPendant is left out.
  ''' Choosing the supply tab undoes this.
  ''' </summary>
  Protected Overridable Sub TabAcoustic_SelectedIndexChanged(sender As Object, e As EventArgs)

    If CType(sender, DevExpress.XtraTab.XtraTabControl).SelectedTabPage Is TabExtractAir AndAlso ProductDataObject.AirDiffusersOrdercode.ProductType <> eProductGroupType.AirDiffPendant Then
      Select Case ProductDataObject.AirDiffusersOrdercode.ProductType
        Case Else
          ChangeStateOfInputControlsForExtractAir(2, False)
          ChangeStateOfInputControlsForExtractAir(3, False)
      End Select
      tlpComfortDiffuser(2).Visible = False
    Else
      ChangeStateOfInputControlsForExtractAir(2, True)
      ChangeStateOfInputControlsForExtractAir(3, True)
      tlpComfortDiffuser(2).Visible = ProductDataObject.AreAeroDynamicalDataAvailable
    End If
  End Sub

  ''' <summary>
  ''' Brings visibility, enabled state and check states into line with the product data after set-up
  ''' or after a change that alters which inputs and results apply. It first rebinds to the current
  ''' product object and pushes all values. Row 4's sign and unit stay hidden except for air grilles
  ''' and AirDiffPendant.
  ''' </summary>
  Protected Overrides Sub UpdateDataDependences()
    Dim L = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

    If ComfortDiffuser_Binding IsNot Nothing Then
      ComfortDiffuser_Binding.DataSource = ProductDataObject
      SuspendLayout()
      ComfortDiffuser_Binding.ResetBindings(False)
      ResumeLayout(True)
    End If
    lblEqualSign(4).Visible = False
    lblResultDimension(4).Visible = False

    With ProductDataObject
      Select Case .AirDiffusersOrdercode.ProductType
        Case eProductGroupType.eComfortDiffuser,
             eProductGroupType.eComfortDiffuserVertical
          lblDistanceLH1A.Visible = False

          ' Comfort diffusers: the row check box shows only where rows matter, and field 4 (b)
          ' only for several rows when aerodynamic data exist.
          chkInputComfortdata.Visible = ProductDataObject.IsRowsArrangementRelevant
          chkInputComfortdata.Checked = ProductDataObject.SingleRowArrangement

          txtInputField(4).Visible = ProductDataObject.IsRowsArrangementRelevant AndAlso Not ProductDataObject.SingleRowArrangement AndAlso ProductDataObject.AreAeroDynamicalDataAvailable

          txtInputField(1).Enabled = ProductDataObject.AreAeroDynamicalDataAvailable
          txtInputField(2).Enabled = ProductDataObject.AreAeroDynamicalDataAvailable
          txtInputField(3).Enabled = ProductDataObject.AreAeroDynamicalDataAvailable
          txtInputField(5).Enabled = ProductDataObject.AreAeroDynamicalDataAvailable

        Case eProductGroupType.eAirGrill

          lblEqualSign(4).Visible = True
          lblResultDimension(4).Visible = True
          chkFloorInstallation.Visible = ProductDataObject.IsFloorInstallationPossible
          chkFloorInstallation.Checked = ProductDataObject.FloorInstallation

          chkInputComfortdata.Visible = True
          chkInputComfortdata.Checked = ProductDataObject.CeilingEffect
          chkInputComfortdata.Enabled = ProductDataObject.AreAeroDynamicalDataAvailable
          chkSingleGrilleArrangement.Checked = ProductDataObject.SingleGrilleArrangement
          chkSingleGrilleArrangement.Enabled = ProductDataObject.AreAeroDynamicalDataAvailable

          txtInputField(1).Enabled = ProductDataObject.AreAeroDynamicalDataAvailable
          ' Air grille: H is off under the ceiling effect, and B is off for a single grille. Every
          ' input needs aerodynamic data, and row 5 shows only with the ceiling effect.
          txtInputField(2).Enabled = Not ProductDataObject.CeilingEffect AndAlso ProductDataObject.AreAeroDynamicalDataAvailable
          txtInputField(3).Enabled = Not ProductDataObject.SingleGrilleArrangement AndAlso ProductDataObject.AreAeroDynamicalDataAvailable
          txtInputField(5).Enabled = ProductDataObject.AreAeroDynamicalDataAvailable

          lblResult(5).Visible = ProductDataObject.CeilingEffect
          lblEqualSign(5).Visible = ProductDataObject.CeilingEffect
          lblResultValue(5).Visible = ProductDataObject.CeilingEffect
          lblResultDimension(5).Visible = ProductDataObject.CeilingEffect

          tlpComfortDiffuser(2).Visible = ProductDataObject.AreAeroDynamicalDataAvailable

          ' Row 4 carries b0.2 with the ceiling effect and the air drop at L without it. Clearing
          ' the label first leaves only one of BindX(4) and BindX(6) attached.
          If ProductDataObject.CeilingEffect Then
            lblResult(4).Text = L.Translate("b\0.2")
            lblResultValue(4).DataBindings.Clear()
            lblResultValue(4).DataBindings.Add(BindX(4))
          Else
            lblResult(4).Text = L.Translate("Air drop at L")
            lblResultValue(4).DataBindings.Clear()
            lblResultValue(4).DataBindings.Add(BindX(6))
          End If

        Case eProductGroupType.eGrill
          lblDistanceLH1A.Visible = False

          chkInputComfortdata.Visible = True
          chkInputComfortdata.Checked = ProductDataObject.CeilingEffect

          ' The angle is set without its handler, so syncing the combo does not store the angle,
          ' mark the item dirty or recompute. Angle 60 selects index 1; an angle outside 45, 60,
          ' 75 and 90 gives -1, which means no selection.
          RemoveHandler cmbDischargeAngle.SelectedIndexChanged, AddressOf cmbDischargeAngle_SelectedIndexChanged
          cmbDischargeAngle.SelectedIndex = Array.IndexOf(Of Integer)({45, 60, 75, 90}, ProductDataObject.DischargeAngle)
          AddHandler cmbDischargeAngle.SelectedIndexChanged, AddressOf cmbDischargeAngle_SelectedIndexChanged

        Case eProductGroupType.eFloorSeries
          lblDistanceLH1A.Visible = False
          chkInputComfortdata.Visible = False
          Dim b As Boolean
          ' Floor series with HR or HL: the radio buttons show the blowing direction, and
          ' PerformClick on the checked one reruns rbtBlowingTo_Click to set the fields and
          ' labels. Without HR or HL, a, x and the first two results show, and rows 2 and 3 and
          ' the l label show only without WS.
          b = ProductDataObject.OrderCode.Query("HR", eOrderCodePart.eOptions) Or ProductDataObject.OrderCode.Query("HL", eOrderCodePart.eOptions)

          rbtBlowingTo(0).Visible = b
          rbtBlowingTo(1).Visible = b
          If b = True Then
            rbtBlowingTo(0).Checked = (ProductDataObject.BlowingToVSD = eBlowingToVSD.eStandard)
            rbtBlowingTo(1).Checked = (ProductDataObject.BlowingToVSD = eBlowingToVSD.eReversed)
            If rbtBlowingTo(0).Checked Then rbtBlowingTo(0).PerformClick()
            If rbtBlowingTo(1).Checked Then rbtBlowingTo(1).PerformClick()

          Else
            txtInputField(1).DataVisible = True
            txtInputField(3).DataVisible = True
            lblResultValue(0).Visible = True
            lblResultValue(1).Visible = True
            lblResultValue(2).Visible = Not ProductDataObject.OrderCode.Query("WS", eOrderCodePart.eOptions)
            lblResultValue(3).Visible = lblResultValue(2).Visible
            b = Not ProductDataObject.OrderCode.Query("WS", eOrderCodePart.eOptions)
            lblDistanceL.Visible = b
          End If

          ' DistanceB is cleared to NaN for the floor series on every call, and x (field 3) is
          ' hidden with WS.
          ProductDataObject.DistanceB.Value = Double.NaN
          b = Not ProductDataObject.OrderCode.Query("WS", eOrderCodePart.eOptions)
          txtInputField(3).Visible = b

          TabAcoustic.Visible = ProductDataObject.AreAcousticalDataAvailable
          tlpComfortDiffuser(1).Visible = ProductDataObject.AreAeroDynamicalDataAvailable
          tlpComfortDiffuser(2).Visible = ProductDataObject.AreAeroDynamicalDataAvailable

        Case eProductGroupType.eSilenceSeries

        Case eProductGroupType.AirDiffPendant
          chkInputComfortdata.Visible = True
          chkInputComfortdata.Checked = .SingleRowArrangement
          ' The selection is set without its handler, which would mark the item dirty.
          RemoveHandler cmbCoolHeatOperation.SelectedIndexChanged, AddressOf cmbCoolHeatOperation_SelectedIndexChanged
          cmbCoolHeatOperation.SelectedIndex = .CoolHeatOperationID
          AddHandler cmbCoolHeatOperation.SelectedIndexChanged, AddressOf cmbCoolHeatOperation_SelectedIndexChanged

          ' Cooling covers every operation except the two heatings; heating covers horizontal
          ' heating and cooling-and-heating. Field 5 takes input for cooling and for
          ' cooling-and-heating; field 6 takes input when the operation does not cool or when it
          ' heats. So vertical heating enables only field 6, and isothermal enables neither.
          Dim cooling As Boolean = .CoolHeatOperationID <> Data.CoolHeatOperation.Heating_Horizontal AndAlso .CoolHeatOperationID <> Data.CoolHeatOperation.Heating_Vertical
          Dim heating As Boolean = .CoolHeatOperationID = Data.CoolHeatOperation.Heating_Horizontal OrElse .CoolHeatOperationID = Data.CoolHeatOperation.CoolingHeating
          txtInputField(5).Enabled = .CoolHeatOperationID = Data.CoolHeatOperation.Cooling OrElse .CoolHeatOperationID = Data.CoolHeatOperation.CoolingHeating
          txtInputField(6).Enabled = Not cooling OrElse heating
          ' The duct velocities count for a nozzle mounted on the side of a duct.
          txtInputField(7).Visible = Not .OrderCode.Query("A")
          txtInputField(8).Visible = Not .OrderCode.Query("A")
          ' A single row of nozzles blows to the wall, so the velocity and the temperature
          ' difference at h1 are those at l.
          Dim rows = {cooling, cooling AndAlso Not .SingleRowArrangement, cooling AndAlso Not .SingleRowArrangement, cooling, cooling, cooling, heating, heating, heating, heating, .CoolHeatOperationID = Data.CoolHeatOperation.Heating_Vertical}
          ' The rows of the other cases collapse; their labels stay shown, as the names, painted
          ' by hand, are not painted again on a resize.
          lblEqualSign(4).Visible = True
          lblResultDimension(4).Visible = True
          ' Row i keeps its natural height when its flag is set and gets height 0 otherwise. Each
          ' title is invalidated so it repaints at its new place.
          For i As Integer = 0 To rows.GetUpperBound(0)
            tlpComfortDiffuser(2).RowStyles(i) = If(rows(i), New RowStyle(SizeType.AutoSize), New RowStyle(SizeType.Absolute, 0))
            lblResult(i).Invalidate()
          Next

        ' Other groups hide the check box, and also the floor-series radio buttons where those
        ' exist.
        Case Else
          chkInputComfortdata.Visible = False
          If rbtBlowingTo Is Nothing = False AndAlso rbtBlowingTo.GetLength(0) >= 2 Then
            rbtBlowingTo(0).Visible = False
            rbtBlowingTo(1).Visible = False
          End If
      End Select
    End With
  End Sub

  ''' <summary>
  ''' Single grille: disables B (field 3), stores the flag and recomputes the grille before the page
  ''' update.
  ''' </summary>
  Private Sub chkSingleGrilleArrangement_CheckStateChanged(ByVal Sender As Object,
                                                           ByVal e As System.EventArgs)
    Dim chk As DevExpress.XtraEditors.CheckEdit = CType(Sender, DevExpress.XtraEditors.CheckEdit)
    txtInputField(3).Enabled = Not chk.Checked
    ProductDataObject.SingleGrilleArrangement = chk.Checked
    CalculateGrill()
    UpdateControls()
  End Sub

  ''' <summary>
  ''' Floor installation changes the product data, so UpdateData and the dependent controls run
  ''' before the grille is recomputed and the pictures are filtered again.
  ''' </summary>
  Private Sub chkFloorInstallation_CheckStateChanged(ByVal Sender As Object,
                                                           ByVal e As System.EventArgs)
    Dim chk As DevExpress.XtraEditors.CheckEdit = CType(Sender, DevExpress.XtraEditors.CheckEdit)
    ProductDataObject.FloorInstallation = chk.Checked

    ProductDataObject.UpdateData()
    UpdateDataDependences()

    CalculateGrill()
    UpdateControls()
    SetPhoto()
  End Sub

  ''' <summary>
  ''' The selected caption loses its degree sign, so "60°" becomes "60", and is stored as the
  ''' discharge angle. The pictures follow the new angle before the page recomputes.
  ''' </summary>
  Private Sub cmbDischargeAngle_SelectedIndexChanged(ByVal Sender As Object,
                                              ByVal e As System.EventArgs)
    ProductDataObject.DischargeAngle = CType(CType(Sender, DevExpress.XtraEditors.ComboBoxEdit).SelectedItem, String).Replace(Chr(176), "")
    SetPhoto()
    SetDirtyFlag()
    UpdateControls()
  End Sub


  ''' <summary>
  ''' Stores the combo index as the operation, since the items follow the CoolHeatOperation order.
  ''' It then adapts the rows and inputs to the operation, recomputes and publishes.
  ''' </summary>
  Private Sub cmbCoolHeatOperation_SelectedIndexChanged(ByVal Sender As Object,
                                                        ByVal e As System.EventArgs) Handles cmbCoolHeatOperation.SelectedIndexChanged
    ProductDataObject.CoolHeatOperationID = CType(cmbCoolHeatOperation.SelectedIndex, Data.CoolHeatOperation)
    SetDirtyFlag()
    UpdateDataDependences()
    UpdateControls()
    SendProductDataChangedEvent(ProductDataObject, Nothing)
  End Sub

  Private Sub picCeiling_Paint(ByVal Sender As Object,
                             ByVal e As System.Windows.Forms.PaintEventArgs)
    Throw New NotSupportedException()
  End Sub

  ''' <summary>
  ''' rbtBlowingTo index 0 (standard blowing) shows a and the l = h1 + a/2 label; index 1 (reversed)
  ''' shows x and the l = h1 + x label. Layout is suspended so the field swap is laid out once.
  ''' UpdateDataDependences also reaches this handler through PerformClick.
  ''' </summary>
  Private Sub rbtBlowingTo_Click(ByVal Sender As Object,
                          ByVal e As System.EventArgs)
    Dim i As Integer = Array.IndexOf(Of RadioButton)(rbtBlowingTo, Sender)
    pnlInputDistances.SuspendLayout()
    Select Case i
      Case 0
        ProductDataObject.BlowingToVSD = eBlowingToVSD.eStandard
        txtInputField(1).DataVisible = True ' a
        txtInputField(3).DataVisible = False
        lblDistanceL.Visible = False
        lblDistanceLH1A.Visible = True
      Case 1 ' x
        ProductDataObject.BlowingToVSD = eBlowingToVSD.eReversed
        txtInputField(1).DataVisible = False
        txtInputField(3).DataVisible = True
        lblDistanceLH1A.Visible = False
        lblDistanceL.Visible = True
    End Select
    pnlInputDistances.ResumeLayout()

    SetPhoto()
    UpdateControls()
  End Sub

  ''' <summary>
  ''' Writes an edited field back to the data value of the same index, since the bindings never
  ''' update the data. Air grilles map fields 1 to 3 to L, H and B. The other listed groups map 1 to
  ''' 4 to a, h1, x and b, and 5 and 6 to the two temperature differences.
  ''' </summary>
  Protected Overrides Sub txtInputField_Validated(ByVal Sender As Object, ByVal e As System.EventArgs)
    Dim ccr As MinMaxValue = New MinMaxValue()
    Dim ctl As InputField = Sender
    Dim index As Integer = Array.IndexOf(txtInputField, ctl)
    With ProductDataObject
      Select Case .AirDiffusersOrdercode.ProductType
        Case eProductGroupType.eAirGrill
          Select Case index
            Case 0
              ccr = ProductDataObject.Volumeflow
            Case 1
              ccr = .DistanceL
            Case 2
              ccr = .DistanceH
            Case 3
              ccr = .DistanceB
            Case 5
              ccr = .DeltaT
          End Select
        Case eProductGroupType.AirDiffPendant
          ' AirDiffPendant indexes a list by field number, with the fresh placeholder at 4; field
          ' 7 maps to V_DuctBefore and field 2 to DistanceH.
          ccr = {.Volumeflow, .DistanceA, .DistanceH, .DistanceB, ccr, .DeltaT, .DeltaT_Heat, .V_DuctBefore, .V_DuctAfter}(index)
        Case eProductGroupType.eComfortDiffuser,
             eProductGroupType.eComfortDiffuserVertical,
             eProductGroupType.eFloorSeries,
             eProductGroupType.eGrill
          Select Case index
            Case 0
              ccr = ProductDataObject.Volumeflow
            Case 1
              ccr = .DistanceA
            Case 2
              ccr = .DistanceH1
            Case 3
              ccr = .DistanceX
            Case 4
              ccr = .DistanceB
            Case 5
              ccr = .DeltaT
            Case 6
              ccr = .DeltaT_Heat
          End Select
      End Select
    End With

    ' An unchanged value does nothing. A changed one marks the item dirty, recomputes and
    ' publishes.
    If ccr.Value <> ctl.Value Then
      ccr.Value = ctl.Value
      SetDirtyFlag()
      UpdateControls()
      SendProductDataChangedEvent(ProductDataObject, Nothing)
    End If
  End Sub

  ''' <summary>
  ''' Edits the order-code part chosen by the button index. The code in pnlOrdercode.Tag becomes the
  ''' product's code and its state is saved, while the previous code, kept in organisation, is what
  ''' the dialog edits. Color opens the RAL picker; the part values 0 to 4, 6, 7 and 19 open the
  ''' order-code form. On OK the new code updates the LT data and its other parts, and part-specific
  ''' rules run before the change is published and the page rebuilt.
  ''' </summary>
  Public Sub OrderCodeButtonClick(ByVal sender As Object,
                             ByVal e As OrderCodeBar.ButtonDescriptions.ButtonEventArgs) _
Handles ocButtons.ButtonClick

    Dim L = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
    Dim bCancel As Boolean = False
    Dim iIndex As Integer = e.Button.Index
    Dim part As eOrderCodePart = ProductDataObject.AirDiffusersOrdercode.PartFromIndex(iIndex)
    Dim sAccessoriesOrg, sColorOrg As String

    ' Changing the air direction first asks about wizard data; a refusal leaves everything
    ' unchanged.
    If part = eOrderCodePart.eAirdirection Then
      If Ask_DeleteWizardData(Nothing, "") = False Then
        Exit Sub
      End If
    End If

    Dim organisation As IOrdercodeBase
    Dim OldOrderCode = ProductDataObject.OrderCode
    ProductDataObject.OrderCode = CType(pnlOrdercode.Tag, Global.Tools.OrderCode.Ordercode)
    CType(ProductDataObject.OrderCode, Global.Tools.OrderCode.Ordercode).SaveState()

    organisation = OldOrderCode
    sAccessoriesOrg = organisation.Part(eOrderCodePart.eAccessories)
    sColorOrg = organisation.Part(eOrderCodePart.eColor)

    Select Case part   ' Der Bestellcodetype bestimm einige Eigenschaften des Cores
      Case eOrderCodePart.eColor
        SelectRalColor(bCancel)
      Case 0 To 4, 6, 7, 19
        Dim frmOC = New frmAirDiffusersOrderCode(part)
        frmOC.Ordercode(True) = organisation

        ' VSD35/50 codes carry their front extension into the form's code, so the dialog keeps the
        ' shortened front.
        If frmOC.Ordercode(False).Serie = "VSD35" OrElse frmOC.Ordercode(False).Serie = "VSD50" Then
          DirectCast(frmOC.Ordercode(False), Data.AirDiffusersOrdercode).FrontOrdercodeExtension = DirectCast(organisation, Data.AirDiffusersOrdercode).FrontOrdercodeExtension
        End If

        Dim projectItem = ServiceLocator.Current.GetInstance(Of IProjectService)().GetItemById(DirectCast(ProductDataObject, IIdentifiable).Id)
        Dim isWizardMode As Boolean = If(projectItem IsNot Nothing, projectItem.IsWizardMode, False)

        frmOC.IsWizardItem = isWizardMode
        frmOC.DeleteWizardData = AddressOf Ask_DeleteWizardData
        frmOC.dtOptions = Global.Tools.Zalnero.GetOrdercodeOptions(organisation.Serie, part).ToArray()
        Select Case frmOC.ShowDialog()
          Case Windows.Forms.DialogResult.OK
            ProductDataObject.OrderCode = frmOC.Ordercode(False)
            organisation = ProductDataObject.OrderCode
            ProductDataObject.UpdateLTData(True)
            DirectCast(organisation, Data.AirDiffusersOrdercode).UpdateOtherParts(part)
            Select Case part
              ' New series: DLQ with "RAL 9010" drops its accessories to "0", and the color button
              ' is enabled only for RAL colors.
              Case eOrderCodePart.eSerie
                If organisation.Query("DLQ") AndAlso organisation.Part(eOrderCodePart.eColor) = "RAL 9010" Then
                  organisation.Part(eOrderCodePart.eAccessories) = "0"
                  ocButtons(CType(organisation, Global.Tools.OrderCode.Ordercode).IndexFromPart(eOrderCodePart.eAccessories)).Text = organisation.Part(eOrderCodePart.eAccessories)
                End If
                Dim colorIndex As Integer = CType(organisation, Global.Tools.OrderCode.Ordercode).IndexFromPart(eOrderCodePart.eColor)
                If colorIndex > -1 Then
                  Dim bEnabled As Boolean = organisation.Part(eOrderCodePart.eColor).StartsWith("RAL")
                  ocButtons(colorIndex).Enabled = bEnabled
                End If

              Case eOrderCodePart.eVersion
                Select Case organisation.Serie
                  ' For these series the material button is enabled unless the version is "0".
                  Case "ASL", "AT", "VAT", "AH", "AF", "TR"
                    ocButtons(CType(organisation, Global.Tools.OrderCode.Ordercode).IndexFromPart(eOrderCodePart.eMaterial)).Enabled = organisation.Query("0", eOrderCodePart.eVersion) = False
                End Select
              Case eOrderCodePart.eAirdirection
                UpdateControls()
              Case eOrderCodePart.eAccessories
                ' When accessories or color changed, accessories "0" set a fixed color by series:
                ' VD gets "E6-C-0" and button 5 disabled, DUK gets "Unfinished", TRS-K and TRS-R
                ' get "Galvanised", and others get "RAL 9010". P0 on DUK and S1 on AIRNAMIC set
                ' "RAL 9010". P1 or S1 open the RAL picker, and cancelling it restores the
                ' original accessories and color and their buttons.
                If sAccessoriesOrg <> organisation.Part(eOrderCodePart.eAccessories) Or sColorOrg <> organisation.Part(eOrderCodePart.eColor) Then
                  If organisation.Part(eOrderCodePart.eAccessories) = "0" Then
                    Select Case organisation.Serie
                      Case "ASL", "VD", "VSD15", "VSD35", "VSD50", "AT", "VAT", "AH", "AF", "AWT"
                        organisation.Part(eOrderCodePart.eColor) = "E6-C-0"
                        ocButtons(5).Enabled = False
                      Case "DLQ"
                        If organisation.Query("DLQ") Then
                          organisation.Part(eOrderCodePart.eColor) = "RAL 9010"
                        Else
                          organisation.Part(eOrderCodePart.eColor) = "E6-C-0"
                          ocButtons(5).Enabled = False
                        End If
                      Case "DUK"
                        organisation.Part(eOrderCodePart.eColor) = "Unfinished"
                      Case "TRS-K", "TRS-R"
                        organisation.Part(eOrderCodePart.eColor) = "Galvanised"
                      Case Else
                        organisation.Part(eOrderCodePart.eColor) = "RAL 9010"
                    End Select
                    ocButtons(CType(organisation, Global.Tools.OrderCode.Ordercode).IndexFromPart(eOrderCodePart.eColor)).Text = L.Translate(organisation.Part(eOrderCodePart.eColor))
                  End If
                  If organisation.Part(eOrderCodePart.eAccessories) = "P0" AndAlso organisation.Serie = "DUK" Then
                    organisation.Part(eOrderCodePart.eColor) = "RAL 9010"
                  End If
                  If organisation.Part(eOrderCodePart.eAccessories) = "S1" AndAlso organisation.Serie = "AIRNAMIC" Then
                    organisation.Part(eOrderCodePart.eColor) = "RAL 9010"
                  End If
                  ocButtons(CType(organisation, Global.Tools.OrderCode.Ordercode).IndexFromPart(eOrderCodePart.eColor)).Enabled = organisation.Part(eOrderCodePart.eColor).StartsWith("RAL")
                  If organisation.Part(eOrderCodePart.eAccessories) = "P1" Or organisation.Part(eOrderCodePart.eAccessories) = "S1" Then
                    SelectRalColor(bCancel)
                    If bCancel Then
                      organisation.Part(eOrderCodePart.eAccessories) = sAccessoriesOrg
                      ocButtons(CType(organisation, Global.Tools.OrderCode.Ordercode).IndexFromPart(eOrderCodePart.eAccessories)).Text = organisation.Part(eOrderCodePart.eAccessories)
                      organisation.Part(eOrderCodePart.eColor) = sColorOrg
                      ocButtons(CType(organisation, Global.Tools.OrderCode.Ordercode).IndexFromPart(eOrderCodePart.eColor)).Text = organisation.Part(eOrderCodePart.eColor)
                      ocButtons(CType(organisation, Global.Tools.OrderCode.Ordercode).IndexFromPart(eOrderCodePart.eColor)).Enabled = organisation.Part(eOrderCodePart.eColor).StartsWith("RAL")
                    End If
                  End If
                End If
            End Select

            ' UpdateDataDependences runs before UpdateControls, so the shown rows and enabled
            ' inputs already match the new code when the results are computed.
            SendOrderCodeChangedEvent(ProductDataObject.OrderCode, organisation)
            ProductDataObject.OrderCode = organisation
            UpdateDataDependences()
            SetDirtyFlag()
            SendProductDataChangedEvent(ProductDataObject, Nothing)
            RefreshAccessoriesButtonsText()
            UpdateControls()
            Me.RefreshOrderCodeButtonsText()
            SetPhoto()
          Case Windows.Forms.DialogResult.Cancel
            bCancel = True
        End Select
        frmOC.Dispose()
    End Select
    ' The Tag is also written on cancel, and then it keeps the previous code.
    pnlOrdercode.Tag = organisation
  End Sub

  ''' <summary>
  ''' Publishes an OrderCodeChangedMessage through the notification service, wrapping the new code.
  ''' </summary>
  Private Sub SendOrderCodeChangedEvent(ByVal oldOrderCode As IOrdercodeBase, ByVal ordercodeBase As IOrdercodeBase)
    ServiceLocator.Current.GetInstance(Of INotificationService)().Publish(New OrderCodeChangedMessage(New OrderCodeWrapper(ordercodeBase)))
  End Sub

  ''' <summary>
  ''' Grid column 0, the titles, is fixed at 120 pixels, like the list's first column. Value columns
  ''' 1 to 3 are right-aligned in cells and headers, and the unit column is left unchanged.
  ''' </summary>
  Private Sub grdViewReadOnly_ColumnFormatting(sender As Object, e As ColumnFormattingEventArgs) Handles grdViewReadOnly1.ColumnFormatting, grdViewReadOnly2.ColumnFormatting
    Select Case e.Column.AbsoluteIndex
      Case 0
        e.Column.OptionsColumn.FixedWidth = True
        e.Column.Width = 120
        Return
      Case 1, 2, 3
      Case Else
        Return
    End Select

    e.Column.AppearanceCell.TextOptions.HAlignment = HorzAlignment.Far
    e.Column.AppearanceHeader.TextOptions.HAlignment = HorzAlignment.Far
  End Sub

  ''' <summary>
  ''' Every edit that has to be saved passes through here.
  ''' </summary>
  Private Sub SetDirtyFlag()
    ProductDataObject.IsDirty = True
  End Sub

  ''' <summary>
  ''' A VSD35/50 code with a shortened front ends with its front extension, three more "/"
  ''' parts that the accessory button shows; the order code bar has buttons only for the parts
  ''' before it.
  ''' </summary>
  Public Overrides Function OrderCodeButtonsText() As String()
    ' Trims the base texts to the button count: with 8 buttons and 11 texts, the first 8 are kept.
    Return MyBase.OrderCodeButtonsText().Take(ocButtons.Count).ToArray()
  End Function

  ''' <summary>
  ''' After the base class builds the buttons, button 5 is disabled for the color "E6-C-0", as
  ''' OrderCodeButtonClick does when accessories "0" set that color.
  ''' </summary>
  Public Overrides Sub DisplayOrderCodeButtons(ByVal parentPanel As XtraPanel)
    MyBase.DisplayOrderCodeButtons(parentPanel)
    If ProductDataObject.OrderCode.Part(eOrderCodePart.eColor) = "E6-C-0" Then ocButtons(5).Enabled = False
  End Sub

End Class
