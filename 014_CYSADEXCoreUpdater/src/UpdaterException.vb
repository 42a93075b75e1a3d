' Wraps an update failure in an exception whose message is a translated generic notice, keeping
' the original error as its inner exception.
Imports CommonServiceLocator
Imports CYSADEX.Core.Services

<Serializable()>
Public Class UpdaterException
    Inherits ApplicationException

    Friend Sub New(ByVal innerException As Exception)
        MyBase.New(ServiceLocator.Current.GetInstance(Of ITranslatingService)().Translate("An error occurred while applying the update."), innerException)
    End Sub

End Class
