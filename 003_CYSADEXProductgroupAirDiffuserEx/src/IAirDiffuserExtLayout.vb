' Declares what a module layout provides: events asking for a save or an order-code button
' refresh, its media viewer, its owning module, and initialization calls.
Imports System.ComponentModel
Imports CYSADEX.Core.Forms.Controls.MediaViewer
Imports CYSADEX.Productgroup.AirDiffuserExt.Data


''' <summary>
''' Interface for all module layouts
''' </summary>
Public Interface IAirDiffuserExtLayout


    Event MustSave()
    Event RefreshOrderCodeButtons()

    ReadOnly Property MediaViewer() As MediaViewer

    Property [Module]() As AirDiffuserExtModule

    Sub InitGui(ByVal data As AirDiffuserExtData)

    Sub Init()

End Interface
