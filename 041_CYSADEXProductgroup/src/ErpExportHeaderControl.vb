' Provides a header panel where the user enters a project number, picks an export file and chooses
' two cell colors for an ERP export. Each property setter stores the new value, calls Init to push
' all state into the editors, and then raises its change event. The ERP parameter object supplies
' the proposal-number pattern, the required length and the ERP name. Init uses these for the input
' mask, the project-number check, the validation and the label texts. The callers use the two
' Ensure functions to validate the input before exporting.
Imports System.ComponentModel
Imports System.IO
Imports System.Text.RegularExpressions
Imports CommonServiceLocator
Imports DevExpress.XtraEditors
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions

Public Class ErpExportHeaderControl

#Region "Fields"
    ''' <summary>
    ''' This defaults to an LN parameter object, so PatternOfProposalNo already exists before any
    ''' caller sets ErpParameter; the ProjectName setter and Init both rely on it.
    ''' </summary>
    Private Property _ErpParam As CYSADEX.Productgroup.ErpConnect.ErpParameterBase = New ErpConnect.LNParameter
    Private Property _ProjectName As String = String.Empty
    Private Property _ExportFile As String = "R:\Angebotsdatei\LN"
    ''' <summary>
    ''' A new Color equals Nothing, which Init treats as unset, so the color buttons stay hidden
    ''' until both colors are assigned.
    ''' </summary>
    Private Property _ChangedColor As Color = New Color
    Private Property _SavedColor As Color = New Color

#End Region

#Region "Constructor"
    Friend Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

#End Region

#Region "Properties"
    ''' <summary>
    ''' The Hidden attribute keeps the designer from writing these runtime values into the
    ''' InitializeComponent code.
    ''' </summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Friend Property ErpParameter As ErpConnect.ErpParameterBase
        Get
            Return _ErpParam
        End Get
        Set(value As ErpConnect.ErpParameterBase)
            ' A change reruns Init, which rebuilds the mask from the new pattern; the stored
            ' ProjectName is kept even if it no longer matches.
            If Not _ErpParam.Equals(value) Then
                _ErpParam = value
                Init()
            End If
        End Set
    End Property

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Friend Property ProjectName As String
        Get
            Return _ProjectName
        End Get
        Set(value As String)
            If Not _ProjectName = value Then
                ' A value that does not match the pattern is silently dropped, and no event is
                ' raised for it.
                If Regex.IsMatch(value, _ErpParam.PatternOfProposalNo) Then
                    _ProjectName = value
                    ' Writing the text box fires EditValueChanged, which sets this property again;
                    ' the equality check above ends that loop.
                    Me.txtProjectName.Text = ProjectName
                    Init()
                    RaiseEvent ProjectNameChanged()
                End If
            End If
        End Set
    End Property

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Friend Property ExportFile As String
        Get
            Return _ExportFile
        End Get
        Set(value As String)
            If Not _ExportFile = value Then
                _ExportFile = value
                Init()
                RaiseEvent ExportFileChanged()
            End If
        End Set
    End Property

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Friend Property ChangedColor As Color
        Get
            Return _ChangedColor
        End Get
        Set(value As Color)
            If Not _ChangedColor = value Then
                _ChangedColor = value
                Init()
                RaiseEvent ColorsChanged()
            End If
        End Set
    End Property

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Friend Property SavedColor As Color
        Get
            Return _SavedColor
        End Get
        Set(value As Color)
            If Not _SavedColor = value Then
                _SavedColor = value
                Init()
                RaiseEvent ColorsChanged()
            End If
        End Set
    End Property
#End Region

