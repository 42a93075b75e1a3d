' A settings page that shows five shortcut display flags of a SettingsShortCutsData as checkboxes
' and writes checkbox changes straight back into that same object. Assigning Data pushes the
' object's flags into the checkboxes. Each CheckedChanged handler then copies its box's state into
' the matching flag, so there is no separate apply step. Translate sets the group, checkbox and
' hint texts through an ITranslatingService. Separate routines can set the boxes from the defaults
' in SettingsShortCutsValues.
Imports CYSADEX
Imports CYSADEX.Services

Public Class SettingsShortcutsUI
    Implements ISettingsUI(Of Data.SettingsShortCutsData)

    ''' <summary>
    ''' Holds the caller's object by reference, so the handlers edit it in place and the caller sees
    ''' changes without reading them back.
    ''' </summary>
    Private _Data As Data.SettingsShortCutsData

#Region "ISettingsUI"

    ''' <summary>
    ''' Assigning Nothing leaves the boxes showing their previous values, because the sync exits
    ''' early; from then on the handlers stop writing.
    ''' </summary>
    Public Property Data As Data.SettingsShortCutsData Implements ISettingsUI(Of Data.SettingsShortCutsData).Data
        Set(value As Data.SettingsShortCutsData)
            _Data = value

            SynchronizeControlData()
        End Set
        Get
            Return _Data
        End Get
    End Property
#End Region

