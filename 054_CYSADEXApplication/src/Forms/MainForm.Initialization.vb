' Sets up the main window. Outside the development environment, the constructor runs the load and
' shown handlers itself. InitUI then prepares event handlers, look and feel, the search edit and
' the menus. Menu setup reads settings through the service locator, rebuilds the price list and
' project view menus, and starts the ERP checker. SetCaption builds the window title from the
' project name, application name, country, price list and process bitness. ShowProject binds a
' project to the project tree while cloning is switched off, and restores the previous clone
' setting afterwards.
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraBars

Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Layout.ViewInfo
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Columns
Imports DevExpress.XtraTreeList.Nodes

Imports CommonServiceLocator
Imports CYSADEX
Imports CYSADEX.Business.Product
Imports CYSADEX.Common
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core.Forms.SharedObjects
Imports CYSADEX.Core.Model.Items
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Model.Projects
Imports CYSADEX.Core.Model.Products
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Services.Prices
Imports CYSADEX.Core.Services.UI.Impl
Imports CYSADEX.Common.Utils
Imports CYSADEX.Data
Imports CYSADEX.ProductReplicator
Imports CYSADEX.Productgroup
Imports CYSADEX.Presentation.Common
Imports CYSADEX.Presentation.Common.Nodes
Imports QuaroFen
Imports VDI
Imports CYSADEX.Core.Model.KitModels
Imports System.Drawing
Imports DevExpress.Utils
Imports CYSADEX.Application.Forms.Dialogs
Imports CYSADEX.Services.DataContracts
Imports System.IO
Imports CYSADEX.Core.Services.Project
Imports CYSADEX.Common.Utils.Prices

Namespace Forms
Partial Public Class MainForm
  Inherits DevExpress.XtraEditors.XtraForm

#Region "Keyboard-Shortcut"

#Disable Warning CA2213

#Enable Warning CA2213

#End Region

#Disable Warning CA2213
  ''' <summary>
  ''' Started by RunWorkerAsync in MergeMenuAndToolBar. WithEvents lets Handles clauses elsewhere in
  ''' the form receive its events.
  ''' </summary>
  Private WithEvents _ErpChecker As New CYSADEX.Application.Controls.ErpChecker
