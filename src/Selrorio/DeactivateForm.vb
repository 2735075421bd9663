' Declares the DeactivateForm class in the Selrorio namespace without adding any members.
Namespace Selrorio
Public Class DeactivateForm
End Class
End Namespace
