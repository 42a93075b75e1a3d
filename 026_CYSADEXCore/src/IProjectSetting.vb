' Empty abstract base marked for both binary and data-contract serialization.
Imports System.Runtime.Serialization

<Serializable()> _
<DataContract()> _
Public MustInherit Class IProjectSetting

End Class
