' Stores one device's magnitude and angle samples, indexed by point and parameter, along with each
' parameter's minimum, maximum and name. The constructor sizes every array from the two counts.
' Redimention resizes the arrays, and ClearNumbers zeroes them in place. Bounds are inclusive
' upper bounds, so noOfPoints = 5 gives six rows, 0 to 5.
Namespace Selrorio
Public Class SParamDeviceClass


    Public noOfPoints As Integer
    Public noOfSParameters As Integer


    Public sParameters(,) As Frmmain.MagnitudeAngle
    Public sMin() As Frmmain.MagnitudeAngle
    Public sMax() As Frmmain.MagnitudeAngle
    Public sNames() As String


    Sub New(ByVal noOfPoints As Integer, ByVal noOfSParameters As Integer)

        Me.noOfPoints = noOfPoints
        Me.noOfSParameters = noOfSParameters
        ReDim Me.sParameters(noOfPoints, noOfSParameters)
        ReDim Me.sMin(noOfSParameters)
        ReDim Me.sMax(noOfSParameters)
        ReDim Me.sNames(noOfSParameters)

    End Sub

    Public Sub Redimention(ByVal noOfPoints As Integer, ByVal noOfSParameters As Integer)

        ' Resizing discards all numeric data and min/max values. Only sNames keeps its existing
        ' entries, up to the smaller of the old and new bounds.
        ReDim Me.sParameters(noOfPoints, noOfSParameters)
        ReDim Me.sMin(noOfSParameters)
        ReDim Me.sMax(noOfSParameters)
        ReDim Preserve Me.sNames(noOfSParameters)

    End Sub

    Public Sub ClearNumbers()

        Dim P As Integer
        Dim S As Integer

        ' The loops run to the stored counts inclusive, so they visit every element that the
        ' constructor allocated.
        For S = 0 To noOfSParameters
            sMin(S).mag = 0
            sMin(S).ang = 0
            sMax(S).mag = 0
            sMax(S).ang = 0
            sNames(S) = ""
            For P = 0 To noOfPoints
                sParameters(P, S).mag = 0
                sParameters(P, S).ang = 0
            Next
        Next


    End Sub

End Class
End Namespace