#Region "Lifecycle"

    ''' <summary>
    ''' Creates the designer controls, which must exist before Data is assigned, since the sync
    ''' writes to them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub
#End Region


#Region "Implementation"

    ''' <summary>
    ''' Sets all five boxes from the defaults, whatever _Data holds; if _Data is set and
    ''' CheckedChanged fires, those defaults are copied into it.
    ''' </summary>
    Private Sub InitializeControlValues()
        InitializechkAccessoryButtonShortCuts()
        InitializeChkOCShortCuts()
        InitializeChkPlanCalhortCuts()
        InitializeChkPositionShortCuts()
        InitializeChkUndoRedoShortCuts()

    End Sub
    Private Sub InitializechkAccessoryButtonShortCuts()
        ' Each default maps True to Checked and False to Unchecked; Indeterminate is never set
        ' here.
        Me.chkAccessoryButtonShortCut.CheckState = If(SettingsShortCutsValues.DefaultDiplayAccessoryButtonShortcuts, CheckState.Checked, CheckState.Unchecked)
    End Sub
    Private Sub InitializeChkOCShortCuts()
        Me.chkOCShortCut.CheckState = If(SettingsShortCutsValues.DefaultDiplayOCShortcuts, CheckState.Checked, CheckState.Unchecked)
    End Sub
    Private Sub InitializeChkPlanCalhortCuts()
        Me.chkPlanCalShortCut.CheckState = If(SettingsShortCutsValues.DefaultDisplayPlanCalShortcuts, CheckState.Checked, CheckState.Unchecked)
    End Sub
    Private Sub InitializeChkPositionShortCuts()
        Me.chkPositionShortCut.CheckState = If(SettingsShortCutsValues.DefaultDisplayPositionShortcuts, CheckState.Checked, CheckState.Unchecked)
    End Sub
    Private Sub InitializeChkUndoRedoShortCuts()
        Me.chkUndoRedoShortCut.CheckState = If(SettingsShortCutsValues.DefaultDisplayUndoRedoShortcuts, CheckState.Checked, CheckState.Unchecked)
    End Sub

    ''' <summary>
    ''' With _Data already assigned, any CheckedChanged raised by these assignments only writes the
    ''' same values back.
    ''' </summary>
    Private Sub SynchronizeControlData()
        If _Data Is Nothing Then Exit Sub
        Me.chkAccessoryButtonShortCut.CheckState = If(_Data.DisplayAccessoryButtonShortcuts, CheckState.Checked, CheckState.Unchecked)
        Me.chkOCShortCut.CheckState = If(_Data.DisplayOCShortcuts, CheckState.Checked, CheckState.Unchecked)
        Me.chkPlanCalShortCut.CheckState = If(_Data.DisplayPlanCalShortcuts, CheckState.Checked, CheckState.Unchecked)
        Me.chkPositionShortCut.CheckState = If(_Data.DisplayPositionShortcuts, CheckState.Checked, CheckState.Unchecked)
        Me.chkUndoRedoShortCut.CheckState = If(_Data.DisplayUndoRedoShortcuts, CheckState.Checked, CheckState.Unchecked)


    End Sub
    ''' <summary>
    ''' Each English literal is passed to the service as the text to translate, so editing a literal
    ''' changes what is looked up.
    ''' </summary>
    Public Sub Translate(ByVal service As ITranslatingService) _
        Implements ISettingsUI(Of Data.SettingsShortCutsData).Translate
        Me.grpSettingsShortCuts.Text = service.Translate("Manage shortcuts")
        Me.chkUndoRedoShortCut.Properties.Caption = service.Translate("Display Undo/Redo shortcuts")
        Me.chkPositionShortCut.Properties.Caption = service.Translate("Display position shortcuts")
        Me.chkPlanCalShortCut.Properties.Caption = service.Translate("Display PlanCal shortcuts")
        Me.chkOCShortCut.Properties.Caption = service.Translate("Display order code shortcuts")
        Me.chkAccessoryButtonShortCut.Properties.Caption = service.Translate("Display accessory button shortcuts")
        Me.LabelControl1.Text = service.Translate("Apply changes require a restart of CYSADEX")
    End Sub

#End Region

    ''' <summary>
    ''' Changes made while no Data object is assigned are ignored.
    ''' </summary>
    Private Sub chkAccessoryButtonShortCut_CheckedChanged(sender As Object, e As EventArgs) Handles chkAccessoryButtonShortCut.CheckedChanged
        If Not IsNothing(_Data) Then

            ' Any state other than Checked, including Indeterminate, stores False: Indeterminate
            ' gives DisplayAccessoryButtonShortcuts = False. The cast assumes the sender is the
            ' CheckEdit named in Handles.
            If CType(sender, DevExpress.XtraEditors.CheckEdit).CheckState <> CheckState.Checked Then

                _Data.DisplayAccessoryButtonShortcuts = False

            Else

                _Data.DisplayAccessoryButtonShortcuts = True

            End If


        End If
    End Sub

    ''' <summary>
    ''' The "_1" suffix is only part of the name; the Handles clause is what wires this to
    ''' chkOCShortCut. It follows the same Checked-only-means-True rule.
    ''' </summary>
    Private Sub chkOCShortCut_CheckedChanged_1(sender As Object, e As EventArgs) Handles chkOCShortCut.CheckedChanged
        If Not IsNothing(_Data) Then

            If CType(sender, DevExpress.XtraEditors.CheckEdit).CheckState <> CheckState.Checked Then

                _Data.DisplayOCShortcuts = False

            Else

                _Data.DisplayOCShortcuts = True

            End If


        End If
    End Sub


    ''' <summary>
    ''' Same rule for the PlanCal flag: only Checked stores True.
    ''' </summary>
    Private Sub chkPlanCalShortCut_CheckedChanged(sender As Object, e As EventArgs) Handles chkPlanCalShortCut.CheckedChanged
        If Not IsNothing(_Data) Then

            If CType(sender, DevExpress.XtraEditors.CheckEdit).CheckState <> CheckState.Checked Then

                _Data.DisplayPlanCalShortcuts = False

            Else

                _Data.DisplayPlanCalShortcuts = True

            End If


        End If
    End Sub


    ''' <summary>
    ''' Same rule for the position flag, skipped when no Data is assigned.
    ''' </summary>
    Private Sub chkPositionShortCut_CheckedChanged(sender As Object, e As EventArgs) Handles chkPositionShortCut.CheckedChanged
        If Not IsNothing(_Data) Then

            If CType(sender, DevExpress.XtraEditors.CheckEdit).CheckState <> CheckState.Checked Then

                _Data.DisplayPositionShortcuts = False

            Else

                _Data.DisplayPositionShortcuts = True

            End If


        End If
    End Sub


    ''' <summary>
    ''' Same rule for the undo/redo flag, the last of the five checkbox handlers.
    ''' </summary>
    Private Sub chkUndoRedoShortCut_CheckedChanged(sender As Object, e As EventArgs) Handles chkUndoRedoShortCut.CheckedChanged
        If Not IsNothing(_Data) Then

            If CType(sender, DevExpress.XtraEditors.CheckEdit).CheckState <> CheckState.Checked Then

                _Data.DisplayUndoRedoShortcuts = False

            Else

                _Data.DisplayUndoRedoShortcuts = True

            End If


        End If
    End Sub
End Class
