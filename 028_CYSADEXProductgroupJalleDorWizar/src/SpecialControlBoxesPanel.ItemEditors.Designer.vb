Partial Class SpecialControlBoxesPanel
    Inherits AbstractSubPanel

    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents LayoutControlGroup1 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents lueASiPowerSupply As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents txeASIPowerSupplyCount As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lueController As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents txeControllerCount As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lueSwitchingPowerSupply As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents txeCableCount As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txeRelayCount As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lueRelay As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents lueRepeater As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents txeSwitchingPowerSupplyCount As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txeDisplaysCount As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lueDisplays As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents txeRepeaterCount As DevExpress.XtraEditors.TextEdit
    Friend WithEvents btnDeleteControlBox As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnAddControlBox As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lblRelayK As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblControlK As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblSwitchK As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lueCable As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents tcControlBoxes As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents lciControllerAdd As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents btnAddASIPowerSupply As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnAddDisplays As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnAddSwitchingPowerSupply As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnAddController As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnAddCable As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnAddRelay As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnAddRepeater As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lblSpecialControlBox As DevExpress.XtraEditors.LabelControl
    Friend WithEvents EmptySpaceItem1 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents lblTotalK As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblRepeaterK As DevExpress.XtraEditors.LabelControl
End Class
