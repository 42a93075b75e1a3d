Option Explicit On
Option Strict On
Imports CommonServiceLocator
Imports DevExpress.XtraEditors
Imports CYSADEX.Core
Imports CYSADEX.Core.Forms.Controls.MediaViewer
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Model.Media
Imports CYSADEX.Core.Model.Projects.FileSystem
Imports CYSADEX.Core.Services
Imports CYSADEX.Data
Imports CYSADEX.Translations.Compatibility
Imports CYSADEX.Productgroup.AirDiffuser.DomainModel
Imports CYSADEX.Productgroup.AirDiffuser.DomainModel.Bases
Imports CYSADEX.Productgroup.AirDiffuser.DomainModel.Interchange
Imports TL = DevExpress.XtraTreeList
Imports TLC = DevExpress.XtraTreeList.Columns
Imports TLN = DevExpress.XtraTreeList.Nodes
Imports Tools.Interchange.OrderCode
Imports CL = CYSADEX.Core.Forms

''' <summary>
''' This UserControl demonstrates a custom module- and product selection for Php and is used as base class for all Diffusers
''' </summary>
''' <remarks></remarks>
Public MustInherit Class clsAirDiffusersBase
    Inherits Compatibility.ProductModuleBase

#Region "Declarations"

    Private Shared ReadOnly Log As NLog.ILogger = NLog.LogManager.GetLogger(GetType(clsAirDiffusersBase).FullName)
    Private Shared ReadOnly LogTypeName As String = "clsAirDiffusersBase"

    Protected MustOverride Sub Init_DataBinding(DiffuserGroup As eProductGroupType)
    Protected MustOverride Sub Init_FormLayout(p As DevExpress.XtraEditors.XtraPanel)
    Protected MustOverride Sub Init_tabProduct(p As DevExpress.XtraEditors.XtraPanel, DiffuserGroup As eProductGroupType)
    Protected MustOverride Sub SetDataSource()
    Protected MustOverride Sub SelectRalColor(ByRef bCancel As Boolean)
    Protected MustOverride Sub txtInputField_Validated(ByVal Sender As Object, ByVal e As System.EventArgs)
    Protected MustOverride Sub UpdateDataDependences()
    Public MustOverride Sub UpdateControls()

    Protected chkInputComfortdata As DevExpress.XtraEditors.CheckEdit
    ''' <summary>
    ''' Inputfields for filling in the temperatures.
    ''' </summary>
    ''' <remarks></remarks>
    Protected grbInput() As DevExpress.XtraEditors.GroupControl
    ''' <summary>
    ''' Panels for filling in the temperatures.
    ''' </summary>
    ''' <remarks></remarks>
    Protected pnlInput() As DevExpress.XtraEditors.PanelControl
    ''' <summary>
    ''' Group for entering the input data
    ''' </summary>
    ''' <remarks></remarks>
    Protected grbInputData As DevExpress.XtraEditors.GroupControl

    Protected grbResults() As DevExpress.XtraEditors.GroupControl
    Protected grbMediaData As DevExpress.XtraEditors.GroupControl
    Protected grbResultsAcoustic As DevExpress.XtraEditors.GroupControl '# E 3150
    ''' <summary>
    ''' Labels which contain the different selection options for the Ralcolors
    ''' </summary>
    ''' <remarks></remarks>
    Protected lblArrangement(,) As Forms.Controls.LabelUnit
    Protected lblComfortData(,) As Forms.Controls.LabelUnit
    Protected lblDiffusertype As DevExpress.XtraEditors.LabelControl
    Protected lblRequest() As Forms.Controls.txLabel
    ''' <summary>
    ''' Labels which contain the different selection options for the Coanda airdiffuser (E4140x2)
    ''' </summary>
    ''' <remarks></remarks>
    Protected lblRoomDimensions(,) As Forms.Controls.LabelUnit
    Protected lsvAcousticExtractAir As System.Windows.Forms.ListView
    Protected lsvAcousticSupplyAir As System.Windows.Forms.ListView
    Protected pnlInputDistances As DevExpress.XtraEditors.PanelControl
    Protected pnlInputTemperatures As DevExpress.XtraEditors.PanelControl
    Protected pnlInputVolumeFlow As DevExpress.XtraEditors.PanelControl
    Protected tlpAirDiffusers As System.Windows.Forms.TableLayoutPanel
    Protected txtInputField() As Forms.Controls.InputField
    Protected BindX() As System.Windows.Forms.Binding
    ''' <summary>
    ''' Binding Diffuser Length
    ''' </summary>
    ''' <remarks></remarks>
    Protected bndDistanceL As System.Windows.Forms.Binding
    Protected ComfortDiffuser_Binding As BindingSource
    Protected DiffuserType As eProductGroupType
    Protected cmbDischargeAngle As DevExpress.XtraEditors.ComboBoxEdit
    Protected grbArrangement As DevExpress.XtraEditors.GroupControl
    Protected grbCeiling As DevExpress.XtraEditors.GroupControl
    Protected grbComfortData As DevExpress.XtraEditors.GroupControl
    Protected grbDiffusertype As DevExpress.XtraEditors.GroupControl
    Protected grbInputDistances As DevExpress.XtraEditors.GroupControl
    Protected grbInputTemperatures As DevExpress.XtraEditors.GroupControl
    Protected grbInputVolumeFlow As DevExpress.XtraEditors.GroupControl
    Protected grbResultsAerodynamic As DevExpress.XtraEditors.GroupControl
    Protected grbRoomRaster As DevExpress.XtraEditors.GroupControl
    Protected lblDischargeAngle As DevExpress.XtraEditors.LabelControl
    Protected lblDistanceL As Forms.Controls.txLabel
    Protected lblInfo As DevExpress.XtraEditors.LabelControl
    Protected lblInputRange() As Forms.Controls.InputFieldLabel
    Protected pnlDischargeAngle As DevExpress.XtraEditors.PanelControl
    Protected pnlResultsAerodynamic As DevExpress.XtraEditors.PanelControl

    Protected tlpComfortDiffuser() As System.Windows.Forms.TableLayoutPanel
    ''' Media, sind Bilder die im Ordercode im Projekt verwaltet werden 
    Protected wsMedia As CYSADEX.Core.Model.Media.MediaCollection
    Protected MediaViewer1 As Forms.Controls.MediaViewer.MediaViewer
    Protected bndDistanceLH1A As System.Windows.Forms.Binding
    Private myRessourcesDisposed As Boolean = False 'DisposeFlag

#End Region

#Region "Public Properties"

    Protected WithEvents ocButtons As CYSADEX.Core.Forms.OrderCodeBar.ButtonDescriptions
#End Region

#Region "Events"
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If Not myRessourcesDisposed Then
                If (disposing) Then
                    If Not txtInputField Is Nothing Then
                        For Each t In txtInputField
                            If Not t Is Nothing Then
                                ' Handlers are removed before the fields are unbound and disposed,
                                ' so no validation event reaches a disposed field.
                                RemoveHandler t.Validating, AddressOf txtInputField_Validating
                                RemoveHandler t.Validated, AddressOf txtInputField_Validated
                                ' Unbind data
                                t.DataBindings.Clear()
                                ' Dispose the txtInput Textbox
                                t.Dispose()
                            End If
                        Next
                    End If
                End If
            End If
            ' Set even when disposing is False, so a second Dispose call skips the cleanup. The
            ' base Dispose in Finally runs on every call.
            myRessourcesDisposed = True ' it nessesary if two Dispose calls occure
        Catch ex As Exception
            Log.Error(ex)
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    ''' <summary>
    ''' Sets all editable data fields to disable, enable when no project is loaded or project without Wizard-Mode
    ''' </summary>
    ''' <param name="isWizardMode"></param>
    Protected Overridable Sub SetWizardMode(ByVal isWizardMode As Boolean)
        ' Expects txtInputField to be assigned; Nothing entries are skipped.
        For Each t In txtInputField
            If Not t Is Nothing Then
                ' A failure on one field is ignored so the remaining fields still get their
                ' enabled state.
                Try
                    t.Enabled = Not isWizardMode
                Catch ex As Exception
                End Try
            End If
        Next

        ' The comfort data checkbox is optional; when present it follows the same lock as the
        ' input fields.
        If Not chkInputComfortdata Is Nothing Then
            chkInputComfortdata.Enabled = Not isWizardMode
        End If


    End Sub


    Protected Sub InitMediaData(ByVal parent As Control)

        ''MediaViewer aufrufen
        MediaViewer1 = New Forms.Controls.MediaViewer.MediaViewer
        ' The viewer is docked at the top with a fixed height of 260 and brought to the front of
        ' the parent's controls.
        With MediaViewer1
            .Parent = parent
            .Dock = DockStyle.Top
            .Height = 260
            .BringToFront()
            .Name = "lstPictures"

        End With

    End Sub

#End Region

#Region "Methods"

    'Liest die Daten aus den ListViews eines Produktes
    Protected Friend Function GetData(ByVal listView As System.Windows.Forms.ListView) As DataTable
        ' Builds a table of strings. Column names come from the header texts, e.g. headers "Hz"
        ' and "dB" with an item "125" / "40" give one row ("125", "40"). An empty list gives the
        ' columns with no rows.
        Dim dt As New DataTable
        For Each column As System.Windows.Forms.ColumnHeader In listView.Columns
            ' Two headers with the same text cannot both be added, because DataTable column names
            ' must be unique.
            dt.Columns.Add(column.Text).Caption = column.Text
        Next
        For Each item As System.Windows.Forms.ListViewItem In listView.Items
            Dim row As DataRow = dt.NewRow
            ' An item with more subitems than there are columns cannot be stored, because each
            ' subitem index must match a column.
            For i As Int32 = 0 To item.SubItems.Count - 1
                row(i) = item.SubItems(i).Text
            Next
            dt.Rows.Add(row)
        Next
        Return dt

    End Function


    ''' <summary>
    ''' Dependent data is updated before the controls are rebuilt, and wizard mode is applied last
    ''' so the locked state is the final one.
    ''' </summary>
    Protected Overridable Sub SetDataDiffusers()

        'Update dependent controls
        UpdateDataDependences()
        'Must reinitialize controls when data is changed
        UpdateControls()

        'set the wizard mode
        Dim projectService As IProjectService = ServiceLocator.Current.GetInstance(Of IProjectService)()
        ' If the product is not found as a project item, the current enabled state of the inputs
        ' is left unchanged.
        Dim item As CYSADEX.Core.Model.Projects.AbstractItem = projectService.GetItemById(Me.ProductDataObject.Id)
        If item IsNot Nothing Then
            Dim wizardMode As Boolean = item.IsWizardMode
            SetWizardMode(wizardMode)
        End If

    End Sub

    ''' <summary>
    ''' handles the validating event of the text boxes
    ''' </summary>
    ''' <param name="Sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Overridable Sub txtInputField_Validating(ByVal Sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)


        Dim t As Forms.Controls.InputField = CType(Sender, Forms.Controls.InputField)

        Dim tService As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        ' A flagged value only raises a warning. e.Cancel is reset to False so focus can leave the
        ' field and the value is kept.
        If t.Cancel Then
            t.ErrorProvider.SetError(t, String.Format(tService.Translate("Warning for value : {0}"), t.Value.ToString), DXErrorProvider.ErrorType.Warning)
            e.Cancel = False
        Else
            ' A value that is not flagged gets a white background again.
            t.Backcolor = Color.White
        End If

    End Sub

    Protected Overridable Sub InitForm(DiffuserGroup As eProductGroupType)

        Cursor = Cursors.WaitCursor


        ' The base initialisation runs first, since Init_tabProduct builds into _productPage.
        MyBase.InitializeComponent(Me)
        ' The page holds a binding context of its own, as the input fields (user controls) do: the
        ' result labels are bound before the page joins the main window, and Mono checks a label's
        ' binding only when its binding context changes.
        _productPage.BindingContext = New BindingContext()
        Init_tabProduct(_productPage, DiffuserGroup)

        If txtInputField IsNot Nothing Then
            For i As Integer = 0 To txtInputField.GetUpperBound(0)
                With txtInputField(i)
                End With
            Next
        End If

        Cursor = Cursors.Default

    End Sub

    ' removes text displayed in the info label beside the control of type
    ' infoButton
    Protected Sub c_MouseLeave(ByVal Sender As Object, ByVal e As System.EventArgs)

        Dim tService As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        ' Restores the default hint once the mouse leaves an info symbol.
        lblInfo.Text = tService.Translate("Move the mouse pointer over a symbol to get an explanation.")

    End Sub

    Protected Sub pbtOrdercode_MouseLeave(ByVal Sender As Object, ByVal e As System.EventArgs)

        Dim tService As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        ' Restores the group caption once the mouse leaves an order code button.
        grbOrdercode.Text = tService.Translate("Order code (Click button to modify code)")

    End Sub

    Protected Sub pbtShowOctaveBand_Click(ByVal Sender As Object, ByVal e As System.EventArgs)

        MessageBox.Show("Comes later")

    End Sub

    ''' <summary>
    ''' Displays the button in panel -> params TLayoutPanel as parentpanel
    ''' </summary>
    ''' <param name="parentPanel"></param>
    ''' <remarks></remarks>
    Public Overrides Sub DisplayOrderCodeButtons(ByVal parentPanel As DevExpress.XtraEditors.XtraPanel)

        ' add buttons
        If IsNothing(ocButtons) Then
            ' Buttons are created only once; later calls only refresh their text and enable state.
            ocButtons = New CL.OrderCodeBar.ButtonDescriptions(CType(Me.ProductDataObject.OrderCode, Tools.OrderCode.Ordercode))

            With ocButtons
                .CreateControls(parentPanel)
            End With
        End If

        RefreshOrderCodeButtonsText()
    End Sub

    ''' <summary>
    ''' Refreshes and activates the order code buttons
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub RefreshOrderCodeButtonsText()

        Dim oText() As String = OrderCodeButtonsText()
        ' Needs ocButtons to exist, so DisplayOrderCodeButtons must have run first.
        ocButtons.SetText(oText)

        ' If the order code is not an Ordercode, enable states are left as they are, but prices
        ' are still updated below.
        Dim oc As Tools.OrderCode.Ordercode = TryCast(Me.ProductDataObject.OrderCode, Tools.OrderCode.Ordercode)
        If Not oc Is Nothing Then
            ' Get "wizard mode" status and apply
            Dim projectService As IProjectService = ServiceLocator.Current.GetInstance(Of IProjectService)()
            Dim item As CYSADEX.Core.Model.Projects.AbstractItem = projectService.GetItemById(Me.ProductDataObject.Id)
            Dim wizardMode As Boolean = item IsNot Nothing AndAlso item.IsWizardMode

            ' wizardMode is already False when item is Nothing, so this branch runs only for a
            ' project item that is in wizard mode.
            If item IsNot Nothing And wizardMode Then
                If oc.Serie.StartsWith("VSD") Then
                    ' disable ordercode buttons
                    For idx As Integer = 0 To ocButtons.Count - 1
                        ' For VSD series a button stays enabled only if it already was and the
                        ' order code unlocks that part for wizard objects. This loop never
                        ' re-enables a button.
                        ocButtons(idx).Enabled = ocButtons(idx).Enabled AndAlso oc.UnlockOCPartForWizardObject(idx)
                    Next
                Else
                    ' For other series in wizard mode, only buttons whose text starts with "RAL"
                    ' stay enabled. The flags line up with oText by index, so only the colour can
                    ' still be changed.
                    ocButtons.SetEnabled(oText.Select(Function(x) x.StartsWith("RAL")).ToArray)
                End If
            Else
                ' Outside wizard mode the default enable state of each button is restored. This
                ' undoes any locking left from an earlier wizard-mode refresh.
                Dim enableStatus() As Boolean = ocButtons.GetButtonsEnableAsDefault(CType(Me.ProductDataObject.OrderCode, Tools.OrderCode.Ordercode))
                ' re-enable default buttons
                For idx As Integer = 0 To enableStatus.GetUpperBound(0)
                    ocButtons(idx).Enabled = enableStatus(idx)
                Next
            End If
        End If
        ' Prices are updated on every refresh, whether or not the enable states changed.
        MyBase.UpdatePrices()
    End Sub

#End Region

End Class
