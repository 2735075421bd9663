' Declares the Printout type with no members or behaviour.
Namespace Selrorio
Public Class Printout

End Class
End Namespace
