' Declares an empty class in this namespace with no members.
Namespace Selrorio
Public Class SParameterTextForm

End Class
End Namespace
