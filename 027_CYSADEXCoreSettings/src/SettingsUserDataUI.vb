' Binds a user-details settings object to a panel of DevExpress text editors in both directions.
' Assigning Data copies each of its thirteen fields into the matching editor. Each editor's
' EditValueChanged handler writes the new value straight back into the same object, so the object
' is always current and needs no separate commit step. Translate only relabels the group and its
' captions, and the host can call it apart from the data binding.
Imports CYSADEX.Core.Settings.Data

Public Class SettingsUserDataUI
    Inherits DevExpress.XtraEditors.XtraUserControl
    Implements ISettingsUI(Of SettingsUserDataData)

    ''' <summary>
    ''' Shared by the setter and every change handler. While it is Nothing, the handlers discard
    ''' edits instead of storing them.
    ''' </summary>
    Private _Data As SettingsUserDataData

    Public Property Data As SettingsUserDataData Implements ISettingsUI(Of SettingsUserDataData).Data
        Get
            Return _Data
        End Get
        Set(value As SettingsUserDataData)
            _Data = value

            ' Refreshes the editors from the newly assigned object, so a host can swap in another
            ' object at any time and the form follows it.
            SynchronizeControlData()
        End Set
    End Property

    Public Sub New()
        InitializeComponent()
        InitializeControlValues()
    End Sub

    Private Sub InitializeControlValues()
    End Sub

    Private Sub SynchronizeControlData()
        ' Assigning Nothing skips the copy, so the editors keep showing the previous object's
        ' values even though edits are no longer recorded.
        If _Data IsNot Nothing Then
            txeLastName.EditValue = _Data.LastName
            txeFirstName.EditValue = _Data.FirstName
            txeCompany.EditValue = _Data.Company
            txeDepartment.EditValue = _Data.Department
            txeAddress.EditValue = _Data.Address
            txeZipCode.EditValue = _Data.ZipCode
            txeCity.EditValue = _Data.City
            txeCountry.EditValue = _Data.Country
            txeState.EditValue = _Data.State
            txePhone.EditValue = _Data.Phone
            txeFax.EditValue = _Data.Fax
            txeEmail.EditValue = _Data.Email
            txeWebsite.EditValue = _Data.Website
        End If
    End Sub

    Public Sub Translate(service As ITranslatingService) Implements ISettingsUI(Of SettingsUserDataData).Translate
        ' The strings passed in serve as translation keys, so changing their wording means
        ' changing the matching entries in the translating service.
        grpPersonalDetails.Text = service.Translate("Personal details")

        ' One caption covers two editors, such as last and first name. The ZIP/city, country/state
        ' and phone/fax captions below work the same way.
        lblLastName.Text = service.Translate("Last Name, First Name")
        lblCompany.Text = service.Translate("Company")
        lblDepartment.Text = service.Translate("Department")
        lblAddress.Text = service.Translate("Address")
        lblZipCode.Text = service.Translate("ZIP Code, City")
        lblCountry.Text = service.Translate("Country, State")
        lblPhone.Text = service.Translate("Phone, Fax")
        lblEmail.Text = service.Translate("E-Mail")
        lblWebsite.Text = service.Translate("Website")
    End Sub

    Private Sub txeLastName_EditValueChanged(sender As Object, e As EventArgs) Handles txeLastName.EditValueChanged
        ' The value is converted with CStr and stored on every change, not only when focus leaves.
        ' Each keystroke that changes the editor's value therefore updates the object.
        If _Data IsNot Nothing Then _Data.LastName = CStr(txeLastName.EditValue)
    End Sub

    Private Sub txeFirstName_EditValueChanged(sender As Object, e As EventArgs) Handles txeFirstName.EditValueChanged
        If _Data IsNot Nothing Then _Data.FirstName = CStr(txeFirstName.EditValue)
    End Sub

    Private Sub txeCompany_EditValueChanged(sender As Object, e As EventArgs) Handles txeCompany.EditValueChanged
        If _Data IsNot Nothing Then _Data.Company = CStr(txeCompany.EditValue)
    End Sub

    Private Sub txeDepartment_EditValueChanged(sender As Object, e As EventArgs) Handles txeDepartment.EditValueChanged
        If _Data IsNot Nothing Then _Data.Department = CStr(txeDepartment.EditValue)
    End Sub

    Private Sub txeAddress_EditValueChanged(sender As Object, e As EventArgs) Handles txeAddress.EditValueChanged
        If _Data IsNot Nothing Then _Data.Address = CStr(txeAddress.EditValue)
    End Sub

    Private Sub txeZipCode_EditValueChanged(sender As Object, e As EventArgs) Handles txeZipCode.EditValueChanged
        If _Data IsNot Nothing Then _Data.ZipCode = CStr(txeZipCode.EditValue)
    End Sub

    Private Sub txeCity_EditValueChanged(sender As Object, e As EventArgs) Handles txeCity.EditValueChanged
        If _Data IsNot Nothing Then _Data.City = CStr(txeCity.EditValue)
    End Sub

    Private Sub txeCountry_EditValueChanged(sender As Object, e As EventArgs) Handles txeCountry.EditValueChanged
        If _Data IsNot Nothing Then _Data.Country = CStr(txeCountry.EditValue)
    End Sub

    Private Sub txeState_EditValueChanged(sender As Object, e As EventArgs) Handles txeState.EditValueChanged
        If _Data IsNot Nothing Then _Data.State = CStr(txeState.EditValue)
    End Sub

    Private Sub txePhone_EditValueChanged(sender As Object, e As EventArgs) Handles txePhone.EditValueChanged
        If _Data IsNot Nothing Then _Data.Phone = CStr(txePhone.EditValue)
    End Sub

    Private Sub txeFax_EditValueChanged(sender As Object, e As EventArgs) Handles txeFax.EditValueChanged
        If _Data IsNot Nothing Then _Data.Fax = CStr(txeFax.EditValue)
    End Sub

    Private Sub txeEmail_EditValueChanged(sender As Object, e As EventArgs) Handles txeEmail.EditValueChanged
        If _Data IsNot Nothing Then _Data.Email = CStr(txeEmail.EditValue)
    End Sub

    Private Sub txeWebsite_EditValueChanged(sender As Object, e As EventArgs) Handles txeWebsite.EditValueChanged
        ' This handler is the last of thirteen identical handlers. A new field needs its own
        ' editor, a line in SynchronizeControlData and a handler like this one, or it will only
        ' flow in one direction.
        If _Data IsNot Nothing Then _Data.Website = CStr(txeWebsite.EditValue)
    End Sub

End Class
