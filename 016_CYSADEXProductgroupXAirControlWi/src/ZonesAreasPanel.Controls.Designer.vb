Imports CYSADEX.Productgroup.XAirControl.Wizards.Data
Imports CYSADEX.Productgroup.XAirControl.Business.Wizard
Imports CYSADEX.Productgroup.LabControl.Business
Imports CYSADEX.Core.Settings
Imports System.Runtime.CompilerServices
Imports CYSADEX.Core
Imports Microsoft.Practices
Imports CYSADEX.Core.Forms.Messaging
Imports CYSADEX.Productgroup.XAirControl.Wizards.Data.Entities
Imports CYSADEX.Productgroup.XAirControl.Presentation.Wizard
Partial Class ZonesAreasPanel
    Inherits CYSADEX.Productgroup.XAirControl.Wizards.AbstractXAirControlWizardSubPanel

    Friend WithEvents trlAerasZones As DevExpress.XtraTreeList.TreeList
    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents LayoutControlGroup1 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents lcgZonesAreas As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents lciTreeListAerasZones As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControl2 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents lueConnectionAHU As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents Root As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents lciConnectionAHU3 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents chkXAIRZMOCOVER As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkCommonExtractAirController As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkPrecursorBranchControlling As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkCentralOutdoorAirTemperatureSensor As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkCentralWaterTemperatureSensor As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents lciCentralWaterTempSensor As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciCentralOutdoorAirTempSensor As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciPrecursorBranchControlling As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciCommonExtractAirController As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciZoneModuleCover As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents ControlSelectionCriteriaSupply As ControlSelectionCriteria
    Friend WithEvents SupplyAir As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents tbcSupplyAir As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents tbcExhaustAir As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents ControlSelectionCriteriaExhaust As ControlSelectionCriteria
    Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lcgZoneCriteria As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents lciCopyToOtherZones As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents VolumeFlowControllersResultGrid As CYSADEX.Productgroup.XAirControl.Wizards.VolumeFlowControllerPanel
    Friend WithEvents lcgVolumeFlowGrid As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlItem3 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents chkXAIRPCASE230V As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents lciXAirPCase230V As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents PopupMenu1 As DevExpress.XtraBars.PopupMenu
    Friend WithEvents BarManager1 As DevExpress.XtraBars.BarManager
    Friend WithEvents barDockControlTop As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlBottom As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlLeft As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlRight As DevExpress.XtraBars.BarDockControl
    Friend WithEvents lcgSensors As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents lcgOperatingUnits As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents lcgFunctions As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents chkXAIRPCASEC As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents lciXAirPCaseC As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents chkHeatingValve As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents lcgHeatingCoolingValves As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents lciHeatingValve As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents chkCoolingValve As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents lciCoolingValve As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents chkCombiValve As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents lciCombiValve As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents chkWay6Valve As DevExpress.XtraEditors.CheckEdit

End Class
