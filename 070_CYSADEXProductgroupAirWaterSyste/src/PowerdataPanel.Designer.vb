Imports DevExpress.XtraEditors

Partial Friend Class PowerdataPanel
    Inherits Panel

    Private grbAcoustic As New GroupControl
    Private grbPowerdataInput As New GroupControl
    Private grbPowerdataResults As New GroupControl
    Private scScrollResult As New XtraScrollableControl
    Private scScrollInput As New XtraScrollableControl

End Class
