' Binds a SettingsPricesData object to a settings panel: assigning Data stores it, reads a link
' URL from the settings service, enables the link label and copies the values into the editors,
' decrypting the stored credentials. After that, each editor's change handler writes straight back
' into the same object, so the data object is edited in place and is the state every handler
' shares. The price list lookup is filled from Data.PriceLists, and changing its selection fills
' the price group grid and records the chosen list id. Grid edits reach the IPriceGroup objects
' through the unbound column event. Services are fetched from the service locator at each use
' rather than held in fields.
Imports System.ComponentModel
Imports CYSADEX.Core.Settings.Data.Prices
Imports CYSADEX.Core.Services
Imports CommonServiceLocator
Imports CYSADEX.Core.Settings.Data

Public Class SettingsPricesUI
    Implements ISettingsUI(Of SettingsPricesData)

    ''' <summary>
    ''' Object being edited; Nothing until Data is assigned, and most handlers do nothing while it
    ''' is Nothing.
    ''' </summary>
    Private _Data As SettingsPricesData
    ''' <summary>
    ''' Link target for the label, read again from the settings service on each Data assignment; a
    ''' blank value keeps the link disabled.
    ''' </summary>
    Private _MYTROX_URL As String

    Public Property Data As SettingsPricesData Implements ISettingsUI(Of SettingsPricesData).Data
        Get
            Return _Data
        End Get
        Set
            _Data = Value
            ' Read before EnableUrl runs, because EnableUrl decides from both _Data and this field
            ' whether the label is enabled and gets a link.
            _MYTROX_URL = ServiceLocator.Current.GetInstance(Of ISettingsService).MyFentarioUrl
            EnableUrl()
            ' Filling the editors here can raise their change handlers, which write the shown
            ' values back into _Data, with the credentials encrypted again.
            SynchronizeControlData()
        End Set
    End Property

    Private Sub SynchronizeControlData()

        ' Without data the editors keep whatever they last showed.
        If _Data Is Nothing Then
            Return
        End If

        Dim cryptoSvc As ICryptoService = ServiceLocator.Current.GetInstance(Of ICryptoService)
        ' Credentials are stored encrypted; a Nothing value shows as an empty box instead of being
        ' passed to Decrypt.
        txeUsername.Text = If(_Data.FentarioNetUser Is Nothing, String.Empty, cryptoSvc.Decrypt(_Data.FentarioNetUser))
        txePassword.Text = If(_Data.FentarioNetPassword Is Nothing, String.Empty, cryptoSvc.Decrypt(_Data.FentarioNetPassword))
        cryptoSvc = Nothing

        cheShowPrices.Checked = _Data.ShowPrices
        cheApplySurcharge.Checked = _Data.ApplySurcharge
        cheApplyRebate.Checked = _Data.ApplyRebate

        ' Runs last so the lookup is rebuilt for the new object; a change of its selection in turn
        ' refreshes the grid.
        InitializePriceListLookUp()
    End Sub

    ''' <summary>
    ''' Changing lblFentarioNetLink's text here fires its TextChanged handler, which rebuilds the
    ''' clickable range for the new wording.
    ''' </summary>
    Public Sub Translate(ByVal translationService As ITranslatingService) Implements ISettingsUI(Of SettingsPricesData).Translate

        With translationService

            grpFentarioNetLogIn.Text = .Translate("myFENTARIO Login")
            lblFentarioNetUser.Text = .Translate("E-Mail")
            lblFentarioNetPassword.Text = .Translate("Password")
            cmdCheckFentarioNet.Text = .Translate("Check connection")
            lblFentarioNetLink.Text = .Translate("To query and display prices it is necessary to be registered at myFENTARIO.")

            grpDisplaySettings.Text = .Translate("Display settings")
            cheShowPrices.Text = .Translate("Show prices")
            cheApplyRebate.Text = .Translate("Apply rebate")
            cheApplySurcharge.Text = .Translate("Apply surcharge")

            grpPriceGroups.Text = .Translate("Price groups")
            lciPriceLists.Text = .Translate("Price List")
            cmdGetPriceGroups.Text = .Translate("Get price lists")
            colPricegroup.Caption = .Translate("Price group")
            colRebate.Caption = .Translate("Rebate in %")
            colSurcharge.Caption = .Translate("Surcharge in %")

        End With

    End Sub

    Private Sub InitializePriceListLookUp()

        ' With no lists the lookup is disabled and cleared; if that changes EditValue, the change
        ' handler also disables and empties the grid.
        If _Data Is Nothing OrElse _Data.PriceLists Is Nothing OrElse _Data.PriceLists.Count <= 0 Then
            lookUpEditPriceLists.Enabled = False
            lookUpEditPriceLists.EditValue = Nothing
            Exit Sub
        Else
            With ServiceLocator.Current.GetInstance(Of ITranslatingService)
                lookUpEditPriceLists.Enabled = True

                ' Columns are cleared first because this method runs on every Data assignment,
                ' refresh and re-show; without it the three columns would be added again each
                ' time.
                lookUpEditPriceLists.Properties.Columns.Clear()
                lookUpEditPriceLists.Properties.Columns.AddRange(New DevExpress.XtraEditors.Controls.LookUpColumnInfo() {
                New DevExpress.XtraEditors.Controls.LookUpColumnInfo("Company", .Translate("Company")) With {.Alignment = DevExpress.Utils.HorzAlignment.Near},
                New DevExpress.XtraEditors.Controls.LookUpColumnInfo("CompanyCountryIso2Letter", .Translate("Country")) With {.Alignment = DevExpress.Utils.HorzAlignment.Near},
                New DevExpress.XtraEditors.Controls.LookUpColumnInfo("Year", .Translate("Year")) With {.Alignment = DevExpress.Utils.HorzAlignment.Far, .FormatType = DevExpress.Utils.FormatType.Numeric}})

                ' One drop-down row per list, so with 4 lists the popup shows all 4 without
                ' scrolling.
                lookUpEditPriceLists.Properties.DropDownRows = _Data.PriceLists.Count
                lookUpEditPriceLists.Properties.BestFitMode = DevExpress.XtraEditors.Controls.BestFitMode.BestFitResizePopup
                lookUpEditPriceLists.Properties.DataSource = _Data.PriceLists

                'select the current selected or the first one
                Dim current As IPriceList = _Data.PriceLists.FirstOrDefault(Function(x As IPriceList) As Boolean
                                                                                Return x.Id = _Data.RecentPriceListId
                                                                            End Function)
                ' Falls back to the first list when RecentPriceListId matches none of them; First
                ' cannot fail here because Count was checked above to be greater than zero.
                lookUpEditPriceLists.EditValue = If(current, _Data.PriceLists.First)
            End With
        End If

    End Sub

    Private Sub PopulatePricelistGrid()
        ' Anything that is not an IPriceList, including Nothing, disables and clears the grid.
        Dim selected As IPriceList = TryCast(lookUpEditPriceLists.EditValue, IPriceList)
        If selected Is Nothing Then
            pricelistGridControl.Enabled = False
            pricelistGridControl.DataSource = Nothing
            Exit Sub
        Else
            ' Remembering the id lets InitializePriceListLookUp select this list again after a
            ' refresh or re-show.
            _Data.RecentPriceListId = selected.Id
            pricelistGridControl.Enabled = True
            ' The BindingList wraps the list's own IPriceGroup objects, so grid edits change them
            ' directly, and the sort handler casts the data source back to this type.
            pricelistGridControl.DataSource = New BindingList(Of IPriceGroup)(selected.Groups)
            priceGroupsGridView.BestFitColumns()
        End If
    End Sub

