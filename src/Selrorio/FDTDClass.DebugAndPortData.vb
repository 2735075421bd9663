' Checks every cell of the three magnetic field component arrays for NaN and stops in the debugger
' when one turns up. Also declares a small three-integer port record.
Namespace Selrorio
Partial Public Class FDTDClass

    Public Sub DebugMagneticfield()
        ' The bounds are inclusive, so each array must reach at least index Frmmain._sizeOfX,
        ' _sizeOfY and _sizeOfZ.
        For i As Integer = 0 To Frmmain._sizeOfX
            For j As Integer = 0 To Frmmain._sizeOfY
                For n As Integer = 0 To Frmmain._sizeOfZ
                    If Double.IsNaN(MagneticFieldX(i, j, n)) Then Diagnostics.Debugger.Break()
                    If Double.IsNaN(MagneticFieldY(i, j, n)) Then Diagnostics.Debugger.Break()
                    If Double.IsNaN(MagneticFieldZ(i, j, n)) Then Diagnostics.Debugger.Break()
                Next
            Next
        Next
    End Sub

    ''' <summary>
    ''' This is a structure, so assigning it copies all three fields.
    ''' </summary>
    Public Structure portData
        Public portNumber As Integer
        Public portPosition As Integer
        Public listPosition As Integer
    End Structure
End Class
End Namespace
