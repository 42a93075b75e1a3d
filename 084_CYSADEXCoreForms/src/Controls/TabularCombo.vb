' Turns a lookup editor into a drop-down list driven by a plain collection. Assigning DataSource
' passes it to the editor, rebuilds the combo and delete buttons, generates columns with
' translated captions, and reapplies the null and row-limit settings. Without a data source the
' control is disabled. When Nullable is true, the Delete key and the delete button clear the
' value; when it is false, the delete button is hidden and an empty value is replaced by the first
' item.
#Region " Imports "

Imports System.ComponentModel
Imports System.Linq

#End Region

Namespace Controls
  ''' <summary>
  ''' Logically inherits from LookUpEdit.
  ''' </summary>
  ''' <remarks>
  ''' DataSource property is shadowed. DataSource implementation should use a List(Of Object)
  ''' because this control is intended to accept a generic list as data source.
  ''' </remarks>
  Partial Public Class TabularCombo : Inherits DevExpress.XtraEditors.LookUpEdit

#Region " Constructor "

    Public Sub New()
      MyBase.New()

      'This call is required by the Windows Form Designer.
      InitializeComponent()

      'Add any initialization after the InitializeComponent() call.
      Me.Properties.ShowFooter = False
      ' Stays disabled until a non-null DataSource is assigned.
      Me.Enabled = False
      Me.Properties.AppearanceDropDownHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
    End Sub
#End Region

#Region " Properties "

#Region " Properties Shadows"

    Private _DataSource As ICollection

    <Browsable(False),
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows Property DataSource() As ICollection
      Get
        Return _DataSource
      End Get
      Set(ByVal value As ICollection)
        _DataSource = value
        ApplyDataSource()
      End Set
    End Property

    <Browsable(False),
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
     EditorBrowsable(EditorBrowsableState.Never)>
    Public Shadows ReadOnly Property Properties() As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
      Get
        Return MyBase.Properties
      End Get
    End Property

#End Region

#Region " Properties New "

    Private _MaxRows As Integer = 10
    <DefaultValue(10),
     Category("Appearance"),
     Description("Gets or sets the maximum number of rows to be shown in dropdown.")>
    Public Property MaxRows() As Integer
      Get
        Return _MaxRows
      End Get
      Set(ByVal value As Integer)
        _MaxRows = value
        ApplyMaxRows()
      End Set
    End Property

    Private _Nullable As Boolean = True
    <DefaultValue(True),
     Category("Behavior"),
     Description("Gets or sets if a null value can be applied to the control.")>
    Public Property Nullable() As Boolean
      Get
        Return _Nullable
      End Get
      Set(ByVal value As Boolean)
        _Nullable = value
        ApplyNullable()
      End Set
    End Property

    <Category("Behavior"),
     Description("Gets or sets the text to be shown, when the control has a null value.")>
    Public Property NullText() As String
      Get
        Return Me.Properties.NullText
      End Get
      Set(ByVal value As String)
        Me.Properties.NullText = value
      End Set
    End Property

#End Region

#End Region


#Region " Event Overrides "

    ''' <summary>
    ''' Clears the value first, then still hands the key on to the base editor.
    ''' </summary>
    Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
      If e.KeyCode = Keys.Delete AndAlso _Nullable Then
        Me.EditValue = Nothing
      End If

      MyBase.OnKeyDown(e)
    End Sub

    ''' <summary>
    ''' A delete-button press while nullable is consumed here and never reaches the base editor. Any
    ''' other button, or delete when not nullable, goes to the base.
    ''' </summary>
    Protected Overrides Sub OnPressButton(buttonInfo As DevExpress.XtraEditors.Drawing.EditorButtonObjectInfoArgs)
      If buttonInfo.Button.Kind = DevExpress.XtraEditors.Controls.ButtonPredefines.Delete AndAlso _Nullable Then
        Me.EditValue = Nothing
      Else
        MyBase.OnPressButton(buttonInfo)
      End If
    End Sub

#End Region

#Region " Private Methods "

    Private Sub ApplyDataSource()
      Me.Properties.DataSource = _DataSource
      ' Buttons are cleared on every assignment so that repeated assignments do not add
      ' duplicates; with a null source the editor is left with no buttons.
      Me.Properties.Buttons.Clear()
      If _DataSource IsNot Nothing Then
        Me.Enabled = True
        Me.CreateButtons()
        Me.TranslateCaptions()
        ' Must run after CreateButtons, because it shows or hides the delete button that
        ' CreateButtons adds.
        Me.ApplyNullable()
        Me.ApplyMaxRows()
      Else
        Me.Enabled = False
      End If
    End Sub

    Private Sub ApplyMaxRows()
      If _DataSource IsNot Nothing Then
        ' Example: MaxRows 10 with 4 items shows 4 rows; with 25 items it shows 10.
        Me.Properties.DropDownRows = Math.Min(_MaxRows, _DataSource.Count)
      Else
        Me.Properties.DropDownRows = _MaxRows
      End If
    End Sub

    Private Sub ApplyNullable()
      For Each i As DevExpress.XtraEditors.Controls.EditorButton In Me.Properties.Buttons.OfType(Of DevExpress.XtraEditors.Controls.EditorButton)().Where(Function(b) b.Kind = DevExpress.XtraEditors.Controls.ButtonPredefines.Delete)
        i.Visible = _Nullable
      Next
      ' Only when not nullable and the source has items does an empty value become the first item
      ' of the collection.
      If Not _Nullable AndAlso _DataSource IsNot Nothing AndAlso _DataSource.Count > 0 AndAlso EditValue Is Nothing Then
        Me.EditValue = _DataSource.Cast(Of Object).ElementAtOrDefault(0)
      End If
    End Sub

    Private Sub CreateButtons()
      With Me.Properties.Buttons
        Me.Properties.Buttons.Add(New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo))
        Me.Properties.Buttons.Add(New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Delete))

      End With
    End Sub
    Private Sub TranslateCaptions()
      Dim TranslatingService As ITranslatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)()
      ' Columns are regenerated from the current data source, and each caption is then passed
      ' through the translating service obtained from the service locator.
      Me.Properties.PopulateColumns()
      For Each i As DevExpress.XtraEditors.Controls.LookUpColumnInfo In Me.Properties.Columns.OfType(Of DevExpress.XtraEditors.Controls.LookUpColumnInfo)
        i.Caption = TranslatingService.Translate(i.Caption)
      Next
    End Sub

#End Region

  End Class


End Namespace