#Region "Control handling"

    Private Sub lblFentarioNetLink_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lblFentarioNetLink.LinkClicked
        ' LinkData is the URL stored by EnableUrl; the string cast yields Nothing for any other
        ' value.
        ServiceLocator.Current.GetInstance(Of INetworkService).OpenInDefaultBrowser(TryCast(e.Link.LinkData, String))
    End Sub

    Private Sub lblFentarioNetLink_TextChanged(sender As Object, e As EventArgs) Handles lblFentarioNetLink.TextChanged
        ' Existing ranges refer to the old text, so they are dropped and EnableUrl adds one that
        ' fits the new text.
        lblFentarioNetLink.Links.Clear()
        EnableUrl()
    End Sub

    Private Sub EnableUrl()
        ' The link is enabled only when data is loaded and the URL is not blank.
        lblFentarioNetLink.Enabled = _Data IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(_MYTROX_URL)
        ' The Count check stops repeated calls, from Data assignment and from TextChanged, from
        ' adding a second link.
        If lblFentarioNetLink.Enabled AndAlso lblFentarioNetLink.Links.Count = 0 Then
            ' linkArea didn't work as expected, so I tried it this way
            ' if the translation changes this will have to be amended
            Dim lnkString As String = ServiceLocator.Current.GetInstance(Of ITranslatingService).Translate("myFENTARIO")
            ' Example: a link word of length 10 found at index 40 turns characters 40 to 49 into
            ' the link; an index of 0 or -1 takes the first branch, where the link starts at
            ' character 0.
            Dim lnkIndex As Integer = lblFentarioNetLink.Text.IndexOf(lnkString)
            ' link word not found in the translation, so the text itself becomes the link
            If lnkIndex <= 0 Then
                lblFentarioNetLink.Links.Add(0, lblFentarioNetLink.Text.Length - 1, _MYTROX_URL)
            Else
                lblFentarioNetLink.Links.Add(lnkIndex, lnkString.Length, _MYTROX_URL)
            End If
        End If
    End Sub

    Private Sub txeUsername_EditValueChanged(sender As Object, e As EventArgs) Handles txeUsername.EditValueChanged
        If _Data IsNot Nothing Then
            ' Input is trimmed, and blank or non-string input becomes an empty string before it is
            ' encrypted, so spaces around the address are not stored.
            _Data.FentarioNetUser = ServiceLocator.Current.GetInstance(Of ICryptoService).Encrypt(GetStringOrStringEmpty(txeUsername.EditValue).Trim)
        End If
    End Sub

    Private Sub txePassword_EditValueChanged(sender As Object, e As EventArgs) Handles txePassword.EditValueChanged
        If _Data IsNot Nothing Then
            _Data.FentarioNetPassword = ServiceLocator.Current.GetInstance(Of ICryptoService).Encrypt(GetStringOrStringEmpty(txePassword.EditValue).Trim)
        End If
    End Sub

    Private Sub cmdCheckFentarioNet_Click(sender As Object, e As EventArgs) Handles cmdCheckFentarioNet.Click
        Dim authenticated As Boolean = False
        ' The check runs inside the Pastime scope, and the result message is shown only after that
        ' scope is disposed.
        Using New Pastime("myFENTARIO connection test", False)
            Try
                authenticated = ServiceLocator.Current.GetInstance(Of Services.Prices.IWebCommunicationService).CheckCredentials()
            Catch ex As Exception
                authenticated = False
            End Try
        End Using
        ShowCheckMyFentarioMessage(authenticated)
    End Sub

    Private Sub cheShowPrices_CheckedChanged(sender As Object, e As EventArgs) Handles cheShowPrices.CheckedChanged
        If _Data IsNot Nothing Then
            _Data.ShowPrices = cheShowPrices.Checked
        End If
    End Sub

    Private Sub cheApplySurcharge_CheckedChanged(sender As Object, e As EventArgs) Handles cheApplySurcharge.CheckedChanged
        If _Data IsNot Nothing Then
            _Data.ApplySurcharge = cheApplySurcharge.Checked
        End If
    End Sub

    Private Sub cheApplyRebate_CheckedChanged(sender As Object, e As EventArgs) Handles cheApplyRebate.CheckedChanged
        If _Data IsNot Nothing Then
            _Data.ApplyRebate = cheApplyRebate.Checked
        End If
    End Sub

    Private Sub lookUpEditPriceLists_EditValueChanged(sender As Object, e As EventArgs) Handles lookUpEditPriceLists.EditValueChanged
        PopulatePricelistGrid()
    End Sub

    Private Sub cmdGetPriceGroups_Click(sender As Object, e As EventArgs) Handles cmdGetPriceGroups.Click

        Using New Pastime("Retrieving current price group information", False)

            Dim service As Services.Prices.IPriceService = ServiceLocator.Current.GetInstance(Of Services.Prices.IPriceService)
            ' The lookup is rebuilt afterwards from _Data.PriceLists, so refreshed lists appear
            ' only if the synchronize call updated that collection.
            Dim pricelists As List(Of IPriceList) = service.GetPriceLists(False)
            service.SynchronizePriceListsSettings(pricelists, False)

        End Using

        ' PopulatePricelistGrid is called explicitly, because reselecting the same list may leave
        ' EditValue unchanged and so raise no change event.
        InitializePriceListLookUp()
        PopulatePricelistGrid()

    End Sub

    ''' <summary>
    ''' Gets and stores values for the unbound grid columns, told apart by column Name; rows that
    ''' are not IPriceGroup are ignored.
    ''' </summary>
    Private Sub priceGroupsGridView_CustomUnboundColumnData(sender As Object, e As DevExpress.XtraGrid.Views.Base.CustomColumnDataEventArgs) Handles priceGroupsGridView.CustomUnboundColumnData

        With ServiceLocator.Current.GetInstance(Of ITranslatingService)
            Dim group As IPriceGroup = TryCast(e.Row, IPriceGroup)

            If group IsNot Nothing Then
                If e.IsGetData Then
                    Select Case e.Column.Name
                        Case "colPricegroup"
                            ' Builds the translated caption followed by the group name, e.g.
                            ' caption plus name 3 gives "Price group 3" when untranslated.
                            e.Value = String.Format("{0} {1:##}", .Translate("Price group"), group.Name)
                        Case "colRebate"
                            e.Value = group.Rebate
                        Case "colSurcharge"
                            e.Value = group.Surcharge
                    End Select

                ElseIf e.IsSetData Then
                    Select Case e.Column.Name
                        Case "colRebate"
                            Dim value As Double = Double.NaN
                            ' Input that does not parse, or that lies outside 0 to 100, is dropped
                            ' and the group keeps its old value; e.g. 15 is stored, while 150 or
                            ' "abc" is ignored.
                            If Double.TryParse(e.Value.ToString, value) AndAlso value >= 0 AndAlso value <= 100 Then
                                group.Rebate = value
                            End If
                        Case "colSurcharge"
                            Dim value As Double = Double.NaN
                            If Double.TryParse(e.Value.ToString, value) AndAlso value >= 0 AndAlso value <= 100 Then
                                group.Surcharge = value
                            End If
                    End Select
                End If
            End If
        End With
    End Sub

    Private Sub priceGroupsGridView_CustomColumnSort(sender As Object, e As DevExpress.XtraGrid.Views.Base.CustomColumnSortEventArgs) Handles priceGroupsGridView.CustomColumnSort
        If e.Column Is Nothing Then
            e.Handled = False
            Return
        Else
            ' Indices point into the BindingList set in PopulatePricelistGrid, so rows are ordered
            ' by IPriceGroup.Sort whichever column is sorted, not by the displayed text.
            Dim i1 As Integer = e.ListSourceRowIndex1
            Dim i2 As Integer = e.ListSourceRowIndex2

            e.Handled = True
            If i1 = i2 Then e.Result = 0

            ' Relies on the grid source being the BindingList created in PopulatePricelistGrid.
            Dim items As BindingList(Of IPriceGroup) = TryCast(priceGroupsGridView.DataSource, BindingList(Of IPriceGroup))

            e.Result = items(i1).Sort.CompareTo(items(i2).Sort)
        End If

    End Sub

    Private Sub SettingsPricesUI_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        ' reload pricelists if rendering a second time (such as when switching perspectives)
        If MyBase.Visible Then
            InitializePriceListLookUp()
            PopulatePricelistGrid()
        End If
    End Sub

