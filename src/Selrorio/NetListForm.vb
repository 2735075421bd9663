' Declares the NetListForm class, adding no fields, methods or handlers here.
Namespace Selrorio
Public Class NetListForm

End Class
End Namespace
