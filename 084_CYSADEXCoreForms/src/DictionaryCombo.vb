' Wraps a DevExpress lookup editor so that each entry carries a hidden key, a short code and a
' translated caption, and the editor's selected value is the key. Entries live in a keyed
' collection bound as the editor's data source; Init fills it from an order-code option's
' signatures and then selects the current one. While Init runs, the Initializing flag suppresses
' ValueChanged, so subscribers see only changes made after loading. Before each popup the code
' column and row count are resized to fit the entries.
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports DevExpress.Utils

<System.ComponentModel.DefaultEvent("ValueChanged")> _
<System.ComponentModel.Description("Provides a ComboBox showing a value as well as its text representation")> _
Public Class DictionaryCombo
    Inherits DevExpress.XtraEditors.LookUpEdit
#Region "Members"
    Public Event ValueChanged As EventHandler

    <Browsable(False)> _
    <EditorBrowsable(ComponentModel.EditorBrowsableState.Advanced)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Properties() As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
        Get
            Return MyBase.Properties
        End Get
    End Property

    ''' <summary>
    ''' The collection's contents are serialized by the designer, although the property itself
    ''' cannot be replaced.
    ''' </summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property Items() As ComboDictionary
        Get
            Return Me._Items
        End Get
    End Property
    Private _Items As New ComboDictionary

    ''' <summary>
    ''' Holds the selected item's Key, because ValueMember is "Key"; the getter returns an empty
    ''' string when nothing is selected.
    ''' </summary>
    Public Property Value() As String
        Get
            If Not MyBase.EditValue Is Nothing Then
                Return MyBase.EditValue.ToString
            End If
            Return String.Empty
        End Get
        Set(ByVal value As String)
            ' Null and empty both clear the selection, so setting "" reads back as "".
            If String.IsNullOrEmpty(value) Then
                MyBase.EditValue = Nothing
            Else
                MyBase.EditValue = value
            End If
        End Set
    End Property

    <Browsable(False)> _
    <EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Overloads Property EditValue As Object
        Get
            Return MyBase.EditValue
        End Get
        Set(value As Object)
            MyBase.EditValue = value
        End Set
    End Property

#End Region
#Region "Classes"
    Public Class ComboDictionary
        Inherits KeyedCollection(Of String, ComboItem)

        ''' <summary>
        ''' Items are indexed by Key, so adding a second item with an existing Key throws an
        ''' ArgumentException.
        ''' </summary>
        Protected Overrides Function GetKeyForItem(ByVal item As ComboItem) As String
            Return item.Key
        End Function

        Public Sub Add(ByVal value As String, ByVal displayString As String, ByVal key As String)
            ' The caption is translated once, when the item is added, through the service
            ' registered with the service locator.
            Dim ts = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)()
            MyBase.Add(New ComboItem() With {.Value = value, .DisplayString = ts.Translate(displayString), .Key = key})
        End Sub
    End Class

    Public Class ComboItem

        Friend Sub New()
        End Sub

        Public Property Key As String
        Public Property Value As String
        Public Property DisplayString As String
        Public Overrides Function ToString() As String
            ' With Value "01" and DisplayString "Red" this returns "01: Red"; with an empty Value
            ' it returns just "Red".
            If String.IsNullOrEmpty(Me.Value) Then
                Return DisplayString
            End If
            Return String.Format("{0}: {1}", Value, DisplayString)
        End Function
    End Class
#End Region

    Protected Sub OnValueChanged(args As EventArgs)
        RaiseEvent ValueChanged(Me, args)
    End Sub
    Public Sub New()
        InitializeComponent()
        'initialize Form
        With Properties
            .ShowHeader = False
            .ShowFooter = False
            ' The Value column is listed first and DisplayString second; the Key is used only as
            ' the ValueMember and is not shown as a column.
            .Columns.AddRange({New DevExpress.XtraEditors.Controls.LookUpColumnInfo("Value", 1),
                               New DevExpress.XtraEditors.Controls.LookUpColumnInfo("DisplayString")})
            .ValueMember = "Key"
            ' The editor is bound to the same collection instance that Init later clears and
            ' refills.
            .DataSource = Items
        End With
    End Sub

    Friend Property OCOption As Model.OC.OrderCodeOption

#Region "events"

    Public Property Initializing As Boolean

    Friend Sub Init(oco As Model.OC.OrderCodeOption)
        OCOption = oco
        Init()
    End Sub
    Friend Sub Init()
        ' Raised before the items change, so EditValueChanged events caused by clearing and
        ' reselecting do not reach ValueChanged listeners.
        Me.Initializing = True
        Me.Items.Clear()
        For Each sig In OCOption.GetSignatures
            ' Only signatures whose State is 0 are offered.
            If sig.State = 0 Then
                Me.Items.Add(sig.Presentation, sig.Title, sig.SignaturKey)
            End If
        Next
        Value = OCOption.CurrentSignature.SignaturKey
        If OCOption.LockUi Then
            Enabled = False
        Else
            Dim ocSig = TryCast(OCOption, Model.OC.SegmentView)
            ' The editor is enabled only when both this option and its parent segment are
            ' Unlocked.
            Enabled = OCOption.AccessState = Model.Enumeration.AccessState.Unlocked _
                      AndAlso ocSig.Parent.AccessState = Model.Enumeration.AccessState.Unlocked
        End If
        Me.Initializing = False
    End Sub
    Private Sub DictionaryCombo_EditValueChanged(sender As Object, e As EventArgs) Handles Me.EditValueChanged
        If Not Initializing Then
            OnValueChanged(e)
        End If
    End Sub

    Private Sub DictionaryCombo_QueryPopUp(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.QueryPopUp
        ' Stays 0 when every item has an empty Value, so the code column then gets zero width.
        Dim max As Integer = 0
        For Each it In Items
            If Not String.IsNullOrEmpty(it.Value) Then
                max = Math.Max(max, it.Value.Length)
            End If
        Next
        ' The width is the character count of the longest Value, used directly as the column
        ' width.
        Me.Properties.Columns("Value").Width = max
        Me.Properties.DropDownRows = Items.Count
    End Sub
#End Region
End Class