#End Region

    Private Sub ShowCheckMyFentarioMessage(ByVal authenticated As Boolean)
        Dim message As String = Nothing
        Dim icon As MessageBoxIcon = MessageBoxIcon.None

        With ServiceLocator.Current.GetInstance(Of ITranslatingService)()
            If authenticated Then
                message = .Translate("Connection to myFENTARIO successfully tested!")
                icon = MessageBoxIcon.Information
            Else
                ' The failure text joins two translated lines with a line break.
                message = .Translate("Connection to myFENTARIO not possible!") + System.Environment.NewLine + .Translate("Please check your credentials")
                icon = MessageBoxIcon.Exclamation
            End If
            ' ParentForm is passed as the owner, and the title is translated on its own.
            DevExpress.XtraEditors.XtraMessageBox.Show(ParentForm, message, .Translate("myFENTARIO connection test"), MessageBoxButtons.OK, icon)
        End With
    End Sub

    ''' <summary>
    ''' Returns the value if type string and not empty, else it returns string.Empty
    ''' </summary>
    Private Function GetStringOrStringEmpty(ByVal value As Object) As String
        ' Whitespace-only strings and non-string values also yield String.Empty, so callers can
        ' call Trim on the result without a null check.
        Dim cast As String = TryCast(value, String)
        If Not String.IsNullOrWhiteSpace(cast) Then
            Return cast
        End If
        Return String.Empty
    End Function

    Private Sub SettingsPricesUI_Load(sender As Object, e As EventArgs) Handles Me.Load

    End Sub

End Class
