Imports CYSADEX.Productgroup.LabControl.Common

Partial Public Class RowPickerView

End Class
