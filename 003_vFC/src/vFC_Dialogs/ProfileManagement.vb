' An empty class in the vFC_Dialogs namespace, with no members.
Namespace vFC_Dialogs
Public Class ProfileManagement

End Class
End Namespace
