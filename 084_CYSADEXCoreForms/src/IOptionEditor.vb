' Contract for an editor holding an IOrderCodeOption, with an Initialize method and a ValueChanged
' event.
Imports CYSADEX.Core.Model.IOC

Public Interface IOptionEditor

    Event ValueChanged As EventHandler

    Property OCOption As IOrderCodeOption
    Sub Initialize()

End Interface