#Region "Events"

    ''' <summary>
    ''' Each event is raised only after the value is stored and Init has refreshed the editors.
    ''' </summary>
    Friend Event ColorsChanged()
    Friend Event ExportFileChanged()
    Friend Event ProjectNameChanged()

    Private Sub ErpExportHeaderControl_Load(sender As Object, e As EventArgs) Handles Me.Load
        Init()
    End Sub

    Private Sub txtProposalNumber_EditValueChanged(sender As Object, e As EventArgs) Handles txtProjectName.EditValueChanged
        Me.ProjectName = Me.txtProjectName.Text
    End Sub

    Private Sub cmdSelectExportFile_Click(sender As Object, e As EventArgs) Handles cmdSelectExportFile.Click

        With OpenExportFileDialog
            .AddExtension = False
            .CheckPathExists = True
            .CheckFileExists = False
            .CustomPlaces.Clear()
            .CustomPlaces.Add("R:\Angebotsdatei\LN")
            ' For the default path this gives the directory R:\Angebotsdatei and the file name LN.
            ' InitialDirectory is set only when that directory exists.
            Dim dirName As String = System.IO.Path.GetDirectoryName(Me.ExportFile)
            If System.IO.Directory.Exists(dirName) Then
                .InitialDirectory = dirName
            End If
            .FileName = System.IO.Path.GetFileName(Me.ExportFile)
            .Multiselect = False
            .Title = Me.lblExportFile.Text
            .ValidateNames = True
            ' Because CheckFileExists is False, the user can type the name of a file that does not
            ' exist yet.
            If .ShowDialog(Me.ParentForm) = Windows.Forms.DialogResult.OK Then
                Me.txtExportFile.Text = .FileName
                Me.ExportFile = .FileName
            End If
        End With
    End Sub

    ''' <summary>
    ''' Both color buttons share this handler, and each button's BackColor holds its current color,
    ''' which seeds the dialog.
    ''' </summary>
    Private Sub cmdSelectColor_Click(sender As Object, e As EventArgs) Handles cmdSelectSavedColor.Click, cmdSelectChangedColor.Click
        Dim btn As Button = DirectCast(sender, Button)

        With CellColorDialog
            .Color = btn.BackColor
            If .ShowDialog(Me.ParentForm) = Windows.Forms.DialogResult.OK Then
                btn.BackColor = .Color
                btn.ForeColor = .Color.Invert
                If btn.Equals(cmdSelectSavedColor) Then
                    SavedColor = .Color
                ElseIf btn.Equals(cmdSelectChangedColor) Then
                    ChangedColor = .Color
                End If
            End If
        End With
    End Sub

    Private Sub btn_TextChanged(sender As Object, e As EventArgs) Handles cmdSelectSavedColor.TextChanged, cmdSelectChangedColor.TextChanged

    End Sub
#End Region

#Region "Methods"
    Friend Function EnsureValidProjectName() As Boolean
        ' The length is checked on the trimmed text. For example, with a required length of 8, a
        ' seven-character number fails even if it matched the pattern.
        Dim result As Boolean = Not String.IsNullOrWhiteSpace(ProjectName) AndAlso ProjectName.Trim.Length = ErpParameter.ProposalNoLength
        If Not result Then
            Beep()
            With ServiceLocator.Current.GetInstance(Of ITranslatingService)
                XtraMessageBox.Show(.Translate("The entered project number is not allowed!"), .Translate("Project number"), Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
            End With
            Me.txtProjectName.Focus()
        End If
        Return result
    End Function

    Friend Function EnsureValidExportFile() As Boolean
        ' The default path ends in LN, which has no dot, so HasExtension returns False and the
        ' check fails until a file with an extension is chosen.
        Dim result As Boolean = Not String.IsNullOrWhiteSpace(ExportFile) AndAlso Path.HasExtension(ExportFile)
        If Not result Then
            Beep()
            Me.txtExportFile.Focus()
            Me.txtExportFile.SelectAll()
        End If
        Return result
    End Function

    Private Sub Init()
        Me.txtProjectName.Properties.Mask.EditMask = ErpParameter.PatternOfProposalNo
        Me.txtProjectName.Properties.Mask.BeepOnError = True
        ' The text box is overwritten only when the stored name fits the current pattern, so a
        ' mismatched name from an earlier parameter never reaches the masked editor.
        If Regex.IsMatch(ProjectName, _ErpParam.PatternOfProposalNo) Then Me.txtProjectName.Text = ProjectName
        Me.txtExportFile.Text = ExportFile

        ' The color controls are shown only when both colors are set, and each button's ForeColor
        ' is derived from its BackColor through Invert.
        If SavedColor <> Nothing AndAlso ChangedColor <> Nothing Then
            Me.cmdSelectChangedColor.Visible = True
            Me.cmdSelectSavedColor.Visible = True
            Me.lblCellColors.Visible = True
            Me.cmdSelectChangedColor.BackColor = ChangedColor
            Me.cmdSelectChangedColor.ForeColor = ChangedColor.Invert
            Me.cmdSelectSavedColor.BackColor = SavedColor
            Me.cmdSelectSavedColor.ForeColor = SavedColor.Invert
        Else
            Me.cmdSelectChangedColor.Visible = False
            Me.cmdSelectSavedColor.Visible = False
            Me.lblCellColors.Visible = False
        End If

        ' Translation runs last so that lblExportFile picks up the current ErpName, and the file
        ' dialog later uses that label as its title.
        Translate()
    End Sub

    Private Sub Translate()
        ' In the development environment the design-time texts stay in place, and the translating
        ' service is never requested.
        If EnvironmentHelper.InDevelopmentEnvironment Then Exit Sub
        With ServiceLocator.Current.GetInstance(Of ITranslatingService)
            'Angebotsnummer
            Me.lblProjectName.Text = .Translate("Project number")
            'Name der ... Datei
            Me.lblExportFile.Text = String.Format(.Translate("Name of the {0} file"), ErpParameter.ErpName)
            'Zellfarben
            Me.lblCellColors.Text = .Translate("Cell color of")
            'Gesicherte Änderungen
            Me.cmdSelectSavedColor.Text = .Translate("Saved changes")
            'Aktuelle Änderungen
            Me.cmdSelectChangedColor.Text = .Translate("Current changes")
        End With
    End Sub

#End Region


End Class