#Enable Warning CA2213

  Private _ForceRestart As Boolean = False
  Private _PreventLayoutSave As Boolean = False

  ''' <summary>
  ''' Computed on every read rather than cached, so a change of the environment service's current
  ''' settings path is picked up on the next access.
  ''' </summary>
  Private Shared ReadOnly Property DockLayoutFilePath As String
    Get
      Return Path.Combine(ServiceLocator.Current.GetInstance(Of Core.IEnvironmentService)().CurrentSettingsPath.FullName, DOCKLAYOUT_FILENAME)
    End Get
  End Property

  ''' <summary>
  ''' Base application name placed into the title by SetCaption, followed by the service client in
  ''' parentheses when running as a service.
  ''' </summary>
  Private _CaptionAppName As String = "FENTARIO Easy Product Finder"

  Private _ExportToClientWithReport As Boolean = False

  ''' <summary>
  ''' In the development environment, nothing beyond InitializeComponent runs. Otherwise the file is
  ''' stored first, then MainForm_Load and MainForm_Shown are called directly with Nothing for
  ''' sender and arguments, so both handlers must work without them.
  ''' </summary>
  Public Sub New(Optional loadFile As FileInfo = Nothing)
    InitializeComponent()
    ' Load last used project only if not in Design-Mode
    If Not EnvironmentHelper.InDevelopmentEnvironment Then
      _LoadFile = loadFile
      Call MainForm_Load(Nothing, Nothing)
      Call MainForm_Shown(Nothing, Nothing)
    End If
  End Sub

  Public Property ExportToClientWithReport As Boolean
    Get
      Return _ExportToClientWithReport
    End Get
    Set(value As Boolean)
      _ExportToClientWithReport = value
    End Set
  End Property

#Region "Control-Init"

  ''' <summary>
  ''' Fixed order: event handlers, look and feel, search edit, then menus and toolbars.
  ''' </summary>
  Private Sub InitUI()
    InitEventHandler()
    InitLookAndFeel()
    InitSearchLookUpEdit()
    InitMenuAndToolBar()
  End Sub

  ''' <summary>
  ''' Initialisierung der Menüs und Toolbars
  ''' </summary>
  ''' <remarks></remarks>
  Private Sub InitMenuAndToolBar()
    ' The whole menu setup is skipped in the development environment. ForceInitialize makes the
    ' bar manager build its items before their properties are changed below.
    If Not EnvironmentHelper.InDevelopmentEnvironment Then
      bmBars.ForceInitialize()

      InitializeVersionItem()
      InitializeWizardMenuItems()
      UpdateWizardMenu()
      Dim SettingsService = ServiceLocator.Current.GetInstance(Of Core.Settings.ISettingsService)()
      Dim sgd = SettingsService.GetSettings(Of Core.Settings.Data.SettingsGlobalData)(Nothing)
      If sgd.AreDebugFeaturesEnabled Then
        mnuDebug.Visibility = BarItemVisibility.Always
      Else
        mnuDebug.Visibility = BarItemVisibility.Never
      End If
      ' The export menu is hidden unconditionally here, whatever the settings say.
      mnuFileExport.Visibility = BarItemVisibility.Never

      ' Assign bitmap for step "Overview"
      mnuViewProduct.Glyph = imcDockPanels.Images(3)
      ' Glyphs are taken by position from imcDockPanels, so reordering that image collection
      ' changes these icons.
      mnuViewProject.Glyph = imcDockPanels.Images(0)

      'One time init
      _ProductFilterMenu = New CYSADEX.Application.Controls.ProductTree.ProductFilterMenu(bmBars)
      mnuViewProduct.DropDownControl = _ProductFilterMenu
      mnuViewProject.DropDownControl = BuildProjectViewMenu()

      mnuResetOptions.Visibility = BarItemVisibility.Always

      Dim sad = SettingsService.GetSettings(Of Core.Settings.Data.SettingsApplicationData)(Nothing)
      Me.mnuViewSingleSelection.Checked = sad.PreferSingleSelection
      UpdatePriceListMenu()
      UpdateQuotationMenu()
      MergeMenuAndToolBar()

      UpdateUILanguage()
      ' The stored ProjectView value is cast to the ViewMode enum, so the settings must hold a
      ' valid enum value.
      Me.tvwProject.SwitchView(CType(sad.ProjectView, IProjectDisplay.ViewMode))
    End If
  End Sub


  ''' <summary>
  ''' Builds two check-style buttons whose Tag carries the ViewMode they select. Both route to
  ''' TreeViewMnuStateChanged, which reads that Tag. Neither button is set Down when the menu is
  ''' built.
  ''' </summary>
  Private Function BuildProjectViewMenu() As DevExpress.XtraBars.PopupMenu
    Dim _ProjectViewMenu As DevExpress.XtraBars.PopupMenu = New DevExpress.XtraBars.PopupMenu()
    _ProjectViewMenu.Manager = Me.bmBars
    With _ProjectViewMenu
      Dim _TranslatingService As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

      Dim _ProjectViewFirst As New DevExpress.XtraBars.BarButtonItem With {.ButtonStyle = BarButtonStyle.Check, .Caption = _TranslatingService.Translate("TreeView")}
      _ProjectViewFirst.Tag = IProjectDisplay.ViewMode.TreeView
      _ProjectViewFirst.Visibility = BarItemVisibility.Always
      _ProjectViewFirst.Glyph = Me.imcDockPanels.Images("charts_16x16.png")
      AddHandler _ProjectViewFirst.ItemClick, AddressOf TreeViewMnuStateChanged

      Dim _ProjectViewSecond As New DevExpress.XtraBars.BarButtonItem With {.ButtonStyle = BarButtonStyle.Check, .Caption = _TranslatingService.Translate("GridView")}
      _ProjectViewSecond.Tag = IProjectDisplay.ViewMode.GridView
      _ProjectViewSecond.Visibility = BarItemVisibility.Always
      _ProjectViewSecond.Glyph = Me.imcDockPanels.Images("grid_16x16.png")
      AddHandler _ProjectViewSecond.ItemClick, AddressOf TreeViewMnuStateChanged

      .AddItems(New DevExpress.XtraBars.BarItem() {_ProjectViewFirst, _ProjectViewSecond})
    End With

    BuildProjectViewMenu = _ProjectViewMenu
  End Function

  ''' <summary>
  ''' Makes the popup's check buttons act like radio buttons and then switches the project display.
  ''' Clicking GridView sets TreeView.Down False and GridView.Down True, then calls
  ''' SwitchView(GridView).
  ''' </summary>
  Public Sub TreeViewMnuStateChanged(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs)
    Dim item As DevExpress.XtraBars.BarButtonItem
    item = CType(e.Item, DevExpress.XtraBars.BarButtonItem)

    Dim popup As DevExpress.XtraBars.PopupMenu
    popup = CType(Me.mnuViewProject.DropDownControl, DevExpress.XtraBars.PopupMenu)

    Dim toggleItem As BarButtonItemLink
    ' Every link in the popup is treated as a BarButtonItemLink whose item is a BarButtonItem,
    ' which holds for the two items BuildProjectViewMenu adds.
    For Each toggleItem In popup.ItemLinks
      CType(toggleItem.Item, BarButtonItem).Down = item.Equals(toggleItem.Item)
    Next

    Dim _CurrentView As Global.CYSADEX.Core.Forms.SharedObjects.IProjectDisplay.ViewMode = CType(item.Tag, Global.CYSADEX.Core.Forms.SharedObjects.IProjectDisplay.ViewMode)

    Me.tvwProject.SwitchView(_CurrentView)
  End Sub

