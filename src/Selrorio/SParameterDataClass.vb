' Holds a grid of magnitude and angle samples indexed by point and by a pair of port indices, plus
' per-pair names, plot flags and brushes. The constructor allocates every array, sets black
' brushes and empty names, then applies FillInTheColours. Redimention copies the overlapping
' region into temporaries, reallocates, copies back and rebuilds the brushes. It relies on
' oldNoOfPoints and oldNoOfSParameters matching the current allocation, and both the constructor
' and Redimention set them last.
Namespace Selrorio
Public Class SParameterDataClass


    Public noOfPoints As Integer
    Public noOfSParameters As Integer

    ''' <summary>
    ''' These record the bounds the arrays were last allocated with. Redimention sizes its
    ''' temporaries from them, so they must describe the arrays as they stand when it is called.
    ''' </summary>
    Public oldNoOfPoints As Integer
    Public oldNoOfSParameters As Integer

    Public sParameters(,,) As Frmmain.MagnitudeAngle
    Public S1X() As Integer
    Public SX2() As Integer

    Public sMin() As Frmmain.MagnitudeAngle
    Public sMax() As Frmmain.MagnitudeAngle
    Public sNames(,) As String

    Public mag() As String
    Public ang() As String
    Public plotMag(,) As Boolean
    Public colourMag(,) As Brush


    Sub New(ByVal noOfPoints As Integer, ByVal noOfSParameters As Integer)

        Me.noOfPoints = noOfPoints
        Me.noOfSParameters = noOfSParameters

        ' Bounds are inclusive: 10 points and 2 parameters give 11 × 3 × 3 samples.
        ReDim Me.sParameters(noOfPoints, noOfSParameters, noOfSParameters)
        ReDim Me.S1X(noOfSParameters)
        ReDim Me.SX2(noOfSParameters)
        ReDim Me.sMin(noOfSParameters)
        ReDim Me.sMax(noOfSParameters)
        ReDim Me.sNames(noOfSParameters, noOfSParameters)
        ReDim Me.mag(noOfSParameters)
        ReDim Me.ang(noOfSParameters)
        ReDim Me.plotMag(noOfSParameters, noOfSParameters)
        ReDim Me.colourMag(noOfSParameters, noOfSParameters)
        Dim s, ss As Integer

        For s = 0 To noOfSParameters
            For ss = 0 To noOfSParameters
                Me.colourMag(s, ss) = New SolidBrush(Color.Black)
                sNames(s, ss) = ""
            Next
        Next
        FillInTheColours(noOfSParameters)
        Me.oldNoOfPoints = noOfPoints
        Me.oldNoOfSParameters = noOfSParameters
    End Sub

    Public Sub Redimention(ByVal noOfPoints As Integer, ByVal noOfSParameters As Integer, ByRef preserveFlag As Boolean, ByRef preserveSParameterDataFlag As Boolean)

        ' Declared without a type, these temporaries are Object arrays, sized to the old bounds so
        ' that every index up to the overlap exists.
        Dim tempsParameters(oldNoOfPoints, oldNoOfSParameters, oldNoOfSParameters)
        Dim tempS1x(oldNoOfSParameters)
        Dim tempSx2(oldNoOfSParameters)
        Dim tempsMin(oldNoOfSParameters)
        Dim tempsMax(oldNoOfSParameters)
        Dim tempsNames(oldNoOfSParameters, oldNoOfSParameters)
        Dim tempmag(oldNoOfSParameters)
        Dim tempang(oldNoOfSParameters)
        Dim tempplotMag(oldNoOfSParameters, oldNoOfSParameters)
        Dim tempcolourMag(oldNoOfSParameters, oldNoOfSParameters)

        Dim h, hh, R, P, loopMax As Integer
        Dim Change As Integer

        ' Data is carried over only when the data flag is set and the new count is above zero. The
        ' overlap is the smaller count: old 4 and new 2 copies port indices 0 to 2.
        If preserveSParameterDataFlag Then
            If noOfSParameters > 0 Then
                If oldNoOfSParameters > noOfSParameters Then
                    loopMax = noOfSParameters
                Else
                    loopMax = oldNoOfSParameters
                End If
                For h = 0 To loopMax
                    tempS1x(h) = Me.S1X(h)
                    tempSx2(h) = Me.SX2(h)
                    tempsMin(h) = Me.sMin(h)
                    tempsMax(h) = Me.sMax(h)
                    tempmag(h) = Me.mag(h)
                    tempang(h) = Me.ang(h)
                    For hh = 0 To loopMax
                        tempsNames(h, hh) = Me.sNames(h, hh)
                        tempplotMag(h, hh) = Me.plotMag(h, hh)
                        tempcolourMag(h, hh) = colourMag(h, hh)
                        ' Points overlap the same way: old 100 and new 50 copies rows 0 to 50.
                        Change = System.Math.Min(oldNoOfPoints, noOfPoints)
                        For R = 0 To Change
                            tempsParameters(R, h, hh) = sParameters(R, h, hh)
                        Next
                    Next
                Next
            End If
        End If

        Me.noOfPoints = noOfPoints
        Me.noOfSParameters = noOfSParameters
        ' Every array here except S1X and SX2 is reallocated empty. S1X and SX2 use Preserve, so
        ' they keep their overlap even when the data flag is false.
        ReDim Me.sParameters(noOfPoints, noOfSParameters, noOfSParameters)
        ReDim Preserve Me.S1X(noOfSParameters)
        ReDim Preserve Me.SX2(noOfSParameters)
        ReDim Me.sMin(noOfSParameters)
        ReDim Me.sMax(noOfSParameters)
        ReDim Me.sNames(noOfSParameters, noOfSParameters)
        ReDim Me.mag(noOfSParameters)
        ReDim Me.ang(noOfSParameters)
        ReDim Me.plotMag(noOfSParameters, noOfSParameters)

        If preserveSParameterDataFlag Then
            If noOfSParameters > 0 Then
                If oldNoOfSParameters > noOfSParameters Then
                    loopMax = noOfSParameters
                Else
                    loopMax = oldNoOfSParameters
                End If
                Change = System.Math.Min(oldNoOfPoints, noOfPoints)
                Dim Change2 As Integer
                Change2 = System.Math.Min(oldNoOfPoints, noOfPoints)
                For h = 0 To loopMax
                    Me.S1X(h) = tempS1x(h)
                    Me.SX2(h) = tempSx2(h)
                    Me.sMin(h) = tempsMin(h)
                    Me.sMax(h) = tempsMax(h)
                    Me.mag(h) = tempmag(h)
                    Me.ang(h) = tempang(h)
                    For hh = 0 To loopMax
                        Me.sNames(h, hh) = tempsNames(h, hh)
                        Me.plotMag(h, hh) = tempplotMag(h, hh)
                        ' colourMag still has its old size at this point. These restored brushes
                        ' only carry through because of the preserveFlag copy below.
                        Me.colourMag(h, hh) = tempcolourMag(h, hh)
                        For R = 0 To Change
                            Me.sParameters(R, h, hh) = tempsParameters(R, h, hh)
                        Next
                    Next
                Next
            End If
        End If

        ' These read the bounds of the brush grid as it stands before it is reallocated.
        loopMax = colourMag.GetUpperBound(0)
        R = colourMag.GetUpperBound(1)

        Dim tempColourMag2(,) As Brush
        ReDim tempColourMag2(loopMax, R)
        If preserveFlag Then
            For h = 0 To loopMax
                For hh = 0 To R
                    tempColourMag2(h, hh) = colourMag(h, hh)
                Next
            Next
        End If

        ReDim Me.colourMag(noOfSParameters, noOfSParameters)

        ' Every cell starts with a black brush. Names outside the preserved overlap are Nothing
        ' after the ReDim, so they are set to empty strings.
        For h = 0 To noOfSParameters
            For hh = 0 To noOfSParameters
                Me.colourMag(h, hh) = New SolidBrush(Color.Black)
                If sNames(h, hh) Is Nothing Then sNames(h, hh) = ""
            Next
        Next

        ' Only the region shared by the old and new bounds is copied back, clamped to the new size
        ' so indices stay in range.
        If preserveFlag Then
            If loopMax > noOfSParameters Then loopMax = noOfSParameters
            If R > noOfSParameters Then R = noOfSParameters
            For h = 0 To loopMax
                For hh = 0 To R
                    Me.colourMag(h, hh) = tempColourMag2(h, hh)
                Next
            Next
        End If

        ' Entries from Frmmain.textArray then override brushes and plot flags, just as they do in
        ' the constructor.
        FillInTheColours(noOfSParameters)
        Me.oldNoOfPoints = noOfPoints
        Me.oldNoOfSParameters = noOfSParameters
    End Sub

    ''' <summary>
    ''' Acts only when Frmmain.newFlag is set. Entries whose port numbers exceed the bound are
    ''' skipped, and when several entries name the same pair, the last one wins.
    ''' </summary>
    Public Sub FillInTheColours(ByRef noOfSParameters As Integer)
        Dim ThisDataLine As New Frmmain.ListItemData
        If Frmmain.newFlag Then

            For Each ThisDataLine In Frmmain.textArray
                If Not (ThisDataLine.Port1Number > noOfSParameters Or ThisDataLine.Port2Number > noOfSParameters) Then
                    Me.colourMag(ThisDataLine.Port1Number, ThisDataLine.Port2Number) = ThisDataLine.brush
                    Me.plotMag(ThisDataLine.Port1Number, ThisDataLine.Port2Number) = ThisDataLine.checked
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Zeroes all samples and min/max values and blanks the names and mag strings, keeping the
    ''' current array sizes.
    ''' </summary>
    Public Sub ClearNumbers()

        Dim P As Integer
        Dim S As Integer
        Dim S2 As Integer


        For S = 0 To noOfSParameters
            sMin(S).mag = 0
            sMin(S).ang = 0
            sMax(S).mag = 0
            sMax(S).ang = 0
            mag(S) = ""
            ang(S) = ""
            ' Because this ReDim runs on each pass, ang is reallocated and its entries end up as
            ' Nothing rather than empty strings.
            ReDim ang(noOfSParameters)
            For S2 = 0 To noOfSParameters
                sNames(S, S2) = ""
                For P = 0 To noOfPoints
                    sParameters(P, S, S2).mag = 0
                    sParameters(P, S, S2).ang = 0

                Next
            Next
        Next

    End Sub

End Class
End Namespace
