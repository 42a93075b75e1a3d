Partial Class SpecialControlBoxesPanel
    Inherits AbstractSubPanel

    Friend WithEvents lblASIPowerSupply As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lciASIPowerSupplyLabel As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciDisplaysLabel As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciControllerLabel As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciRepeaterLabel As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciRelayLabel As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciSwitchingPowerSupplyLabel As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciCableLabel As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lcgSpecialControlBoxInfo As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents XtraTabPage1 As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents EmptySpaceItem7 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents txeSpecialControllerCount As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txeSpecialControllerMinCount As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lcgSpecialSystemInfo As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents lciSpecialControllerMinCount As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciSpecialControllerCount As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents txeReserveModulesSpace As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lciReserveModulesSpace As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents SimpleLabelItem1 As DevExpress.XtraLayout.SimpleLabelItem
    Friend WithEvents EmptySpaceItem2 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents EmptySpaceItem8 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents chkExpertMode As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents lciExpertMode As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem6 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents lblASIPowerK As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lciASIPowerK As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lblDisplayK As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lciDisplayK As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents txeSlavesCount As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lciSlaves As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents pbxProductImage As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents lciProductImage As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents btnDummyCalculateBox As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lciDummyCalculateBox As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem9 As DevExpress.XtraLayout.EmptySpaceItem
End Class