#End Region

  ''' <summary>
  ''' When prices are enabled, rebuilds the price list menu from the settings and picks the active
  ''' list. The settings' recent list takes precedence over the service's current or default list.
  ''' The Show Prices item is updated in either case.
  ''' </summary>
  Private Sub UpdatePriceListMenu()
    Dim _PriceService As IPriceService = ServiceLocator.Current.GetInstance(Of IPriceService)()
    Dim _SettingsPriceData As Settings.Data.SettingsPricesData
    _SettingsPriceData = ServiceLocator.Current.GetInstance(Of Settings.ISettingsService)().GetSettings(Of Settings.Data.SettingsPricesData)(Nothing)

    If _PriceService.DoGetPrices(False) Then
      Try
        ' Either list may be Nothing when none is marked last-known, current or default. The Catch
        ' logs any error, and the visibility settings after the Try still run.
        Dim _LastKnownPricelist As IPriceList = _SettingsPriceData.PriceLists.FirstOrDefault(Function(pl) pl.Id = _SettingsPriceData.RecentPriceListId)
        Dim _CurrentPricelist As IPriceList = If(_PriceService.CurrentPriceList, _SettingsPriceData.PriceLists.FirstOrDefault(Function(pl) pl.IsDefault))
        Dim _PriceListText As String = ServiceLocator.Current.GetInstance(Of ITranslatingService)().Translate("Price List")

        mnuPricelist.ItemLinks.Clear()
        For Each _Pricelist As IPriceList In _SettingsPriceData.PriceLists
          ' The checked state is passed to the constructor, before the CheckedChanged handler is
          ' attached, so building the menu does not raise that handler. GroupIndex 4 makes the
          ' items mutually exclusive.
          Dim _BarItem As New DevExpress.XtraBars.BarCheckItem(bmBars, _CurrentPricelist IsNot Nothing AndAlso _Pricelist.Id = _CurrentPricelist.Id)
          _BarItem.Caption = String.Format("{0} {1} {2}", _PriceListText, _Pricelist.CompanyCountryIso2Letter, _Pricelist.DisplayName)
          _BarItem.Tag = _Pricelist
          _BarItem.GroupIndex = 4
          mnuPricelist.AddItem(_BarItem)
          AddHandler _BarItem.CheckedChanged, AddressOf mnuProposalPricelistNNNN_CheckedChanged

        Next
        ' The service's own list is always equal to _CurrentPricelist, so this runs only when the
        ' service had no list and a default was found. That default is then applied.
        If _CurrentPricelist IsNot Nothing AndAlso (_PriceService.CurrentPriceList Is Nothing OrElse _PriceService.CurrentPriceList.Id <> _CurrentPricelist.Id) Then
          HandleChangedPricelist(_CurrentPricelist)
        End If

        ' The recently used list overrides the one chosen above. For example, with default id 1
        ' and recent id 2, the service switches to list 2, both change messages are published, and
        ' list 2's menu item is checked.
        If _LastKnownPricelist IsNot Nothing AndAlso (_CurrentPricelist Is Nothing OrElse _CurrentPricelist.Id <> _LastKnownPricelist.Id) Then

          _PriceService.CurrentPriceList = _LastKnownPricelist
          ServiceLocator.Current.GetInstance(Of INotificationService)().Publish(New PriceListChangedMessage(_LastKnownPricelist))
          ServiceLocator.Current.GetInstance(Of INotificationService)().Publish(New PriceSettingsChangedMessage(_SettingsPriceData.ShowPrices, _SettingsPriceData.ApplyRebate, _SettingsPriceData.ApplySurcharge, True))
          ' The menu item is found by rebuilding the same caption text as the loop above, so both
          ' format strings must stay identical. Setting Checked raises the CheckedChanged handler
          ' attached in the loop.
          CType(mnuPricelist.ItemLinks.FirstOrDefault(Function(item) item.Item.Caption = String.Format("{0} {1} {2}", _PriceListText, _LastKnownPricelist.CompanyCountryIso2Letter, _LastKnownPricelist.DisplayName)).Item, DevExpress.XtraBars.BarCheckItem).Checked = True
          HandleChangedPricelist(_LastKnownPricelist)
        End If

      Catch ex As Exception
        Log.Error(ex)
      End Try
      mnuRefreshPrices.Visibility = BarItemVisibility.Always
      ' The price list menu stays hidden while the wizard panel is visible, even when prices are
      ' enabled.
      mnuPricelist.Visibility = If(pnlwizard.Visible, BarItemVisibility.Never, BarItemVisibility.Always)
    Else
      mnuRefreshPrices.Visibility = BarItemVisibility.Never
      mnuPricelist.Visibility = BarItemVisibility.Never
    End If
    ' Show Prices is visible even when DoGetPrices returns False. Its check mark follows the
    ' stored ShowPrices setting.
    mnuShowPrices.Visibility = BarItemVisibility.Always
    mnuShowPrices.Checked = _SettingsPriceData.ShowPrices
  End Sub


  Private Sub UpdateQuotationMenu()
    Dim EnvironmentService As IEnvironmentService = ServiceLocator.Current.GetInstance(Of IEnvironmentService)()

    ' Visibility and Enabled both follow the same right, and the result is logged for diagnosis.
    mnuQuotation.Visibility = If(EnvironmentService.HasUserQuotationRights, BarItemVisibility.Always, BarItemVisibility.Never)
    mnuQuotation.Enabled = EnvironmentService.HasUserQuotationRights
    Log.Info("Menu init: HasUserQuotationRights={0}!", EnvironmentService.HasUserQuotationRights)

  End Sub

  Private Sub MergeMenuAndToolBar()
    ' Gives both tree lists the form's bar manager as their menu manager. It then starts the ERP
    ' checker, which is therefore only started outside the development environment.
    tvwProduct.TreeList.MenuManager = bmBars
    tvwProject.TreeList.MenuManager = bmBars
    _ErpChecker.RunWorkerAsync()
  End Sub

  Private Sub InitLookAndFeel()
    mnuViewColor.Visibility = BarItemVisibility.Never
    ' The skin of the form's look and feel becomes the shared current skin for CysadexSkinManager.
    CysadexSkinManager.CurrentSkin = DevExpress.Skins.CommonSkins.GetSkin(MyLookAndFeel.LookAndFeel)
  End Sub

  Private Sub InitializeVersionItem()
    sbVersion.Caption = String.Format("CYSADEX {0}", ServiceLocator.Current.GetInstance(Of Core.IEnvironmentService)().DisplayVersionWithBuildDate)
  End Sub

  ''' <summary>
  ''' The Static local is translated on first call only and then kept, so a later language change
  ''' does not alter it. Without a file, the title uses the translated word plus " 1"; with a file,
  ''' it uses the file name.
  ''' </summary>
  Private Sub SetCaption(Optional ByVal file As FileSystemInfo = Nothing)
    Static _ProjectName As String = ServiceLocator.Current.GetInstance(Of ITranslatingService)().Translate("Project")
    Dim _CaptionProjectName As String = If(file Is Nothing, String.Format("{0} 1", _ProjectName), file.Name)
    SetCaption(_CaptionProjectName)
  End Sub

  ''' <summary>
  ''' With prices disabled, country Germany and no service client, the title reads "[Project 1] -
  ''' FENTARIO Easy Product Finder - Location of project: Germany" followed by three spaces and
  ''' "64bit". The blanks come from the empty price list and branch slots.
  ''' </summary>
  Private Sub SetCaption(ByVal projectName As String)
    Dim _PriceService As IPriceService = ServiceLocator.Current.GetInstance(Of IPriceService)()
    Dim _TranslatingService As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
    Dim _SettingsService As Settings.ISettingsService = ServiceLocator.Current.GetInstance(Of Settings.ISettingsService)()
    Dim _EnvironmentService As IEnvironmentService = ServiceLocator.Current.GetInstance(Of IEnvironmentService)()
    Dim _PriceListCaption As String = String.Empty
    If _PriceService.DoGetPrices(False) AndAlso _PriceService.CurrentPriceList IsNot Nothing Then
      _PriceListCaption = String.Format("- {0} {1} {2}", _TranslatingService.Translate("Price List"), _PriceService.CurrentPriceList.CompanyCountryIso2Letter, _PriceService.CurrentPriceList.DisplayName)
    End If
    Dim _DisplayAppName As String
    If _EnvironmentService.IsRunningAsService AndAlso Not String.IsNullOrWhiteSpace(_EnvironmentService.ServiceClient) Then
      _DisplayAppName = String.Format("{0} ({1})", _CaptionAppName, _EnvironmentService.ServiceClient)
    Else
      _DisplayAppName = _CaptionAppName
    End If
    Dim _BranchInfo As String = String.Empty
    Dim _OriginalCaption As String = String.Empty
    ' IntPtr.Size is 4 or 8 bytes, giving 32 or 64 for the running process.
    Me.Text = _OriginalCaption & String.Format("[{0}] - {1} - {2}: {3} {4} {5} {6}bit", projectName, _DisplayAppName, _TranslatingService.Translate("Location of project"), _TranslatingService.Translate(_SettingsService.GetSettings(Of Settings.Data.SettingsUnitsData)(Nothing).Country), _PriceListCaption, _BranchInfo, IntPtr.Size * 8) '32/64-Bit Info
  End Sub

  Private Sub SetPriceCaption(ByVal caption As String)
    Dim _TranslatingService As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

    ' The translated caption serves both as the tooltip title, shown with the Prices image, and as
    ' the button caption of mnuRefreshPrices.
    Dim _SuperToolTip As New SuperToolTip()
    Dim _ToolTipTitleItem As New ToolTipTitleItem()
    With _ToolTipTitleItem
      .Appearance.Image = My.Resources.Prices
      .Appearance.Options.UseImage = True
      .Image = My.Resources.Prices
      .Text = _TranslatingService.Translate(caption)
    End With
    _SuperToolTip.Items.Add(_ToolTipTitleItem)
    With mnuRefreshPrices
      .SuperTip = _SuperToolTip
      .Caption = _TranslatingService.Translate(caption)
    End With
  End Sub

  ''' <summary>
  ''' Checks the upper-cased command line for backslash-delimited folder names, so the match ignores
  ''' case. The first match wins. A path like C:\Builds\Test\app.exe yields "Branch: TEST", and no
  ''' match yields "Branch: N/A".
  ''' </summary>
  Private Function GetBranchInfoString() As String
    Dim branchName As String
    If (Environment.CommandLine.ToUpperInvariant.Contains("\DEVELOP\")) Then
      branchName = "DEVELOP"
    ElseIf (Environment.CommandLine.ToUpperInvariant.Contains("\RELEASE\")) Then
      branchName = "RELEASE"
    ElseIf (Environment.CommandLine.ToUpperInvariant.Contains("\RELEASEPUBLISHED\")) Then
      branchName = "RELEASEPUBLISHED"
    ElseIf (Environment.CommandLine.ToUpperInvariant.Contains("\RELEASEPUBLISHEDSAVED\")) Then
      branchName = "RELEASEPUBLISHEDSAVED"
    ElseIf (Environment.CommandLine.ToUpperInvariant.Contains("\INTEGRATION\")) Then
      branchName = "INTEGRATION"
    ElseIf (Environment.CommandLine.ToUpperInvariant.Contains("\TEST\")) Then
      branchName = "TEST"
    Else
      branchName = "N/A"
    End If
    Return "Branch: " + branchName
  End Function

  ''' <summary>
  ''' Without an argument, creates a new project and clears the status bar; otherwise shows a
  ''' loading message. DoNotCloneData is forced True for the binding and restored in Finally, even
  ''' when binding throws.
  ''' </summary>
  Private Sub ShowProject(Optional ByVal project As ProjectItem = Nothing)
    Dim _TranslatingService As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
    Dim _ProjectService As Core.Services.IProjectService = ServiceLocator.Current.GetInstance(Of Core.Services.IProjectService)()

    Dim _DoNotCloneData As Boolean = _ProjectService.DoNotCloneData

    _ProjectService.DoNotCloneData = True
    Try
      If project Is Nothing Then
        Dim _ProjectName As String = _TranslatingService.Translate("Project 1")
        project = _ProjectService.CreateProjectItem(_ProjectName)
        ServiceLocator.Current.GetInstance(Of IStatusService)().SetStatus("MainApplicationStatusBar", String.Empty)

      Else
        ServiceLocator.Current.GetInstance(Of IStatusService)().SetStatus("MainApplicationStatusBar", _TranslatingService.Translate($"{project.Title} wird geladen..."))
      End If
      ' Hier immer neue Objekte erzeugen und nicht die bereits vorhandenen nehmen, da sich u.U. im Item etwas geändert hat,
      ' das die vorhandenen Produktinstanzen nicht kennen und die dann auch beim Anlegen des Gesamtprodukts mit 
      ' diesen Daten befüllt werden. Daher durch Klonen neue unabhängige Instanzen erzeugen.	

      Using New ConverterPastime(_TranslatingService.Translate("items are beeing checked / converted ..."), False)
        ' The assignment happens inside the ConverterPastime scope, which is disposed as soon as
        ' binding finishes.
        tvwProject.DataSource = project
      End Using
#If VDI Then
      productPanel.DataObject = Nothing
#End If
      ' PropertyGridItem is disabled after every project switch. The caption is then rebuilt from
      ' the project's source file.
      PropertyGridItem.Enabled = False
      SetCaption(project.SourceFile)

    Finally
      _ProjectService.DoNotCloneData = _DoNotCloneData
    End Try

    ' A full garbage collection is forced once the new project has replaced the previous data
    ' source.
    GC.Collect()
  End Sub

End Class
End Namespace
