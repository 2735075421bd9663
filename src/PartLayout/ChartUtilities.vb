' Parses the option line and the data lines of a measurement file into structures, and converts
' between polar, decibel and rectangular values. It also draws or prints impedance and admittance
' chart grids, the measured traces and markers. Chart geometry runs through one chain:
' ComputeCircleRadius, ComputeArcOffset and ComputeArcRadius give the coefficients of a quadratic,
' and its two roots from SolveQuadraticPlus and SolveQuadraticMinus are the height limits handed
' to the arc routines. The text parsers share a caller-owned character index passed ByRef, so each
' token read starts where the previous one stopped. Most routines read or write shared state on
' Frmmain (fonts, flags, port tables, text boxes) and report failures through ShowErrorMessage
' instead of throwing.
Option Compare Text

Imports Selrorio

Namespace PartLayout
    ''' <summary>
    ''' Option Compare Text makes the = comparisons and the Select Case string matches in this
    ''' module ignore case, so a resource string used as a case label matches its text in any letter
    ''' case. String.Contains and String.IndexOf are .NET methods and stay case sensitive whatever
    ''' this option says, so ParseValueWithUnit upper-cases its input before it searches for the
    ''' unit texts with them.
    ''' </summary>
    Module ChartUtilities
        'This module contains the general functions and subroutines used to parse
        'the measurement data and to draw and print the charts.

        Public Sub ParseValueWithUnit(ByVal compString As String, _
                                      ByRef frequencyRange As Single, _
                                      ByRef textFrequencyUnits As String, _
                                      ByRef frequencyValue As Single)
            ' Splits a text made of a loss tangent, a separator, a frequency and a unit. The part
            ' left of the separator goes to Frmmain.lossTangent. The number between the separator
            ' and the first unit text found becomes frequencyValue, scaled by that unit's
            ' multiplier, and the multiplier and the unit's display text are also returned. When
            ' the separator is absent nothing is assigned at all, and every ByRef output keeps the
            ' value the caller passed in.
            Dim dIndex As Integer, index2 As Integer
            Dim dstring As String

            ' The separator search is case sensitive. dIndex is a zero-based position, so
            ' Strings.Left(compString, dIndex) takes exactly the characters in front of the
            ' separator.
            If compString.Contains(ResourceStrings.GetString(55979)) Then
                'frequency range
                dIndex = compString.IndexOf(ResourceStrings.GetString(55979))
                ' Writing the loss tangent into shared state on Frmmain is a side effect of every
                ' call that finds the separator, even if the frequency part later turns out empty.
                Frmmain.lossTangent = BoardOperations.ParseFloatOrZero(Strings.Left(compString, dIndex))
                ' The unit texts are searched in the upper-cased copy so that their match ignores
                ' case. The ElseIf order decides the winner when more than one unit text occurs in
                ' the string: the first one listed takes precedence.
                dstring = compString.ToUpper
                ' This multiplier stays when no unit matches, and the number then runs to the end.
                frequencyRange = 1
                index2 = dstring.Length
                ' When none of the four unit texts is found, textFrequencyUnits is left exactly as
                ' the caller passed it, so it may still name the unit from an earlier call.
                If dstring.Contains(ResourceStrings.GetString(53802)) Then
                    frequencyRange = 1000
                    textFrequencyUnits = ResourceStrings.GetString(11440)
                    index2 = dstring.IndexOf(ResourceStrings.GetString(53802))
                ElseIf dstring.Contains(ResourceStrings.GetString(53809)) Then
                    frequencyRange = 1000000.0!
                    textFrequencyUnits = ResourceStrings.GetString(11433)
                    index2 = dstring.IndexOf(ResourceStrings.GetString(53809))
                ElseIf dstring.Contains(ResourceStrings.GetString(53816)) Then
                    frequencyRange = 1000000000.0!
                    textFrequencyUnits = ResourceStrings.GetString(11426)
                    index2 = dstring.IndexOf(ResourceStrings.GetString(53816))
                ElseIf dstring.Contains(ResourceStrings.GetString(55982)) Then
                    ' The ! suffix makes these Single literals. 1E12 is not exactly representable
                    ' in Single, so this multiplier is about 9.99999996E11, while the smaller
                    ' powers of a thousand are exact.
                    frequencyRange = 1000000000000.0!
                    textFrequencyUnits = ResourceStrings.GetString(55989)
                    index2 = dstring.IndexOf(ResourceStrings.GetString(55982))
                End If
                ' Cutting at the unit position first means the Right call below counts back from
                ' the end of the number, not from the end of the whole text.
                dstring = Strings.Left(dstring, index2)
                ' Example: for a text of length 12 with the separator at position 3 and the unit
                ' starting at position 9, dstring keeps its first 9 characters and Right takes 9 -
                ' 3 - 1 = 5 of them, positions 4 to 8, which lie strictly between separator and
                ' unit. The -1 skips exactly one character after dIndex. If the unit text came
                ' before the separator the length would be negative and Strings.Right would throw.
                frequencyValue = BoardOperations.ParseFloatOrZero(Strings.Right(dstring, (dstring.Length - dIndex - 1))) * frequencyRange
            End If
        End Sub


        ''' <summary>
        ''' Used for the outer chart boundary and for every constant-resistance or
        ''' constant-conductance circle on screen. The caller owns both the pen and the paint
        ''' event's Graphics; this routine only draws with them.
        ''' </summary>
        Public Sub DrawCircle(ByVal e As System.Windows.Forms.PaintEventArgs, ByVal Pn As Pen, _
                              ByVal xCoordinate As Single, ByVal yCoordinate As Single, _
                              ByVal radius As Single)
            'Name: DrawCircle
            'Inputs: e As System.Windows.Forms.PaintEventArgs, Pn As Pen, xCoordinate As Single, yCoordinate As Single, radius As Single
            'Returns: void
            'Side effects: Draws a circle
            'Calls: none
            'Description:
            '   This subroutine draws a circle around the given center

            Try
                ' DrawEllipse takes the top-left corner and the size of the bounding box, so the
                ' centre is shifted by the radius on both axes. For centre (200, 200) and radius
                ' 50 the box is (150, 150, 100, 100). A failure is reported through
                ' ShowErrorMessage, which shows a modal box, instead of propagating out of the
                ' paint handler.
                e.Graphics.DrawEllipse(Pn, xCoordinate - radius, yCoordinate - radius, 2 * radius, 2 * radius)
            Catch ex As Exception
                ShowErrorMessage(ResourceStrings.GetString(55996), ex)
            End Try
        End Sub


        ''' <summary>
        ''' Maps a mouse position to normalized chart coordinates, assuming the chart's centre lies
        ''' at (scaleRadius, scaleRadius) and its radius equals scaleRadius, so the chart edge maps
        ''' to magnitude 1. With scaleRadius 200, the pixel (300, 100) gives re 0.5 and im 0.5, and
        ''' (200, 200) gives 0. A scaleRadius of zero gives infinite or NaN parts rather than an
        ''' exception.
        ''' </summary>
        Public Function MouseToComplex(ByVal e As System.Windows.Forms.MouseEventArgs, _
                                       ByVal scaleRadius As Single) As ComplexNumbersModule.ComplexNumber
            'Name: MouseToComplex
            'Inputs: e As System.Windows.Forms.MouseEventArgs, scaleRadius as single
            'Returns: ComplexNumber
            'Side effects:none
            'Calls: none
            'Description:  Converts screen coordinates to complex number coordinates

            MouseToComplex.re = e.X / scaleRadius - 1
            ' Screen Y grows downward, so the sign is reversed to make points above the centre
            ' positive imaginary. This is the inverse of the centerX + re * centerX, centerY - im
            ' * centerY mapping used by DrawClippedLine and DrawMarker when both centres equal
            ' scaleRadius.
            MouseToComplex.im = 1 - e.Y / scaleRadius
        End Function


        ''' <summary>
        ''' Draws the left-hand side of a circle about (xCenter, yCenter) between two screen heights
        ''' as a chain of short straight segments one unit tall, plus a copy reflected about the
        ''' horizontal line y = yScale. DrawImpedanceChartGrid passes its xCenter as yScale, so the
        ''' reflection line is the chart's real axis only when the chart's x and y centres are
        ''' equal.
        ''' </summary>
        Public Sub DrawArc(ByVal e As System.Windows.Forms.PaintEventArgs, _
                           ByVal Pn As Pen, ByVal begString As Single, ByVal endString As Single, _
                           ByVal xCenter As Single, ByVal yCenter As Single, _
                           ByVal radius As Single, ByVal yScale As Single)
            'Name: DrawArc
            'Inputs: e As System.Windows.Forms.PaintEventArgs, Pn As Pen, begString As Single, endString As Single, xCenter As Single, yCenter As Single, radius As Single, yScale As Single
            'Returns: void
            'Side effects: Draws an arc and its mirror image.
            'Calls: none
            'Description:
            '   This subroutine draws an arc between two vertical positions

            Try
                Dim z, zstar As Single, n, b As Single
                ' The two limits may arrive in either order because callers pass the two quadratic
                ' roots. Ordering them keeps the For loop, which counts upward, from running zero
                ' times.
                If (endString < begString) Then
                    b = endString
                    endString = begString
                    begString = b
                End If
                ' The sampled heights stay strictly inside the two limits. For limits 200 and 400
                ' the loop visits n = 200.1, 201.1, up to 398.1, and the last segment ends at
                ' 399.1.
                Dim kmax As Single = begString + 0.1
                Dim maxstring As Single = endString - 1
                For n = kmax To maxstring
                    ' z and zstar are the x positions on the left half of the circle at heights n
                    ' and n + 1, from x = xCenter - sqrt(radius^2 - (y - yCenter)^2). For a centre
                    ' (400, 400), radius 200 and n = 300 this gives 400 - sqrt(30000), about
                    ' 226.8.
                    z = xCenter - Math.Sqrt(Math.Pow(radius, 2) - Math.Pow((n - yCenter), 2))
                    zstar = xCenter - Math.Sqrt(Math.Pow(radius, 2) - Math.Pow((n + 1 - yCenter), 2))

                    'the segment mirrored about the horizontal axis
                    e.Graphics.DrawLine(Pn, z, 2 * yScale - n, zstar, 2 * yScale - (n + 1))
                    'the segment itself
                    e.Graphics.DrawLine(Pn, z, n, zstar, n + 1)
                Next n
            Catch ex As Exception
                ShowErrorMessage(ResourceStrings.GetString(56005), ex)
            End Try
        End Sub


        ''' <summary>
        ''' Uses the same segment chain as DrawArc but for the right-hand side of the circle: each x
        ''' is reflected about the circle's vertical centre line as 2 * CenterOfCircleX - x. Every
        ''' segment is again drawn a second time, reflected about y = yScale.
        ''' DrawAdmittanceChartGrid uses it for arcs whose circle centre sits on the left chart
        ''' edge.
        ''' </summary>
        Public Sub DrawMirroredArc(ByVal e As System.Windows.Forms.PaintEventArgs, ByVal Pn As Pen, _
                    ByVal ArbitrayX As Single, ByVal ArbitrayY As Single, _
                    ByVal CenterOfCircleX As Single, ByVal CenterofCircleY As Single, _
                    ByVal r As Single, ByVal yScale As Integer)
            'Name: DrawMirroredArc
            'Inputs: Pn As Pen, ArbitrayX As Single, ArbitrayY As Single, CenterOfCircleX As Single, CenterofCircleY As Single, r As Single, yScale as integer
            'Returns: void
            'Side effects: Draws an arc mirrored about the vertical line through the circle center
            'Calls: none
            'Description:  Draws the arc between the two vertical positions ArbitrayX and ArbitrayY
            '              and its mirror image about the horizontal axis.

            Try
                Dim smallestY, largestY As Single
                Dim x1, y1, x2 As Single
                ' ArbitrayX and ArbitrayY both carry heights, not the two coordinates of one
                ' point. They are ordered here so the upward loop covers the span between them.
                If (ArbitrayY < ArbitrayX) Then
                    smallestY = ArbitrayY
                    largestY = ArbitrayX
                Else
                    smallestY = ArbitrayX
                    largestY = ArbitrayY
                End If
                ' With limits 200 and 400 the heights visited are 200.1 through 398.1, exactly as
                ' in DrawArc.
                Dim kmax As Single = smallestY + 0.1
                Dim maxstring As Single = largestY - 1
                'this portion of the code draws segments of the circular contour by joining two points.
                For y1 = kmax To maxstring
                    ' x1 and x2 are computed on the left half of the circle and reflected only
                    ' inside the DrawLine calls. For a centre at x = 0 with radius 200, at the
                    ' height of the centre x1 is -200 and the drawn point lies at x = 200.
                    x1 = CenterOfCircleX - Math.Sqrt(Math.Pow(r, 2) - _
                                                     Math.Pow(y1 - CenterofCircleY, 2))
                    x2 = CenterOfCircleX - Math.Sqrt(Math.Pow(r, 2) - _
                                                     Math.Pow(y1 + 1 - CenterofCircleY, 2))
                    e.Graphics.DrawLine(Pn, 2 * CenterOfCircleX - x1, 2 * yScale - y1, 2 * CenterOfCircleX - x2, 2 * yScale - (y1 + 1))
                    e.Graphics.DrawLine(Pn, 2 * CenterOfCircleX - x1, y1, 2 * CenterOfCircleX - x2, y1 + 1)
                Next
            Catch ex As Exception
                ShowErrorMessage(ResourceStrings.GetString(56014), ex)
            End Try
        End Sub


        ''' <summary>
        ''' Draws the outer circle, five constant-resistance circles for 0.2, 0.5, 1, 2 and 5, the
        ''' real axis and five pairs of constant-reactance arcs, then places the text labels. The
        ''' geometry assumes the chart's left edge is at x = 0, so 2 * xCenter is its right edge and
        ''' radius equals xCenter. The resistance circles are sized from xCenter, while the outer
        ''' circle and the arcs use radius.
        ''' </summary>
        Public Sub DrawImpedanceChartGrid(ByVal e As System.Windows.Forms.PaintEventArgs, _
                            ByVal Pn As Pen, _
                            ByVal xCenter As Single, ByVal yCenter As Single, _
                            ByVal radius As Single)
            'Name: DrawImpedanceChartGrid
            'Inputs: e As System.Windows.Forms.PaintEventArgs, Pn As Pen, xCenter As Single, yCenter As Single, radius As Single
            'Returns: void
            'Side effects: Draws the impedance chart grid and its labels
            'Calls: DrawCircle, DrawArc
            'Description:  Draws the enclosing circle, the constant resistance circles, the real
            '              axis and the constant reactance arcs, then labels them.

            Dim smallX As Single, y As Single
            ' labelPen only supplies a black brush for DrawString. It is created here and disposed
            ' in the Finally block, so it is released even when a drawing step fails.
            Dim labelPen As New Pen(Brushes.Black, 2)

            ' arc1WindowValues holds alternating entries: a label value at an even index, followed
            ' by its PointF position at the next odd index. Indexes 0 to 11 are the zero label and
            ' the five resistance labels; 12 to 21 are the five reactance labels. Both printing
            ' loops at the end rely on exactly this order and count.
            Dim arc1WindowValues As New System.Collections.ArrayList

            Try
                arc1WindowValues.Clear()
                DrawCircle(e, Pn, xCenter, yCenter, radius)

                Dim imagString As String, arc1ImaginaryLocation As PointF
                Dim startArc1X As Single
                Dim startArc1Y As Single
                Dim x0, R As Single
                Dim resistance As Single = 0.2

                ' The zero label sits on the real axis at the chart's left edge.
                startArc1X = 0
                startArc1Y = yCenter

                arc1ImaginaryLocation.X = startArc1X
                arc1ImaginaryLocation.Y = startArc1Y
                arc1WindowValues.Add(0)
                arc1WindowValues.Add(arc1ImaginaryLocation)

                resistance = 0.2
                ' In normalized form the circle for resistance r has centre r/(r+1) and radius
                ' 1/(r+1). Shifting by one and scaling by xCenter turns that into pixels. With
                ' xCenter 200 and r 0.2: x0 = (0.1667 + 1) * 200, about 233.3, and R is about
                ' 166.7, so the circle spans 66.7 to 400. Every circle built this way has its
                ' right edge at x0 + R = 2 * xCenter.
                x0 = (resistance / (resistance + 1) + 1) * xCenter
                R = xCenter / (resistance + 1)
                DrawCircle(e, Pn, x0, yCenter, R)
                Dim arc1ResistanceValues As New PointF
                ' The label goes where the circle crosses the real axis on its left, x0 - R =
                ' 2r/(r+1) * xCenter. That is 66.7 for r 0.2 and exactly xCenter for r 1.
                arc1ResistanceValues.X = x0 - R
                arc1ResistanceValues.Y = yCenter
                ' The label text is a separate literal and is not read from resistance. A change
                ' to one of the circle values needs the matching literal changed as well.
                arc1WindowValues.Add(0.2)
                arc1WindowValues.Add(arc1ResistanceValues)

                resistance = 0.5
                x0 = (resistance / (resistance + 1) + 1) * xCenter
                R = xCenter / (resistance + 1)
                DrawCircle(e, Pn, x0, yCenter, R)
                Dim arc1ResistanceValues2 As New PointF
                arc1ResistanceValues2.X = x0 - R
                arc1ResistanceValues2.Y = yCenter
                arc1WindowValues.Add(0.5)
                arc1WindowValues.Add(arc1ResistanceValues2)

                ' For r 1 and xCenter 200: x0 = 1.5 * 200 = 300 and R = 100, a circle through the
                ' chart centre and the right edge.
                resistance = 1
                x0 = (resistance / (resistance + 1) + 1) * xCenter
                R = xCenter / (resistance + 1)
                DrawCircle(e, Pn, x0, yCenter, R)
                Dim arc1ResistanceValues3 As New PointF
                arc1ResistanceValues3.X = x0 - R
                arc1ResistanceValues3.Y = yCenter
                arc1WindowValues.Add(1)
                arc1WindowValues.Add(arc1ResistanceValues3)

                resistance = 2
                x0 = (resistance / (resistance + 1) + 1) * xCenter
                R = xCenter / (resistance + 1)
                DrawCircle(e, Pn, x0, yCenter, R)
                Dim arc1ResistanceValues4 As New PointF
                arc1ResistanceValues4.X = x0 - R
                arc1ResistanceValues4.Y = yCenter
                arc1WindowValues.Add(2)
                arc1WindowValues.Add(arc1ResistanceValues4)

                ' For r 5 and xCenter 200: x0 is about 366.7 and R about 33.3, the smallest
                ' circle, still touching the right edge at 400.
                resistance = 5
                x0 = (resistance / (resistance + 1) + 1) * xCenter
                R = xCenter / (resistance + 1)
                DrawCircle(e, Pn, x0, yCenter, R)
                'the real axis
                e.Graphics.DrawLine(Pn, 0, yCenter, xCenter * 2, yCenter)
                Dim arc1ResistanceValues5 As New PointF
                arc1ResistanceValues5.X = x0 - R
                arc1ResistanceValues5.Y = yCenter
                arc1WindowValues.Add(5)
                arc1WindowValues.Add(arc1ResistanceValues5)

                'these are the constant reactance arcs
                Dim x, reactance, XO1, YO1, x2, y2, r1, r2, alpha, beta, xCuntur1 As Single
                ' smallX, y and x describe the outer chart circle: centre (xCenter, yCenter),
                ' radius radius. That circle is the first one in every intersection computed
                ' below.
                smallX = xCenter
                y = yCenter
                x = radius

                ' For reactance x the normalized circle has centre (1, 1/x) and radius 1/x. Here
                ' the centre is placed on the right edge, 2 * xCenter, and yCenter / x below the
                ' real axis, so the arc is computed in the lower half and DrawArc adds the upper
                ' copy by reflection. For reactance 0.2 and a chart of radius 200 centred at (200,
                ' 200), the centre is (400, 1200) and the radius 1000.
                reactance = 0.2
                XO1 = 2 * xCenter
                YO1 = (1 / reactance + 1) * yCenter
                r1 = radius / reactance
                x2 = XO1
                y2 = YO1
                r2 = r1
                ' alpha, beta and xCuntur1 are the coefficients a, b and c of a y^2 + b y + c = 0.
                ' Its roots are the heights where the reactance circle crosses the outer chart
                ' circle. The three calls must receive the same centres and radii in the same
                ' order.
                alpha = ComputeCircleRadius(smallX, y, x2, y2)
                beta = ComputeArcOffset(smallX, y, x2, y2, x, r2)
                xCuntur1 = ComputeArcRadius(smallX, y, x2, y2, x, r2)
                Dim y10, x10 As Single
                y10 = SolveQuadraticPlus(alpha, beta, xCuntur1)
                x10 = SolveQuadraticMinus(alpha, beta, xCuntur1)
                DrawArc(e, Pn, x10, y10, x2, y2, r2, xCenter)

                Dim yContour1ImaginaryValues As New PointF
                ' The label point is the end of the arc at the larger root, where it meets the
                ' outer circle below the axis. Its x is taken from the left half of the arc circle
                ' at that height.
                yContour1ImaginaryValues.X = x2 - Math.Sqrt(Math.Pow(r2, 2) - Math.Pow((y10 - y2), 2))
                yContour1ImaginaryValues.Y = y10
                arc1WindowValues.Add(0.2)
                arc1WindowValues.Add(yContour1ImaginaryValues)

                reactance = 0.5
                XO1 = 2 * xCenter
                YO1 = (1 / reactance + 1) * yCenter
                r1 = radius / reactance
                x2 = XO1
                y2 = YO1
                r2 = r1
                alpha = ComputeCircleRadius(smallX, y, x2, y2)
                beta = ComputeArcOffset(smallX, y, x2, y2, x, r2)
                xCuntur1 = ComputeArcRadius(smallX, y, x2, y2, x, r2)
                Dim y11, x11 As Single
                y11 = SolveQuadraticPlus(alpha, beta, xCuntur1)
                x11 = SolveQuadraticMinus(alpha, beta, xCuntur1)
                DrawArc(e, Pn, x11, y11, x2, y2, r2, xCenter)

                Dim yContour2ImaginaryValues As New PointF
                yContour2ImaginaryValues.X = x2 - Math.Sqrt(Math.Pow(r2, 2) - Math.Pow((y11 - y2), 2))
                yContour2ImaginaryValues.Y = y11
                arc1WindowValues.Add(0.5)
                arc1WindowValues.Add(yContour2ImaginaryValues)

                reactance = 1
                XO1 = 2 * xCenter
                YO1 = (1 / reactance + 1) * yCenter
                r1 = radius / reactance
                x2 = XO1
                y2 = YO1
                r2 = r1
                ' For a chart centred at (200, 200) with radius 200 and reactance 1, the arc
                ' circle is centred at (400, 400) with radius 200. The three calls then give 2,
                ' -1200 and 160000.
                alpha = ComputeCircleRadius(smallX, y, x2, y2)
                beta = ComputeArcOffset(smallX, y, x2, y2, x, r2)
                xCuntur1 = ComputeArcRadius(smallX, y, x2, y2, x, r2)
                Dim y12, x12 As Single
                ' In that example the roots are (1200 ± 400) / 4, so y12 is 400 and x12 is 200.
                ' Both are heights despite the names, and DrawArc orders them itself. The arc then
                ' runs from the right end of the axis at (400, 200) down to the bottom of the
                ' chart.
                y12 = SolveQuadraticPlus(alpha, beta, xCuntur1)
                x12 = SolveQuadraticMinus(alpha, beta, xCuntur1)
                DrawArc(e, Pn, x12, y12, x2, y2, r2, xCenter)

                Dim yContour3ImaginaryValues As New PointF
                ' In the same example this gives 400 - sqrt(40000 - 0) = 200, so the label point
                ' is (200, 400), the bottom of the chart.
                yContour3ImaginaryValues.X = x2 - Math.Sqrt(Math.Pow(r2, 2) - Math.Pow((y12 - y2), 2))
                yContour3ImaginaryValues.Y = y12
                arc1WindowValues.Add(1)
                arc1WindowValues.Add(yContour3ImaginaryValues)

                reactance = 2
                XO1 = 2 * xCenter
                YO1 = (1 / reactance + 1) * yCenter
                r1 = radius / reactance
                x2 = XO1
                y2 = YO1
                r2 = r1
                alpha = ComputeCircleRadius(smallX, y, x2, y2)
                beta = ComputeArcOffset(smallX, y, x2, y2, x, r2)
                xCuntur1 = ComputeArcRadius(smallX, y, x2, y2, x, r2)
                Dim y13, x13 As Single
                y13 = SolveQuadraticPlus(alpha, beta, xCuntur1)
                x13 = SolveQuadraticMinus(alpha, beta, xCuntur1)
                DrawArc(e, Pn, x13, y13, x2, y2, r2, xCenter)

                Dim yContour4ImaginaryValues As New PointF
                yContour4ImaginaryValues.X = x2 - Math.Sqrt(Math.Pow(r2, 2) - Math.Pow((y13 - y2), 2))
                yContour4ImaginaryValues.Y = y13
                arc1WindowValues.Add(2)
                arc1WindowValues.Add(yContour4ImaginaryValues)

                reactance = 5
                XO1 = 2 * xCenter
                YO1 = (1 / reactance + 1) * yCenter
                r1 = radius / reactance
                x2 = XO1
                y2 = YO1
                r2 = r1
                alpha = ComputeCircleRadius(smallX, y, x2, y2)
                beta = ComputeArcOffset(smallX, y, x2, y2, x, r2)
                xCuntur1 = ComputeArcRadius(smallX, y, x2, y2, x, r2)
                Dim y14, x14 As Single
                y14 = SolveQuadraticPlus(alpha, beta, xCuntur1)
                x14 = SolveQuadraticMinus(alpha, beta, xCuntur1)
                DrawArc(e, Pn, x14, y14, x2, y2, r2, xCenter)

                Dim yContour5ImaginaryValues As New PointF
                yContour5ImaginaryValues.X = x2 - Math.Sqrt(Math.Pow(r2, 2) - Math.Pow((y14 - y2), 2))
                yContour5ImaginaryValues.Y = y14
                arc1WindowValues.Add(5)
                arc1WindowValues.Add(yContour5ImaginaryValues)

                'this prints the resistance labels
                Dim ArcNumber As String
                Dim ArcPointF As PointF
                ' The first six pairs are written directly at their stored positions: the zero at
                ' the left end of the axis and one value at the left crossing of each resistance
                ' circle. CStr formats the stored Integer and Double values with the current
                ' culture, so 0.2 may appear with a comma as its decimal separator.
                For index As Integer = 0 To 10 Step 2
                    ArcNumber = CStr(arc1WindowValues(index))
                    ArcPointF = CType(arc1WindowValues(index + 1), PointF)
                    e.Graphics.DrawString(ArcNumber, Frmmain.font1, labelPen.Brush, ArcPointF)
                Next 'for the arcnumber printing on the smith chart

                'this prints the reactance labels above and below the real axis
                Dim yPtFLocation As PointF
                Dim textNumber As String
                ' Each reactance label is drawn twice. The text with the resource prefix goes 12
                ' pixels above the stored point below the axis, and the bare number goes at the
                ' reflected height above the axis. With yCenter 200 and a stored Y of 400, the
                ' prefixed text is placed at Y 388 and the number at 2 * 200 - 388 - 12 = 0.
                For index As Integer = 12 To 20 Step 2
                    textNumber = CStr(arc1WindowValues(index))
                    imagString = ResourceStrings.GetString(7516) & textNumber
                    yPtFLocation = CType(arc1WindowValues(index + 1), PointF)
                    yPtFLocation.Y = yPtFLocation.Y - 12
                    e.Graphics.DrawString(imagString, Frmmain.font1, labelPen.Brush, yPtFLocation)
                    ' Because Y was already lowered by 12, this yields 2 * yCenter - storedY, the
                    ' exact reflection of the stored height. The lower text therefore ends just
                    ' above its stored point, while the upper text starts at the reflected point
                    ' and hangs below it.
                    yPtFLocation.Y = 2 * yCenter - yPtFLocation.Y - 12
                    e.Graphics.DrawString(textNumber, Frmmain.font1, labelPen.Brush, yPtFLocation)
                Next

            Catch ex As Exception
                ' Any exception ends the rest of the grid drawing. What was drawn before it stays
                ' on the surface, and a modal error box is shown.
                ShowErrorMessage(ResourceStrings.GetString(56023), ex)
            Finally
                labelPen.Dispose()
            End Try
        End Sub


        ''' <summary>
        ''' Builds the same set of circles and arcs as DrawImpedanceChartGrid, reflected about the
        ''' vertical line x = xCenter: the five circles touch the left edge at x = 0, and the arcs
        ''' are centred on that edge. Labels are stored in the same 22-entry layout of value and
        ''' position pairs, but they are drawn only when Frmmain.smithFlag is False.
        ''' </summary>
        Public Sub DrawAdmittanceChartGrid(ByVal e As System.Windows.Forms.PaintEventArgs, _
                             ByVal Pn As Pen, _
                             ByVal xCenter As Single, ByVal yCenter As Single, _
                             ByVal radius As Single)
            'Name: DrawAdmittanceChartGrid
            'Inputs: e As System.Windows.Forms.PaintEventArgs, Pn As Pen, xCenter As Single, yCenter As Single, radius As Single
            'Returns: void
            'Side effects: Draws the admittance chart grid and, unless suppressed, its labels
            'Calls: DrawCircle, DrawMirroredArc
            'Description:  Draws the chart grid mirrored about the vertical axis; the labels
            '              are drawn only when Frmmain.smithFlag is False.

            Dim smallX As Single, y As Single

            Dim labelPen As New Pen(Brushes.Black, 2)

            Dim arc1WindowValues As New System.Collections.ArrayList

            Try
                DrawCircle(e, Pn, xCenter, yCenter, radius)

                Dim imagString As String, arc1ImaginaryLocation As PointF
                Dim startArc1X As Single
                Dim startArc1Y As Single
                Dim x0, R As Single
                Dim resistance As Single = 0.2

                ' The zero label goes at the right end of the real axis, moved 10 pixels left so
                ' the text starts inside the chart.
                startArc1X = 2 * xCenter - 10
                startArc1Y = yCenter

                arc1ImaginaryLocation.X = startArc1X
                arc1ImaginaryLocation.Y = startArc1Y
                arc1WindowValues.Add(0)
                arc1WindowValues.Add(arc1ImaginaryLocation)

                resistance = 0.2
                x0 = (resistance / (resistance + 1) + 1) * xCenter
                R = xCenter / (resistance + 1)
                ' 2 * xCenter - x0 reflects the impedance-style centre about x = xCenter. For
                ' value 0.2 and xCenter 200 the centre moves from 233.3 to 166.7, and the circle
                ' now spans 0 to 333.3.
                DrawCircle(e, Pn, 2 * xCenter - x0, yCenter, R)
                Dim arc1ResistanceValues As New PointF
                ' The label position keeps the unreflected x0 - R, and the stored value is the
                ' reciprocal of the one that sized this circle. So each label lands on the axis
                ' crossing of the reflected circle for that reciprocal. For 0.2 the position is
                ' 66.7, which is also the right edge 2 * xCenter / (g + 1) of the reflected circle
                ' for g = 5, the value written here.
                arc1ResistanceValues.X = x0 - R
                arc1ResistanceValues.Y = yCenter
                arc1WindowValues.Add(5)
                arc1WindowValues.Add(arc1ResistanceValues)

                resistance = 0.5
                x0 = (resistance / (resistance + 1) + 1) * xCenter
                R = xCenter / (resistance + 1)
                DrawCircle(e, Pn, 2 * xCenter - x0, yCenter, R)
                Dim arc1ResistanceValues2 As New PointF
                arc1ResistanceValues2.X = x0 - R
                arc1ResistanceValues2.Y = yCenter
                arc1WindowValues.Add(2)
                arc1WindowValues.Add(arc1ResistanceValues2)

                resistance = 1
                x0 = (resistance / (resistance + 1) + 1) * xCenter
                R = xCenter / (resistance + 1)
                DrawCircle(e, Pn, 2 * xCenter - x0, yCenter, R)
                Dim arc1ResistanceValues3 As New PointF
                arc1ResistanceValues3.X = x0 - R
                arc1ResistanceValues3.Y = yCenter
                arc1WindowValues.Add(1)
                arc1WindowValues.Add(arc1ResistanceValues3)

                resistance = 2
                x0 = (resistance / (resistance + 1) + 1) * xCenter
                R = xCenter / (resistance + 1)
                DrawCircle(e, Pn, 2 * xCenter - x0, yCenter, R)
                Dim arc1ResistanceValues4 As New PointF
                arc1ResistanceValues4.X = x0 - R
                arc1ResistanceValues4.Y = yCenter
                arc1WindowValues.Add(0.5)
                arc1WindowValues.Add(arc1ResistanceValues4)

                resistance = 5
                x0 = (resistance / (resistance + 1) + 1) * xCenter
                R = xCenter / (resistance + 1)
                DrawCircle(e, Pn, 2 * xCenter - x0, yCenter, R)
                Dim arc1ResistanceValues5 As New PointF
                arc1ResistanceValues5.X = x0 - R
                arc1ResistanceValues5.Y = yCenter
                arc1WindowValues.Add(0.2)
                arc1WindowValues.Add(arc1ResistanceValues5)
                'the real axis
                e.Graphics.DrawLine(Pn, 0, yCenter, xCenter * 2, yCenter)

                'these are the constant susceptance arcs
                Dim x, reactance, XO1, YO1, x2, y2, r1, r2, alpha, beta, xCuntur1 As Single
                smallX = xCenter
                y = yCenter
                x = radius

                ' The arc circle for value b has its centre reflected to x = 0, the left chart
                ' edge, yCenter / b below the axis, with radius radius / b. DrawMirroredArc then
                ' draws its right-hand side and the reflection above the axis.
                reactance = 0.2
                XO1 = 2 * xCenter
                YO1 = (1 / reactance + 1) * yCenter
                r1 = radius / reactance
                x2 = 2 * xCenter - XO1
                y2 = YO1
                r2 = r1
                alpha = ComputeCircleRadius(smallX, y, x2, y2)
                beta = ComputeArcOffset(smallX, y, x2, y2, x, r2)
                xCuntur1 = ComputeArcRadius(smallX, y, x2, y2, x, r2)
                Dim y10, x10 As Single
                y10 = SolveQuadraticPlus(alpha, beta, xCuntur1)
                x10 = SolveQuadraticMinus(alpha, beta, xCuntur1)
                ' xCenter is rounded to Integer for the reflection line, so with a fractional
                ' xCenter the upper copies sit up to half a pixel away from the exact reflection.
                DrawMirroredArc(e, Pn, x10, y10, x2, y2, r2, CInt(xCenter))

                Dim yContour1ImaginaryValues As New PointF
                yContour1ImaginaryValues.X = Math.Sqrt(Math.Pow(r2, 2) - Math.Pow((x10 - y2), 2))
                yContour1ImaginaryValues.Y = y10
                ' The susceptance labels are stored as 5, 2, 1, 0.5, 0.2, while the arcs are sized
                ' by 0.2, 0.5, 1, 2, 5. Each arc's label is therefore the reciprocal of the value
                ' that sized it.
                arc1WindowValues.Add(5)
                arc1WindowValues.Add(yContour1ImaginaryValues)

                reactance = 0.5
                XO1 = 2 * xCenter
                YO1 = (1 / reactance + 1) * yCenter
                r1 = radius / reactance
                x2 = 2 * xCenter - XO1
                y2 = YO1
                r2 = r1
                alpha = ComputeCircleRadius(smallX, y, x2, y2)
                beta = ComputeArcOffset(smallX, y, x2, y2, x, r2)
                xCuntur1 = ComputeArcRadius(smallX, y, x2, y2, x, r2)
                Dim y11, x11 As Single
                y11 = SolveQuadraticPlus(alpha, beta, xCuntur1)
                x11 = SolveQuadraticMinus(alpha, beta, xCuntur1)
                DrawMirroredArc(e, Pn, x11, y11, x2, y2, r2, CInt(xCenter))

                Dim yContour2ImaginaryValues As New PointF
                yContour2ImaginaryValues.X = 2 * xCenter - Math.Sqrt(Math.Pow(r2, 2) - Math.Pow((y11 - y2), 2))
                yContour2ImaginaryValues.Y = y11
                arc1WindowValues.Add(2)
                arc1WindowValues.Add(yContour2ImaginaryValues)

                reactance = 1
                XO1 = 2 * xCenter
                YO1 = (1 / reactance + 1) * yCenter
                r1 = radius / reactance
                x2 = 2 * xCenter - XO1
                y2 = YO1
                r2 = r1
                ' For a chart centred at (200, 200) with radius 200 and b 1, the arc circle is
                ' centred at (0, 400) with radius 200. The coefficients are again 2, -1200 and
                ' 160000, and the roots 200 and 400 are the heights of (0, 200) and (200, 400).
                alpha = ComputeCircleRadius(smallX, y, x2, y2)
                beta = ComputeArcOffset(smallX, y, x2, y2, x, r2)
                xCuntur1 = ComputeArcRadius(smallX, y, x2, y2, x, r2)
                Dim y12, x12 As Single
                y12 = SolveQuadraticPlus(alpha, beta, xCuntur1)
                x12 = SolveQuadraticMinus(alpha, beta, xCuntur1)
                DrawMirroredArc(e, Pn, x12, y12, x2, y2, r2, CInt(xCenter))

                Dim yContour3ImaginaryValues As New PointF
                ' The label x is taken from the right-hand side of the arc circle, where
                ' DrawMirroredArc draws. For b 1 in that example it is 400 - 200 = 200 at height
                ' 400, the bottom of the chart.
                yContour3ImaginaryValues.X = 2 * xCenter - Math.Sqrt(Math.Pow(r2, 2) - Math.Pow((y12 - y2), 2))
                yContour3ImaginaryValues.Y = y12
                arc1WindowValues.Add(1)
                arc1WindowValues.Add(yContour3ImaginaryValues)

                reactance = 2
                XO1 = 2 * xCenter
                YO1 = (1 / reactance + 1) * yCenter
                r1 = radius / reactance
                x2 = 2 * xCenter - XO1
                y2 = YO1
                r2 = r1
                alpha = ComputeCircleRadius(smallX, y, x2, y2)
                beta = ComputeArcOffset(smallX, y, x2, y2, x, r2)
                xCuntur1 = ComputeArcRadius(smallX, y, x2, y2, x, r2)
                Dim y13, x13 As Single
                y13 = SolveQuadraticPlus(alpha, beta, xCuntur1)
                x13 = SolveQuadraticMinus(alpha, beta, xCuntur1)
                DrawMirroredArc(e, Pn, x13, y13, x2, y2, r2, CInt(xCenter))

                Dim yContour4ImaginaryValues As New PointF
                yContour4ImaginaryValues.X = 2 * xCenter - Math.Sqrt(Math.Pow(r2, 2) - Math.Pow((y13 - y2), 2))
                yContour4ImaginaryValues.Y = y13
                arc1WindowValues.Add(0.5)
                arc1WindowValues.Add(yContour4ImaginaryValues)

                reactance = 5
                XO1 = 2 * xCenter
                YO1 = (1 / reactance + 1) * yCenter
                r1 = radius / reactance
                x2 = 2 * xCenter - XO1
                y2 = YO1
                r2 = r1
                alpha = ComputeCircleRadius(smallX, y, x2, y2)
                beta = ComputeArcOffset(smallX, y, x2, y2, x, r2)
                xCuntur1 = ComputeArcRadius(smallX, y, x2, y2, x, r2)
                Dim y14, x14 As Single
                y14 = SolveQuadraticPlus(alpha, beta, xCuntur1)
                x14 = SolveQuadraticMinus(alpha, beta, xCuntur1)
                DrawMirroredArc(e, Pn, x14, y14, x2, y2, r2, CInt(xCenter))

                Dim yContour5ImaginaryValues As New PointF
                ' The last label is pulled 10 pixels further left than the others.
                yContour5ImaginaryValues.X = 2 * xCenter - Math.Sqrt(Math.Pow(r2, 2) - Math.Pow((y14 - y2), 2)) - 10
                yContour5ImaginaryValues.Y = y14
                arc1WindowValues.Add(0.2)
                arc1WindowValues.Add(yContour5ImaginaryValues)

                ' With smithFlag True the grid is drawn without any text, although the label
                ' positions above are still computed.
                If Frmmain.smithFlag = False Then
                    Dim yPtFLocation As PointF
                    Dim textNumber As String
                    'this prints the conductance labels
                    For index As Integer = 0 To 10 Step 2
                        textNumber = CStr(arc1WindowValues(index))
                        yPtFLocation = CType(arc1WindowValues(index + 1), PointF)
                        e.Graphics.DrawString(textNumber, Frmmain.font1, labelPen.Brush, yPtFLocation)
                    Next 'for the arcnumber printing on the smith chart

                    'this prints the susceptance labels above and below the real axis
                    For index As Integer = 12 To 20 Step 2
                        textNumber = CStr(arc1WindowValues(index))
                        imagString = ResourceStrings.GetString(7516) & textNumber
                        yPtFLocation = CType(arc1WindowValues(index + 1), PointF)
                        yPtFLocation.Y = yPtFLocation.Y - 12
                        e.Graphics.DrawString(textNumber, Frmmain.font1, labelPen.Brush, yPtFLocation)
                        yPtFLocation.Y = 2 * yCenter - yPtFLocation.Y - 12
                        e.Graphics.DrawString(imagString, Frmmain.font1, labelPen.Brush, yPtFLocation)
                    Next
                End If

            Catch ex As Exception
                ShowErrorMessage(ResourceStrings.GetString(56032), ex)
            Finally
                labelPen.Dispose()
            End Try

        End Sub


        ''' <summary>
        ''' Returns the leading coefficient 1 + dy^2/dx^2 of the quadratic in y for the crossing of
        ''' two circles. dx and dy are the differences between the CenterOfCircle and Arbitray
        ''' coordinates. The result is never below 1 while dx is non-zero, and it goes unchanged to
        ''' the two solver functions together with the results of ComputeArcOffset and
        ''' ComputeArcRadius.
        ''' </summary>
        Public Function ComputeCircleRadius(ByVal ArbitrayX As Single, ByVal ArbitrayY As Single, _
                                ByVal CenterOfCircleX As Single, ByVal CenterofCircleY As Single) _
                                As Single
            'Name: ComputeCircleRadius
            'Inputs: ArbitrayX As Single, ArbitrayY As Single, CenterOfCircleX As Single, CenterofCircleY As Single
            'Returns: the quadratic coefficient of the intersection equation
            'Side effects:none
            'Calls: none
            'Description:  Calculates the leading coefficient of the quadratic equation for the
            '              intersection of the two circles.
            Try
                ' With dx = 0, both centres on one vertical line, the Double division gives
                ' infinity or NaN instead of an exception, so the catch does not supply its 0. For
                ' centres (200, 200) and (400, 400), dx = dy = 200 and the result is 2.
                ComputeCircleRadius = 1.0# + ((CenterofCircleY - ArbitrayY) ^ 2 / (CenterOfCircleX - ArbitrayX) ^ 2)
            Catch ex As Exception
                ShowErrorMessage(ResourceStrings.GetString(56041), ex)
                ComputeCircleRadius = 0
            End Try
        End Function


        ''' <summary>
        ''' Gives the linear coefficient. Subtracting the two circle equations and solving for x
        ''' relative to the second centre gives x = (K - 2 dy y) / (2 dx), with K = arbitray1^2 -
        ''' r^2 - ArbitrayY^2 + CenterofCircleY^2 - dx^2. Substituting that into the second circle's
        ''' equation yields this coefficient, -2 CenterofCircleY - dy K / dx^2.
        ''' </summary>
        Public Function ComputeArcOffset(ByVal ArbitrayX As Single, ByVal ArbitrayY As Single, _
                                ByVal CenterOfCircleX As Single, ByVal CenterofCircleY As Single, _
                                ByVal arbitray1 As Single, ByVal r As Single) As Single
            'Name: ComputeArcOffset
            'Inputs: ArbitrayX, ArbitrayY, CenterOfCircleX, CenterofCircleY, arbitray1, r
            'Returns: the linear coefficient of the intersection equation
            'Side effects:none
            'Calls: none
            'Description:  Calculates the linear coefficient of the quadratic equation for the
            '              intersection of the circle of radius arbitray1 and the circle of radius r.
            Try
                ' Example: radius 200 about (200, 200) and radius 200 about (400, 400) give K =
                ' 40000 - 40000 - 40000 + 160000 - 40000 = 80000, and a result of -800 - 200 *
                ' 80000 / 40000 = -1200.
                ComputeArcOffset = -2 * CenterofCircleY - _
                                 (CenterofCircleY - ArbitrayY) * _
                                 (arbitray1 ^ 2 - r ^ 2 - ArbitrayY ^ 2 + _
                                 CenterofCircleY ^ 2 - _
                                 (CenterOfCircleX - ArbitrayX) ^ 2) / _
                                 (CenterOfCircleX - ArbitrayX) ^ 2
            Catch ex As Exception
                ShowErrorMessage(ResourceStrings.GetString(56050), ex)
                ComputeArcOffset = 0
            End Try
        End Function


        ''' <summary>
        ''' Gives the constant term (K / (2 dx))^2 - r^2 + CenterofCircleY^2, with the same K as in
        ''' ComputeArcOffset. K / (2 dx) is the horizontal offset of the crossing line from the
        ''' second centre where y is zero.
        ''' </summary>
        Public Function ComputeArcRadius(ByVal ArbitrayX As Single, ByVal ArbitrayY As Single, _
                                ByVal CenterOfCircleX As Single, ByVal CenterofCircleY As Single, _
                                ByVal arbitray1 As Single, ByVal r As Single) As Single
            'Name: ComputeArcRadius
            'Inputs: ArbitrayX, ArbitrayY, CenterOfCircleX, CenterofCircleY, arbitray1, r
            'Returns: the constant term of the intersection equation
            'Side effects:none
            'Calls: none
            'Description:  Calculates the constant term of the quadratic equation for the
            '              intersection of the circle of radius arbitray1 and the circle of radius r.
            Try
                ' In the running example K / (2 * 200) = 200, so the result is 40000 - 40000 +
                ' 160000 = 160000. Math.Pow works in Double, and the assignment narrows the result
                ' to Single.
                ComputeArcRadius = Math.Pow((arbitray1 ^ 2 - r ^ 2 - ArbitrayY ^ 2 + CenterofCircleY ^ 2 - _
                                (CenterOfCircleX - ArbitrayX) ^ 2) / _
                                (2 * (CenterOfCircleX - ArbitrayX)), 2) - _
                            r ^ 2 + CenterofCircleY ^ 2
            Catch ex As Exception
                ShowErrorMessage(ResourceStrings.GetString(56059), ex)
                ComputeArcRadius = 0
            End Try
        End Function


        ''' <summary>
        ''' Applies the quadratic formula with the positive square root. With the positive alpha
        ''' from ComputeCircleRadius this is the larger root. A negative discriminant, meaning the
        ''' circles do not cross, makes Math.Sqrt return NaN without an exception, so NaN is
        ''' returned rather than the catch value 0.
        ''' </summary>
        Public Function SolveQuadraticPlus(ByVal AlphaValue As Single, _
                                    ByVal BetaValue As Single, ByVal ContourValue As Single) As Single
            'Name: SolveQuadraticPlus
            'Inputs: ByVal AlphaValue As Single, ByVal BetaValue As Single, ByVal ContourValue As Single
            'Returns: the root with the positive square root
            'Side effects:none
            'Calls: none
            'Description:  Solves AlphaValue*y^2 + BetaValue*y + ContourValue = 0 and returns
            '              the larger root.
            Try
                ' Example: alpha 2, beta -1200 and 160000 give a discriminant of 1440000 - 1280000
                ' = 160000, whose square root is 400, and (1200 + 400) / 4 = 400.
                SolveQuadraticPlus = (-BetaValue + Math.Sqrt(BetaValue ^ 2 - _
                                            4 * AlphaValue * ContourValue)) / _
                                            (2 * AlphaValue)
            Catch ex As Exception
                ShowErrorMessage(ResourceStrings.GetString(56068), ex)
                SolveQuadraticPlus = 0
            End Try
        End Function


        ''' <summary>
        ''' The same formula with the negative square root, the smaller root for a positive alpha.
        ''' Callers keep it in variables named with x, although like the other root it is a height.
        ''' </summary>
        Public Function SolveQuadraticMinus(ByVal AlphaValue As Single, ByVal BetaValue As Single, _
                                    ByVal ContourValue As Single) As Single
            'Name: SolveQuadraticMinus
            'Inputs: ByVal AlphaValue As Single, ByVal BetaValue As Single, ByVal ContourValue As Single
            'Returns: the root with the negative square root
            'Side effects:none
            'Calls: none
            'Description:  Solves AlphaValue*y^2 + BetaValue*y + ContourValue = 0 and returns
            '              the smaller root.
            Try
                ' In the same example (1200 - 400) / 4 = 200. An alpha of zero divides by zero in
                ' Double and yields infinity or NaN rather than reaching the catch.
                SolveQuadraticMinus = (-BetaValue - Math.Sqrt(BetaValue ^ 2 - _
                                    4 * AlphaValue * ContourValue)) / _
                                    (2 * AlphaValue)
            Catch ex As Exception
                ShowErrorMessage(ResourceStrings.GetString(56077), ex)
                SolveQuadraticMinus = 0
            End Try
        End Function


        ''' <summary>
        ''' Reads the option line into five text fields. The first four are runs of upper-case
        ''' letters, taken in order by ReadLetterToken from one shared index. The fifth, the
        ''' resistance, is the rest of the line after a skip. Every field starts at the same
        ''' resource default, so a field that is never reached keeps that default.
        ''' </summary>
        Public Function ParseOptionLine(ByVal compString As String) As Frmmain.optionLineParam
            'Name: ParseOptionLine
            'Inputs: compString As String
            'Returns: optionLineParam
            'Side effects: none
            'Calls: ReadLetterToken, ShowMessage
            'Description: Given the option line of a data file, this function separates
            '             it into its components; ie, frequency unit, parameter, format,
            '             resistance label and resistance

            Dim textlength, cIndex As Integer
            ' stopParameterMode turns True at the first field that cannot start because the index
            ' has reached the last character. From then on every later field is skipped too, and a
            ' single message is shown at the end.
            Dim stopParameterMode As Boolean = False

            Try
                ParseOptionLine.frequencyUnit = ResourceStrings.GetString(8342)
                ParseOptionLine.parameter = ResourceStrings.GetString(8342)
                ParseOptionLine.format = ResourceStrings.GetString(8342)
                ParseOptionLine.ResistorLabel = ResourceStrings.GetString(8342)
                ParseOptionLine.resistance = ResourceStrings.GetString(8342)
                textlength = Len(compString)
                ' Mid is one-based, so starting at 2 skips the line's first character. A line of
                ' two characters or fewer leaves every field at the default and shows no message.
                cIndex = 2
                If (cIndex < textlength) Then
                    ' Example: for the 15-character line # GHZ S MA R 50, the four reads return
                    ' GHZ, S, MA and R and leave the index on the space at position 13. The last
                    ' branch then steps to position 14 and, provided the character there does not
                    ' match the skip text, takes the two remaining characters, 50.
                    ParseOptionLine.frequencyUnit = ReadLetterToken(compString, cIndex)
                    If (cIndex < textlength And Not stopParameterMode) Then
                        ParseOptionLine.parameter = ReadLetterToken(compString, cIndex)
                    Else
                        stopParameterMode = True
                    End If
                    If (cIndex < textlength And Not stopParameterMode) Then
                        ParseOptionLine.format = ReadLetterToken(compString, cIndex)
                    Else
                        stopParameterMode = True
                    End If
                    If (cIndex < textlength And Not stopParameterMode) Then
                        ParseOptionLine.ResistorLabel = ReadLetterToken(compString, cIndex)
                    Else
                        stopParameterMode = True
                    End If
                    If (cIndex < textlength And Not stopParameterMode) Then
                        ' Steps over the single character after the letter token, then over any
                        ' run of characters equal to the skip text, compared without regard to
                        ' case. The resistance is the whole rest of the line from there, trailing
                        ' characters included.
                        cIndex = (cIndex + 1)
                        While (Mid(compString, cIndex, 1) = ResourceStrings.GetString(7947))
                            cIndex = (cIndex + 1)
                        End While
                        ParseOptionLine.resistance = Mid(compString, cIndex, textlength - cIndex + 1)
                    Else
                        stopParameterMode = True
                    End If
                    If (stopParameterMode) Then
                        ShowMessage(ResourceStrings.GetString(56086))
                    End If
                End If
            Catch ex As System.Exception
                ShowErrorMessage(ResourceStrings.GetString(56151), ex)
                ' On an exception the error is shown and the caller receives Nothing in place of
                ' the partly filled fields.
                ParseOptionLine = Nothing
            End Try
        End Function


        ''' <summary>
        ''' Skips every character that is not an upper-case letter A to Z (codes 65 to 90), then
        ''' collects the following run of such letters and leaves cIndex on the first character
        ''' after it. Lower-case letters count as separators: an all lower-case word is skipped
        ''' entirely, and a mixed word such as GHz yields only GH.
        ''' </summary>
        Public Function ReadLetterToken(ByVal compString As String, ByRef cIndex As Integer) As String
            'Name: ReadLetterToken
            'Inputs: compString As String, cIndex as integer
            'Returns: the next sequence of upper case letters
            'Side effects: advances cIndex past the letters
            'Calls: none
            'Description: Given a string and the current index, skips everything that is
            '             not an upper case letter and returns the following run of upper
            '             case letters

            Try
                Dim center1, start1, ascval As Integer
                'original character code
                ascval = Asc(Mid(compString, cIndex, 1))
                While ((ascval <= 64) Or (ascval >= 91))
                    cIndex = cIndex + 1
                    ascval = Asc(Mid(compString, cIndex, 1))
                End While
                start1 = cIndex
                While ((ascval > 64) And (ascval < 91))
                    cIndex = cIndex + 1
                    ascval = Asc(Mid(compString, cIndex, 1))
                End While
                center1 = cIndex
                ' center1 - start1 is the length of the letter run. For GHZ starting at position 3
                ' and stopping at the space at 6 it is 3.
                ReadLetterToken = Mid(compString, start1, center1 - start1)
            Catch ex As System.Exception
                ShowErrorMessage(ResourceStrings.GetString(56160), ex)
                ReadLetterToken = CStr(0)
            End Try
        End Function


        ''' <summary>
        ''' Finds the next number made of digits, signs, a decimal point or E/e. It returns the
        ''' number with at most one character before it and leaves cIndex on the first character
        ''' after the number. Callers pass the result to Val, which ignores leading blanks, so a
        ''' space in front does not change the value.
        ''' </summary>
        Public Function ReadNumberToken(ByVal compString As String, ByRef cIndex As Integer) As String
            'Name: ReadNumberToken
            'Inputs: compString As String, cIndex as integer
            'Returns: the next numeric token
            'Side effects: advances cIndex past the token
            'Calls: none
            'Description: Given a string and the current index, skips the non-numeric
            '             characters and returns the following sequence of numeric
            '             characters (digits, sign, decimal point and exponent)

            Try
                Dim center1, start1, ascval As Integer
                start1 = cIndex
                ascval = Asc(Mid(compString, cIndex, 1)) 'original character code
                ' The first loop moves cIndex to the first numeric character, with start1 trailing
                ' one position behind. Trace for the text ' 1.5 2' from index 1: start1 becomes 1
                ' and cIndex 2, where '1' ends the loop. If the end of the text comes first, the
                ' loop stops with cIndex on the last character.
                While Not ((ascval > 47 And ascval < 58) Or (ascval = 45) Or (ascval = 43) Or (ascval = 46) _
                    Or (ascval = 69) Or (ascval = 101))
                    start1 = cIndex
                    cIndex = cIndex + 1
                    'stop at the end of the string
                    If (cIndex > compString.Length()) Then
                        cIndex = compString.Length()
                    End If
                    ascval = Asc(Mid(compString, cIndex, 1))
                    If (cIndex >= compString.Length()) Then
                        Exit While
                    End If
                End While

                ' The character at cIndex is taken into the number without a test, and the second
                ' loop then extends the run. Continuing the trace, cIndex moves to 3, the loop
                ' accepts '.' and '5' and stops on the space at 5, so the result is Mid(text, 1,
                ' 4) = ' 1.5' and the next call starts on that space.
                cIndex = cIndex + 1
                If (cIndex > compString.Length()) Then
                    cIndex = compString.Length()
                End If
                ascval = Asc(Mid(compString, cIndex, 1))

                center1 = cIndex
                'collect the remaining numeric characters
                While (ascval > 47) And (ascval < 58) Or (ascval = 45) Or (ascval = 43) Or (ascval = 46) Or (ascval = 69) Or (ascval = 101)
                    cIndex = cIndex + 1
                    center1 = cIndex
                    If (cIndex > compString.Length()) Then
                        Exit While
                    End If
                    If (cIndex > compString.Length()) Then
                        cIndex = compString.Length()
                    End If
                    ascval = Asc(Mid(compString, cIndex, 1))
                End While
                ReadNumberToken = Mid(compString, start1, center1 - start1)
            Catch ex As System.Exception
                ShowErrorMessage(ResourceStrings.GetString(56169), ex)
                ReadNumberToken = CStr(0)
            End Try
        End Function


        ''' <summary>
        ''' Reads one data line. The first number is the frequency; then, for each entry of
        ''' parametersArray from index 0 to parameterCount inclusive, a pair of numbers is read into
        ''' the matching field pair, in the order the array lists them. Every value read also widens
        ''' the matching maximum and minimum in deviceRange, which the caller owns and carries from
        ''' line to line.
        ''' </summary>
        Public Function ParseSParameterLine(ByVal compString As String, _
                                            ByVal tempFrequency As Single, _
                                            ByRef deviceRange As Frmmain.maxMinDevice, _
                                            ByVal parametersArray() As String, _
                                            ByVal parameterCount As Integer) As Frmmain.sParametersStruc
            'Name: ParseSParameterLine
            'Inputs: compString As String, tempFrequency As Single, deviceRange As maxMinDevice, parametersArray() As String, parameterCount As Integer
            'Returns: sParametersStruc
            'Side effects: updates the minimum and maximum values in deviceRange
            'Calls: ReadNumberToken, ShowMessage
            'Description: Given a data line, it extracts the frequency and the S parameter
            '             magnitude and angle pairs in the order given by parametersArray.
            '             Lines whose frequency is not above tempFrequency are not read further.

            Dim optionEncounteredFlag As Boolean = False
            Dim maxStringLength, cIndex As Integer
            Dim parameters As Frmmain.sParametersStruc

            Try
                maxStringLength = Len(compString)
                ' cIndex is one-based and shared by every ReadNumberToken call below, so each read
                ' starts where the previous one stopped.
                cIndex = 1
                If (cIndex < maxStringLength) Then
                    ' Val always reads a period as the decimal separator whatever the culture,
                    ' stops at the first character it cannot use, and gives 0 when no number is
                    ' present. CSng then narrows the Double to Single.
                    parameters.frequency = CSng(Val(ReadNumberToken(compString, cIndex)))
                    ' The frequency range is updated before the tempFrequency test, so a line
                    ' whose values are not read still widens it. A minimum of -1 marks one that
                    ' has not been set yet: the first value replaces it instead of being compared
                    ' with it, so the caller must start each minimum at -1.
                    deviceRange.maxFrequency = Math.Max(deviceRange.maxFrequency, parameters.frequency)
                    If (deviceRange.minFrequency = -1) Then
                        deviceRange.minFrequency = parameters.frequency
                    Else
                        deviceRange.minFrequency = Math.Min(deviceRange.minFrequency, parameters.frequency)
                    End If

                    ' Only a frequency strictly above tempFrequency lets the values be read. For a
                    ' repeated or lower frequency the returned structure carries just the
                    ' frequency.
                    If (parameters.frequency > tempFrequency) Then
                        Dim iLoopCount As Integer
                        ' parameterCount is the last index used, not the number of entries, so
                        ' parametersArray needs parameterCount + 1 elements. An entry that matches
                        ' no case reads nothing and consumes no number. The case labels match
                        ' regardless of letter case.
                        For iLoopCount = 0 To parameterCount Step 1
                            Select Case parametersArray(iLoopCount)
                                Case ResourceStrings.GetString(2992)
                                    If (cIndex <= maxStringLength And Not optionEncounteredFlag) Then
                                        parameters.s11Mag = CSng(Val(ReadNumberToken(compString, cIndex)))
                                        deviceRange.maxS11Mag = Math.Max(deviceRange.maxS11Mag, parameters.s11Mag)
                                        If (deviceRange.minS11Mag = -1) Then
                                            deviceRange.minS11Mag = parameters.s11Mag
                                        Else
                                            deviceRange.minS11Mag = Math.Min(deviceRange.minS11Mag, parameters.s11Mag)
                                        End If
                                    Else
                                        optionEncounteredFlag = True
                                    End If
                                    If (cIndex <= maxStringLength And Not optionEncounteredFlag) Then
                                        parameters.s11Ang = CSng(Val(ReadNumberToken(compString, cIndex)))
                                        deviceRange.maxS11Ang = Math.Max(deviceRange.maxS11Ang, parameters.s11Ang)
                                        If (deviceRange.minS11Ang = -1) Then
                                            deviceRange.minS11Ang = parameters.s11Ang
                                        Else
                                            deviceRange.minS11Ang = Math.Min(deviceRange.minS11Ang, parameters.s11Ang)
                                        End If
                                    Else
                                        optionEncounteredFlag = True
                                    End If
                                Case ResourceStrings.GetString(3040)
                                    If (cIndex <= maxStringLength And Not optionEncounteredFlag) Then
                                        parameters.s12Mag = CSng(Val(ReadNumberToken(compString, cIndex)))
                                        deviceRange.maxS12Mag = Math.Max(deviceRange.maxS12Mag, parameters.s12Mag)
                                        If (deviceRange.minS12Mag = -1) Then
                                            deviceRange.minS12Mag = parameters.s12Mag
                                        Else
                                            deviceRange.minS12Mag = Math.Min(deviceRange.minS12Mag, parameters.s12Mag)
                                        End If
                                    Else
                                        optionEncounteredFlag = True
                                    End If
                                    If (cIndex <= maxStringLength And Not optionEncounteredFlag) Then
                                        parameters.s12Ang = CSng(Val(ReadNumberToken(compString, cIndex)))
                                        deviceRange.maxS12Ang = Math.Max(deviceRange.maxS12Ang, parameters.s12Ang)
                                        If (deviceRange.minS12Ang = -1) Then
                                            deviceRange.minS12Ang = parameters.s12Ang
                                        Else
                                            deviceRange.minS12Ang = Math.Min(deviceRange.minS12Ang, parameters.s12Ang)
                                        End If
                                    Else
                                        optionEncounteredFlag = True
                                    End If
                                Case ResourceStrings.GetString(53851)
                                    If (cIndex <= maxStringLength And Not optionEncounteredFlag) Then
                                        parameters.s13Mag = CSng(Val(ReadNumberToken(compString, cIndex)))
                                        deviceRange.maxS13Mag = Math.Max(deviceRange.maxS13Mag, parameters.s13Mag)
                                        If (deviceRange.minS13Mag = -1) Then
                                            deviceRange.minS13Mag = parameters.s13Mag
                                        Else
                                            deviceRange.minS13Mag = Math.Min(deviceRange.minS13Mag, parameters.s13Mag)
                                        End If
                                    Else
                                        optionEncounteredFlag = True
                                    End If
                                    If (cIndex <= maxStringLength And Not optionEncounteredFlag) Then
                                        parameters.s13Ang = CSng(Val(ReadNumberToken(compString, cIndex)))
                                        deviceRange.maxS13Ang = Math.Max(deviceRange.maxS13Ang, parameters.s13Ang)
                                        If (deviceRange.minS13Ang = -1) Then
                                            deviceRange.minS13Ang = parameters.s13Ang
                                        Else
                                            deviceRange.minS13Ang = Math.Min(deviceRange.minS13Ang, parameters.s13Ang)
                                        End If
                                    Else
                                        optionEncounteredFlag = True
                                    End If
                                Case ResourceStrings.GetString(53886)
                                    If (cIndex <= maxStringLength And Not optionEncounteredFlag) Then
                                        parameters.s14Mag = CSng(Val(ReadNumberToken(compString, cIndex)))
                                        deviceRange.maxS14Mag = Math.Max(deviceRange.maxS14Mag, parameters.s14Mag)
                                        If (deviceRange.minS14Mag = -1) Then
                                            deviceRange.minS14Mag = parameters.s14Mag
                                        Else
                                            deviceRange.minS14Mag = Math.Min(deviceRange.minS14Mag, parameters.s14Mag)
                                        End If
                                    Else
                                        optionEncounteredFlag = True
                                    End If
                                    If (cIndex <= maxStringLength And Not optionEncounteredFlag) Then
                                        parameters.s14Ang = CSng(Val(ReadNumberToken(compString, cIndex)))
                                        deviceRange.maxS14Ang = Math.Max(deviceRange.maxS14Ang, parameters.s14Ang)
                                        If (deviceRange.minS14Ang = -1) Then
                                            deviceRange.minS14Ang = parameters.s14Ang
                                        Else
                                            deviceRange.minS14Ang = Math.Min(deviceRange.minS14Ang, parameters.s14Ang)
                                        End If
                                    Else
                                        optionEncounteredFlag = True
                                    End If
                                Case ResourceStrings.GetString(3088)
                                    If (cIndex <= maxStringLength And Not optionEncounteredFlag) Then
                                        parameters.s21Mag = CSng(Val(ReadNumberToken(compString, cIndex)))
                                        deviceRange.maxS21Mag = Math.Max(deviceRange.maxS21Mag, parameters.s21Mag)
                                        If (deviceRange.minS21Mag = -1) Then
                                            deviceRange.minS21Mag = parameters.s21Mag
                                        Else
                                            deviceRange.minS21Mag = Math.Min(deviceRange.minS21Mag, parameters.s21Mag)
                                        End If
                                    Else
                                        optionEncounteredFlag = True
                                    End If
                                    If (cIndex <= maxStringLength And Not optionEncounteredFlag) Then
                                        parameters.s21Ang = CSng(Val(ReadNumberToken(compString, cIndex)))
                                        deviceRange.maxS21Ang = Math.Max(deviceRange.maxS21Ang, parameters.s21Ang)
                                        If (deviceRange.minS21Ang = -1) Then
                                            deviceRange.minS21Ang = parameters.s21Ang
                                        Else
                                            deviceRange.minS21Ang = Math.Min(deviceRange.minS21Ang, parameters.s21Ang)
                                        End If
                                    Else
                                        optionEncounteredFlag = True
                                    End If
                                Case ResourceStrings.GetString(3136)
                                    If (cIndex <= maxStringLength And Not optionEncounteredFlag) Then
                                        parameters.s22Mag = CSng(Val(ReadNumberToken(compString, cIndex)))
                                        deviceRange.maxS22Mag = Math.Max(deviceRange.maxS22Mag, parameters.s22Mag)
                                        If (deviceRange.minS22Mag = -1) Then
                                            deviceRange.minS22Mag = parameters.s22Mag
                                        Else
                                            deviceRange.minS22Mag = Math.Min(deviceRange.minS22Mag, parameters.s22Mag)
                                        End If
                                    Else
                                        optionEncounteredFlag = True
                                    End If
                                    If (cIndex <= maxStringLength And Not optionEncounteredFlag) Then
                                        parameters.s22Ang = CSng(Val(ReadNumberToken(compString, cIndex)))
                                        deviceRange.maxS22Ang = Math.Max(deviceRange.maxS22Ang, parameters.s22Ang)
                                        If (deviceRange.minS22Ang = -1) Then
                                            deviceRange.minS22Ang = parameters.s22Ang
                                        Else
                                            deviceRange.minS22Ang = Math.Min(deviceRange.minS22Ang, parameters.s22Ang)
                                        End If
                                    Else
                                        optionEncounteredFlag = True
                                    End If
                                Case ResourceStrings.GetString(53858)
                                    If (cIndex <= maxStringLength And Not optionEncounteredFlag) Then
                                        parameters.s23Mag = CSng(Val(ReadNumberToken(compString, cIndex)))
                                        deviceRange.maxS23Mag = Math.Max(deviceRange.maxS23Mag, parameters.s23Mag)
                                        If (deviceRange.minS23Mag = -1) Then
                                            deviceRange.minS23Mag = parameters.s23Mag
                                        Else
                                            deviceRange.minS23Mag = Math.Min(deviceRange.minS23Mag, parameters.s23Mag)
                                        End If
                                    Else
                                        optionEncounteredFlag = True
                                    End If
                                    If (cIndex <= maxStringLength And Not optionEncounteredFlag) Then
                                        parameters.s23Ang = CSng(Val(ReadNumberToken(compString, cIndex)))
                                        deviceRange.maxS23Ang = Math.Max(deviceRange.maxS23Ang, parameters.s23Ang)
                                        If (deviceRange.minS23Ang = -1) Then
                                            deviceRange.minS23Ang = parameters.s23Ang
                                        Else
                                            deviceRange.minS23Ang = Math.Min(deviceRange.minS23Ang, parameters.s23Ang)
                                        End If
                                    Else
                                        optionEncounteredFlag = True
                                    End If
                                Case ResourceStrings.GetString(53893)
                                    If (cIndex <= maxStringLength And Not optionEncounteredFlag) Then
                                        parameters.s24Mag = CSng(Val(ReadNumberToken(compString, cIndex)))
                                        deviceRange.maxS24Mag = Math.Max(deviceRange.maxS24Mag, parameters.s24Mag)
                                        If (deviceRange.minS24Mag = -1) Then
                                            deviceRange.minS24Mag = parameters.s24Mag
                                        Else
                                            deviceRange.minS24Mag = Math.Min(deviceRange.minS24Mag, parameters.s24Mag)
                                        End If
                                    Else
                                        optionEncounteredFlag = True
                                    End If
                                    If (cIndex <= maxStringLength And Not optionEncounteredFlag) Then
                                        parameters.s24Ang = CSng(Val(ReadNumberToken(compString, cIndex)))
                                        deviceRange.maxS24Ang = Math.Max(deviceRange.maxS24Ang, parameters.s24Ang)
                                        If (deviceRange.minS24Ang = -1) Then
                                            deviceRange.minS24Ang = parameters.s24Ang
                                        Else
                                            deviceRange.minS24Ang = Math.Min(deviceRange.minS24Ang, parameters.s24Ang)
                                        End If
                                    Else
                                        optionEncounteredFlag = True
                                    End If
                                Case ResourceStrings.GetString(53865)
                                    If (cIndex <= maxStringLength And Not optionEncounteredFlag) Then
                                        parameters.s31Mag = CSng(Val(ReadNumberToken(compString, cIndex)))
                                        deviceRange.maxS31Mag = Math.Max(deviceRange.maxS31Mag, parameters.s31Mag)
                                        If (deviceRange.minS31Mag = -1) Then
                                            deviceRange.minS31Mag = parameters.s31Mag
                                        Else
                                            deviceRange.minS31Mag = Math.Min(deviceRange.minS31Mag, parameters.s31Mag)
                                        End If
                                    Else
                                        optionEncounteredFlag = True
                                    End If
                                    If (cIndex <= maxStringLength And Not optionEncounteredFlag) Then
                                        parameters.s31Ang = CSng(Val(ReadNumberToken(compString, cIndex)))
                                        deviceRange.maxS31Ang = Math.Max(deviceRange.maxS31Ang, parameters.s31Ang)
                                        If (deviceRange.minS31Ang = -1) Then
                                            deviceRange.minS31Ang = parameters.s31Ang
                                        Else
                                            deviceRange.minS31Ang = Math.Min(deviceRange.minS31Ang, parameters.s31Ang)
                                        End If
                                    Else
                                        optionEncounteredFlag = True
                                    End If
                                Case ResourceStrings.GetString(53872)
                                    If (cIndex <= maxStringLength And Not optionEncounteredFlag) Then
                                        parameters.s32Mag = CSng(Val(ReadNumberToken(compString, cIndex)))
                                        deviceRange.maxS32Mag = Math.Max(deviceRange.maxS32Mag, parameters.s32Mag)
                                        If (deviceRange.minS32Mag = -1) Then
                                            deviceRange.minS32Mag = parameters.s32Mag
                                        Else
                                            deviceRange.minS32Mag = Math.Min(deviceRange.minS32Mag, parameters.s32Mag)
                                        End If
                                    Else
                                        optionEncounteredFlag = True
                                    End If
                                    If (cIndex <= maxStringLength And Not optionEncounteredFlag) Then
                                        parameters.s32Ang = CSng(Val(ReadNumberToken(compString, cIndex)))
                                        deviceRange.maxS32Ang = Math.Max(deviceRange.maxS32Ang, parameters.s32Ang)
                                        If (deviceRange.minS32Ang = -1) Then
                                            deviceRange.minS32Ang = parameters.s32Ang
                                        Else
                                            deviceRange.minS32Ang = Math.Min(deviceRange.minS32Ang, parameters.s32Ang)
                                        End If
                                    Else
                                        optionEncounteredFlag = True
                                    End If
                                Case ResourceStrings.GetString(53879)
                                    If (cIndex <= maxStringLength And Not optionEncounteredFlag) Then
                                        parameters.s33Mag = CSng(Val(ReadNumberToken(compString, cIndex)))
                                        deviceRange.maxS33Mag = Math.Max(deviceRange.maxS33Mag, parameters.s33Mag)
                                        If (deviceRange.minS33Mag = -1) Then
                                            deviceRange.minS33Mag = parameters.s33Mag
                                        Else
                                            deviceRange.minS33Mag = Math.Min(deviceRange.minS33Mag, parameters.s33Mag)
                                        End If
                                    Else
                                        optionEncounteredFlag = True
                                    End If
                                    If (cIndex <= maxStringLength And Not optionEncounteredFlag) Then
                                        parameters.s33Ang = CSng(Val(ReadNumberToken(compString, cIndex)))
                                        deviceRange.maxS33Ang = Math.Max(deviceRange.maxS33Ang, parameters.s33Ang)
                                        If (deviceRange.minS33Ang = -1) Then
                                            deviceRange.minS33Ang = parameters.s33Ang
                                        Else
                                            deviceRange.minS33Ang = Math.Min(deviceRange.minS33Ang, parameters.s33Ang)
                                        End If
                                    Else
                                        optionEncounteredFlag = True
                                    End If
                                Case ResourceStrings.GetString(53900)
                                    If (cIndex <= maxStringLength And Not optionEncounteredFlag) Then
                                        parameters.s34Mag = CSng(Val(ReadNumberToken(compString, cIndex)))
                                        deviceRange.maxS34Mag = Math.Max(deviceRange.maxS34Mag, parameters.s34Mag)
                                        If (deviceRange.minS34Mag = -1) Then
                                            deviceRange.minS34Mag = parameters.s34Mag
                                        Else
                                            deviceRange.minS34Mag = Math.Min(deviceRange.minS34Mag, parameters.s34Mag)
                                        End If
                                    Else
                                        optionEncounteredFlag = True
                                    End If
                                    If (cIndex <= maxStringLength And Not optionEncounteredFlag) Then
                                        parameters.s34Ang = CSng(Val(ReadNumberToken(compString, cIndex)))
                                        deviceRange.maxS34Ang = Math.Max(deviceRange.maxS34Ang, parameters.s34Ang)
                                        If (deviceRange.minS34Ang = -1) Then
                                            deviceRange.minS34Ang = parameters.s34Ang
                                        Else
                                            deviceRange.minS34Ang = Math.Min(deviceRange.minS34Ang, parameters.s34Ang)
                                        End If
                                    Else
                                        optionEncounteredFlag = True
                                    End If
                                Case ResourceStrings.GetString(53907)
                                    If (cIndex <= maxStringLength And Not optionEncounteredFlag) Then
                                        parameters.s41Mag = CSng(Val(ReadNumberToken(compString, cIndex)))
                                        deviceRange.maxS41Mag = Math.Max(deviceRange.maxS41Mag, parameters.s41Mag)
                                        If (deviceRange.minS41Mag = -1) Then
                                            deviceRange.minS41Mag = parameters.s41Mag
                                        Else
                                            deviceRange.minS41Mag = Math.Min(deviceRange.minS41Mag, parameters.s41Mag)
                                        End If
                                    Else
                                        optionEncounteredFlag = True
                                    End If
                                    If (cIndex <= maxStringLength And Not optionEncounteredFlag) Then
                                        parameters.s41Ang = CSng(Val(ReadNumberToken(compString, cIndex)))
                                        deviceRange.maxS41Ang = Math.Max(deviceRange.maxS41Ang, parameters.s41Ang)
                                        If (deviceRange.minS41Ang = -1) Then
                                            deviceRange.minS41Ang = parameters.s41Ang
                                        Else
                                            deviceRange.minS41Ang = Math.Min(deviceRange.minS41Ang, parameters.s41Ang)
                                        End If
                                    Else
                                        optionEncounteredFlag = True
                                    End If
                                Case ResourceStrings.GetString(53914)
                                    If (cIndex <= maxStringLength And Not optionEncounteredFlag) Then
                                        parameters.s42Mag = CSng(Val(ReadNumberToken(compString, cIndex)))
                                        deviceRange.maxS42Mag = Math.Max(deviceRange.maxS42Mag, parameters.s42Mag)
                                        If (deviceRange.minS42Mag = -1) Then
                                            deviceRange.minS42Mag = parameters.s42Mag
                                        Else
                                            deviceRange.minS42Mag = Math.Min(deviceRange.minS42Mag, parameters.s42Mag)
                                        End If
                                    Else
                                        optionEncounteredFlag = True
                                    End If
                                    If (cIndex <= maxStringLength And Not optionEncounteredFlag) Then
                                        parameters.s42Ang = CSng(Val(ReadNumberToken(compString, cIndex)))
                                        deviceRange.maxS42Ang = Math.Max(deviceRange.maxS42Ang, parameters.s42Ang)
                                        If (deviceRange.minS42Ang = -1) Then
                                            deviceRange.minS42Ang = parameters.s42Ang
                                        Else
                                            deviceRange.minS42Ang = Math.Min(deviceRange.minS42Ang, parameters.s42Ang)
                                        End If
                                    Else
                                        optionEncounteredFlag = True
                                    End If
                                Case ResourceStrings.GetString(53921)
                                    If (cIndex <= maxStringLength And Not optionEncounteredFlag) Then
                                        parameters.s43Mag = CSng(Val(ReadNumberToken(compString, cIndex)))
                                        deviceRange.maxS43Mag = Math.Max(deviceRange.maxS43Mag, parameters.s43Mag)
                                        If (deviceRange.minS43Mag = -1) Then
                                            deviceRange.minS43Mag = parameters.s43Mag
                                        Else
                                            deviceRange.minS43Mag = Math.Min(deviceRange.minS43Mag, parameters.s43Mag)
                                        End If
                                    Else
                                        optionEncounteredFlag = True
                                    End If
                                    If (cIndex <= maxStringLength And Not optionEncounteredFlag) Then
                                        parameters.s43Ang = CSng(Val(ReadNumberToken(compString, cIndex)))
                                        deviceRange.maxS43Ang = Math.Max(deviceRange.maxS43Ang, parameters.s43Ang)
                                        If (deviceRange.minS43Ang = -1) Then
                                            deviceRange.minS43Ang = parameters.s43Ang
                                        Else
                                            deviceRange.minS43Ang = Math.Min(deviceRange.minS43Ang, parameters.s43Ang)
                                        End If
                                    Else
                                        optionEncounteredFlag = True
                                    End If
                                Case ResourceStrings.GetString(53928)
                                    If (cIndex <= maxStringLength And Not optionEncounteredFlag) Then
                                        parameters.s44Mag = CSng(Val(ReadNumberToken(compString, cIndex)))
                                        deviceRange.maxS44Mag = Math.Max(deviceRange.maxS44Mag, parameters.s44Mag)
                                        If (deviceRange.minS44Mag = -1) Then
                                            deviceRange.minS44Mag = parameters.s44Mag
                                        Else
                                            deviceRange.minS44Mag = Math.Min(deviceRange.minS44Mag, parameters.s44Mag)
                                        End If
                                    Else
                                        optionEncounteredFlag = True
                                    End If
                                    If (cIndex <= maxStringLength And Not optionEncounteredFlag) Then
                                        parameters.s44Ang = CSng(Val(ReadNumberToken(compString, cIndex)))
                                        deviceRange.maxS44Ang = Math.Max(deviceRange.maxS44Ang, parameters.s44Ang)
                                        If (deviceRange.minS44Ang = -1) Then
                                            deviceRange.minS44Ang = parameters.s44Ang
                                        Else
                                            deviceRange.minS44Ang = Math.Min(deviceRange.minS44Ang, parameters.s44Ang)
                                        End If
                                    Else
                                        optionEncounteredFlag = True
                                    End If
                            End Select

                        Next iLoopCount
                    End If
                End If
                ' At most one message per line, however many reads were refused.
                If (optionEncounteredFlag) Then
                    'alert the user that the line holds too few values
                    ShowMessage(ResourceStrings.GetString(56178))
                End If
            Catch ex As System.Exception
                ShowErrorMessage(ResourceStrings.GetString(56225), ex)
                ' On an exception the line's partly read values are replaced by Nothing, while any
                ' updates already made to deviceRange remain.
                parameters = Nothing
            End Try
            Return parameters
        End Function


        ''' <summary>
        ''' Builds a message from a resource prefix, the caller's context text and the exception
        ''' message, beeps, and shows it in a modal box with an OK button. Afterwards it copies the
        ''' same text into the info box of the default Frmmain instance. Many drawing routines call
        ''' it from their catch blocks, so a failure during painting raises a dialog each time the
        ''' failing code runs.
        ''' </summary>
        Public Sub ShowErrorMessage(ByVal errorString As String, ByVal excpt As Exception)
            'Name: ShowErrorMessage
            'Inputs: errorString as string, excpt as exception
            'Returns: Void
            'Side effects: Shows a message box and prints the error to the information box
            'Calls: none
            'Description: Given an error string and the exception, this routine displays
            '             the error information to the user.

            Dim msg As String
            Dim tile As String
            Dim response As DialogResult

            msg = ResourceStrings.GetString(56234) & errorString & ResourceStrings.GetString(56249) & excpt.Message & ResourceStrings.GetString(14641)
            tile = ResourceStrings.GetString(56276)
            Beep()
            response = MessageBox.Show(msg, tile, MessageBoxButtons.OK)

            ' This runs only after the dialog is closed, because MessageBox.Show blocks until
            ' then. It writes to My.Forms.Frmmain, the project's default instance of the form.
            My.Forms.Frmmain.InfoTextBox.Text = msg

        End Sub


        ''' <summary>
        ''' Writes the text to the main form's message box first, so it is already shown there
        ''' behind the dialog, then beeps and shows it in a modal box with the default OK button.
        ''' </summary>
        Public Sub ShowMessage(ByVal errorString As String)
            'Name: ShowMessage
            'Inputs: errorString as string
            'Returns: Void
            'Side effects: Prints the string to the message box of the main window
            'Calls: none
            'Description: Given an error string, output it to the Rich Textbox,
            'beep and show it in a message box.

            My.Forms.Frmmain.MessageRichTextBox.Text = errorString
            Beep()
            Dim response As DialogResult = MessageBox.Show(errorString)

        End Sub


        ''' <summary>
        ''' Sends the same output to the message box, with the same beep, as ShowMessage, but opens
        ''' no dialog, so it returns at once.
        ''' </summary>
        Public Sub SetMessageText(ByVal errorString As String)
            'Name: SetMessageText
            'Inputs: errorString as string
            'Returns: Void
            'Side effects: Prints the string to the message box of the main window
            'Calls: none
            'Description: Given an error string, output it to the Rich Textbox and
            'then beep.

            My.Forms.Frmmain.MessageRichTextBox.Text = errorString
            Beep()

        End Sub


        ''' <summary>
        ''' Draws one trace for each checked entry of Frmmain.textArray. The entry's two port
        ''' numbers are looked up in the active port table, and the points of the matching S
        ''' parameter are joined by DrawClippedLine. Only points whose frequency lies within the
        ''' start and stop values typed on the main form, scaled by Frmmain.frequencyRange, are
        ''' drawn. The data comes from Frmmain.FDTDSParameterData when either FDTD flag is set, and
        ''' from sParametersFrequency otherwise.
        ''' </summary>
        Public Sub DrawSParameterPoints(ByVal e As System.Windows.Forms.PaintEventArgs, _
                                ByRef sParametersFrequency As SParameterDataClass, _
                                ByVal iLocation As Frmmain.optionLineParam, _
                                ByVal centerX As Integer, ByVal centerY As Integer, _
                                ByVal lossTangentString As String)
            'Name: DrawSParameterPoints
            'Inputs: ByVal e As System.Windows.Forms.PaintEventArgs, ByRef sParametersFrequency As SParameterDataClass, ...
            'Returns: void
            'Side effects: Draws the checked S parameter traces
            'Calls: DrawClippedLine
            'Description: For every checked list item, finds the two ports and draws the
            '             points that lie inside the selected frequency window.

            Dim emittedpen As New Pen(Brushes.Black, 2)
            Dim temporaryStructure As Frmmain.ListItemData
            Dim firstPointRadiusFlag, insideSmithChartFlag As Boolean
            Dim x1, y1 As Single
            Dim sParameter1, sParameter2 As Integer
            Dim real1, imaginary1 As Single

            Try
                ' These two flags, together with x1 and y1, are the running state that
                ' DrawClippedLine carries from one point to the next through its ByRef parameters.
                insideSmithChartFlag = False
                firstPointRadiusFlag = True

                ' CSng converts the text box contents with the current culture and throws on text
                ' that is not a number; the catch then shows an error and nothing is drawn. Both
                ' window limits are inclusive.
                Dim center1 As Single = CSng(My.Forms.Frmmain.StartFrequencyTextBox.Text) * Frmmain.frequencyRange
                Dim center2 As Single = CSng(My.Forms.Frmmain.StopFrequencyTextBox.Text) * Frmmain.frequencyRange
                For Each temporaryStructure In Frmmain.textArray
                    If (temporaryStructure.checked = True) Then
                        ' Every pair (j1, j2) is tested. A trace is drawn for each pair where j1
                        ' matches Port1Number and j2 matches Port2Number in the same pass, so with
                        ' unique port numbers that is once per checked entry. An entry whose port
                        ' is missing from the table draws nothing. Both loops run over
                        ' sParametersFrequency.noOfSParameters, in either mode.
                        For j1 As Integer = 0 To sParametersFrequency.noOfSParameters - 1
                            For j2 As Integer = 0 To sParametersFrequency.noOfSParameters - 1
                                Dim portAFound, portBFound As Boolean
                                portAFound = False
                                portBFound = False
                                If (Frmmain.FDTDModeFlag = True Or Frmmain.fdtdAntennaFlag = True) Then
                                    If (temporaryStructure.Port1Number = Frmmain.FDTDPortnumbers(j1).portNo) Then
                                        sParameter1 = Frmmain.FDTDPortnumbers(j1).arrayPosition
                                        portAFound = True
                                    End If
                                Else
                                    If (temporaryStructure.Port1Number = Frmmain.portNumbers(j1).portNo) Then
                                        sParameter1 = Frmmain.portNumbers(j1).arrayPosition
                                        portAFound = True
                                    End If
                                End If
                                If (Frmmain.FDTDModeFlag = True Or Frmmain.fdtdAntennaFlag = True) Then
                                    If (temporaryStructure.Port2Number = Frmmain.FDTDPortnumbers(j2).portNo) Then
                                        sParameter2 = Frmmain.FDTDPortnumbers(j2).arrayPosition
                                        portBFound = True
                                    End If
                                Else
                                    If (temporaryStructure.Port2Number = Frmmain.portNumbers(j2).portNo) Then
                                        sParameter2 = Frmmain.portNumbers(j2).arrayPosition
                                        portBFound = True
                                    End If
                                End If
                                ' Both found flags are set anew in every inner pass, so when this
                                ' is True, sParameter1 and sParameter2 belong to the current pair.
                                If (portAFound And portBFound) Then
                                    emittedpen.Brush = temporaryStructure.brush
                                    ' Resetting the flag keeps a new trace from being joined to
                                    ' the last point of the previous one.
                                    firstPointRadiusFlag = True
                                    ' The loop runs to noOfPoints inclusive, so the point arrays
                                    ' need noOfPoints + 1 rows. The frequency is read from element
                                    ' (i, 0, 0) and the complex value from (i, sParameter1,
                                    ' sParameter2).
                                    For i As Integer = 0 To sParametersFrequency.noOfPoints Step 1
                                        Dim frequencyWindowFlag As Boolean
                                        frequencyWindowFlag = False
                                        If (Frmmain.FDTDModeFlag = True Or Frmmain.fdtdAntennaFlag) Then
                                            If (Frmmain.FDTDSParameterData.sParameters(i, 0, 0).frequency >= center1 And Frmmain.FDTDSParameterData.sParameters(i, 0, 0).frequency <= center2) Then
                                                frequencyWindowFlag = True
                                            End If
                                            real1 = Frmmain.FDTDSParameterData.sParameters(i, sParameter1, sParameter2).real
                                            imaginary1 = Frmmain.FDTDSParameterData.sParameters(i, sParameter1, sParameter2).imaginary
                                        Else
                                            If (sParametersFrequency.sParameters(i, 0, 0).frequency >= center1 And sParametersFrequency.sParameters(i, 0, 0).frequency <= center2) Then
                                                frequencyWindowFlag = True
                                            End If
                                            real1 = sParametersFrequency.sParameters(i, sParameter1, sParameter2).real
                                            imaginary1 = sParametersFrequency.sParameters(i, sParameter1, sParameter2).imaginary
                                        End If
                                        If (frequencyWindowFlag) Then ' Only draws the points inside the frequency window
                                            ' Points outside the window are skipped without
                                            ' touching the segment state, so the next point inside
                                            ' the window is joined to the last one drawn.
                                            DrawClippedLine(e, emittedpen, real1, imaginary1, centerX, centerY, _
                                                           firstPointRadiusFlag, insideSmithChartFlag, x1, y1)
                                        End If
                                    Next 'End all the data points
                                End If 'portA and PortB if statement
                            Next
                        Next
                    End If
                Next
            Catch ex As Exception
                ShowErrorMessage(ResourceStrings.GetString(56317), ex)
            Finally
                emittedpen.Dispose()
            End Try
        End Sub


        ''' <summary>
        ''' Joins the current point to the previously accepted one, mapping a normalized value to
        ''' pixels as (centerX + re * centerX, centerY - im * centerY). With both centres at 200,
        ''' the value 0.5 + 0.5i lands at (300, 100). The caller's flags and stored point carry the
        ''' state between calls, so the calls must follow the order of the points.
        ''' </summary>
        Public Sub DrawClippedLine(ByVal e As System.Windows.Forms.PaintEventArgs, _
                                ByVal emittedpen As Pen, _
                                ByVal real1 As Single, ByVal imaginary1 As Single, _
                                ByVal centerX As Single, ByVal centerY As Single, _
                                ByRef firstPointRadiusFlag As Boolean, ByRef insideSmithChartFlag As Boolean, _
                                ByRef x1 As Single, ByRef y1 As Single)
            'Name: DrawClippedLine
            'Inputs: ByVal e As System.Windows.Forms.PaintEventArgs, ByVal emittedpen As Pen, ByVal real1 As Single, ByVal imaginary1 As Single, ByVal centerX As Single, ByVal centerY As Single, ByRef firstPointRadiusFlag As Boolean, ByRef insideSmithChartFlag As Boolean, ByRef x1 As Single, ByRef y1 As Single
            'Returns: void
            'Side effects: Draws a line from the previous point to the current point
            'Calls: none
            'Description: Remembers the first point and joins each following point to the
            '             previous one, restarting the trace after an out of range point.

            If (CSng(Math.Sqrt(Math.Pow(real1, 2) + Math.Pow(imaginary1, 2))) > centerX) Then
                ' A point whose magnitude exceeds centerX is refused. insideSmithChartFlag set
                ' True marks the refusal here, and firstPointRadiusFlag set True makes the next
                ' accepted point start a new segment.
                insideSmithChartFlag = True
                firstPointRadiusFlag = True
            Else
                insideSmithChartFlag = False
            End If
            ' A first point is only stored; nothing is drawn until a second accepted point
            ' arrives. Trace: accepted A stores A; accepted B draws A to B and stores B; refused C
            ' draws nothing; accepted D stores D without a line from B.
            If (insideSmithChartFlag = False And firstPointRadiusFlag = True) Then
                x1 = real1
                y1 = imaginary1
            End If
            ' firstPointRadiusFlag does not change between the two tests, so at most one of these
            ' two blocks runs for any point.
            If (insideSmithChartFlag = False And firstPointRadiusFlag = False) Then
                e.Graphics.DrawLine(emittedpen, centerX + x1 * centerX, centerY - y1 * centerY, centerX + real1 * centerX, centerY - imaginary1 * centerY)
                x1 = real1
                y1 = imaginary1
            End If
            ' This is cleared only after an accepted point. After a skipped point it stays set,
            ' so the next accepted point starts a new segment.
            firstPointRadiusFlag = insideSmithChartFlag
            ' Leaves the caller's flag False on return. The state needed for the next point lives
            ' in firstPointRadiusFlag and the stored x1, y1.
            insideSmithChartFlag = False
        End Sub


        ''' <summary>
        ''' Draws an 8-by-8 square centred on the marker's mapped position, in the colour of the
        ''' list item's brush, using the same pixel mapping as DrawClippedLine. With both centres at
        ''' 200 and a marker at 0.5 - 0.5i, the square's top-left corner is at (296, 296).
        ''' </summary>
        Public Sub DrawMarker(ByVal e As System.Windows.Forms.PaintEventArgs, _
                              ByRef markerData As Frmmain.ListItemData, _
                              ByVal centerX As Single, ByVal centerY As Single)
            'Name: DrawMarker
            'Inputs: e As System.Windows.Forms.PaintEventArgs, markerData As ListItemData, centerX As Single, centerY As Single
            'Returns: void
            'Side effects: Draws a small square at the marker position
            'Calls: none
            'Description: Draws the marker of a list item in the item's color.

            Try
                Dim markerPen As New Pen(Brushes.Black, 2)
                markerPen.Brush = markerData.brush
                ' A NaN in either part skips the drawing, and nothing else happens for that
                ' marker.
                If Not (Single.IsNaN(markerData.real) Or Single.IsNaN(markerData.imaginary)) Then
                    e.Graphics.DrawRectangle(markerPen, centerX + markerData.real * centerX - 4, centerY - markerData.imaginary * centerY - 4, 8, 8)
                End If
                markerPen.Dispose()
            Catch ex As Exception
                ShowErrorMessage(ResourceStrings.GetString(56326), ex)
            End Try
        End Sub


        ''' <summary>
        ''' The angle is taken in degrees and 2 * PI * angle / 360 converts it to radians.
        ''' ConvertDataFormat pairs this with ToImaginaryPart to fill the rectangular fields.
        ''' </summary>
        Public Function ToRealPart(ByVal magnitude As Single, ByVal angle As Single) As Single
            'Name: ToRealPart
            'Inputs: magnitude As Single, angle As Single (degrees)
            'Returns: the real part
            'Side effects: none
            'Calls: none
            'Description: Converts a polar value to its real part.
            Try
                ' Example: magnitude 2 at 60 degrees gives 2 * cos(60°) = 1. At 90 degrees the
                ' result is a tiny non-zero value from the rounding of PI, not exactly 0.
                ToRealPart = magnitude * Math.Cos(2 * Math.PI * angle / 360)
            Catch ex As Exception
                ShowErrorMessage(ResourceStrings.GetString(56335), ex)
                ToRealPart = 0
            End Try
        End Function


        ''' <summary>
        ''' The companion of ToRealPart, taking the same magnitude and angle in degrees and
        ''' returning the sine part.
        ''' </summary>
        Public Function ToImaginaryPart(ByVal magnitude As Single, ByVal angle As Single) As Single
            'Name: ToImaginaryPart
            'Inputs: magnitude As Single, angle As Single (degrees)
            'Returns: the imaginary part
            'Side effects: none
            'Calls: none
            'Description: Converts a polar value to its imaginary part.
            Try
                ' Example: magnitude 2 at 30 degrees gives 1, and magnitude 0.5 at -90 degrees
                ' gives -0.5.
                ToImaginaryPart = magnitude * Math.Sin(2 * Math.PI * angle / 360)
            Catch ex As Exception
                ShowErrorMessage(ResourceStrings.GetString(56344), ex)
                ToImaginaryPart = 0
            End Try
        End Function


        ''' <summary>
        ''' Picks one of three conversions by matching dataFormat, without regard to case, against
        ''' three resource strings; any other value leaves both lists untouched. The first two cases
        ''' fill rectangularList from polarList and the third fills polarList from rectangularList.
        ''' Each clears its target first, so the target is replaced rather than appended to. In the
        ''' rectangular lists the Mag field of each pair holds the real part and the Ang field the
        ''' imaginary part.
        ''' </summary>
        Public Sub ConvertDataFormat(ByVal dataFormat As String, _
                                     ByRef polarList As System.Collections.ArrayList, _
                                     ByRef rectangularList As System.Collections.ArrayList)
            'Name: ConvertDataFormat
            'Inputs: dataFormat As String, polarList As ArrayList, rectangularList As ArrayList
            'Returns: void
            'Side effects: fills one of the two lists from the other
            'Calls: ToRealPart, ToImaginaryPart, DecibelToLinear, ComplexMagnitude, ComplexPhaseDegrees
            'Description: Converts magnitude/angle or decibel/angle data into real/imaginary
            '             data, or real/imaginary data into magnitude/phase data.

            Try
                Dim polarData, rectangularData As Frmmain.sParametersStruc
                Select Case dataFormat
                    Case ResourceStrings.GetString(54034)
                        rectangularList.Clear()
                        ' For Each casts each ArrayList entry to the structure type. An entry of
                        ' another type makes the cast fail, and the catch then stops the
                        ' conversion with the target list partly filled.
                        For Each polarData In polarList
                            rectangularData.frequency = polarData.frequency
                            ' Example: magnitude 0.5 at -90 degrees becomes a real part of about 0
                            ' and an imaginary part of -0.5.
                            rectangularData.s11Mag = ToRealPart(polarData.s11Mag, polarData.s11Ang)
                            rectangularData.s11Ang = ToImaginaryPart(polarData.s11Mag, polarData.s11Ang)
                            rectangularData.s12Mag = ToRealPart(polarData.s12Mag, polarData.s12Ang)
                            rectangularData.s12Ang = ToImaginaryPart(polarData.s12Mag, polarData.s12Ang)
                            rectangularData.s13Mag = ToRealPart(polarData.s13Mag, polarData.s13Ang)
                            rectangularData.s13Ang = ToImaginaryPart(polarData.s13Mag, polarData.s13Ang)
                            rectangularData.s14Mag = ToRealPart(polarData.s14Mag, polarData.s14Ang)
                            rectangularData.s14Ang = ToImaginaryPart(polarData.s14Mag, polarData.s14Ang)
                            rectangularData.s21Mag = ToRealPart(polarData.s21Mag, polarData.s21Ang)
                            rectangularData.s21Ang = ToImaginaryPart(polarData.s21Mag, polarData.s21Ang)
                            rectangularData.s22Mag = ToRealPart(polarData.s22Mag, polarData.s22Ang)
                            rectangularData.s22Ang = ToImaginaryPart(polarData.s22Mag, polarData.s22Ang)
                            rectangularData.s23Mag = ToRealPart(polarData.s23Mag, polarData.s23Ang)
                            rectangularData.s23Ang = ToImaginaryPart(polarData.s23Mag, polarData.s23Ang)
                            rectangularData.s24Mag = ToRealPart(polarData.s24Mag, polarData.s24Ang)
                            rectangularData.s24Ang = ToImaginaryPart(polarData.s24Mag, polarData.s24Ang)
                            rectangularData.s31Mag = ToRealPart(polarData.s31Mag, polarData.s31Ang)
                            rectangularData.s31Ang = ToImaginaryPart(polarData.s31Mag, polarData.s31Ang)
                            rectangularData.s32Mag = ToRealPart(polarData.s32Mag, polarData.s32Ang)
                            rectangularData.s32Ang = ToImaginaryPart(polarData.s32Mag, polarData.s32Ang)
                            rectangularData.s33Mag = ToRealPart(polarData.s33Mag, polarData.s33Ang)
                            rectangularData.s33Ang = ToImaginaryPart(polarData.s33Mag, polarData.s33Ang)
                            rectangularData.s34Mag = ToRealPart(polarData.s34Mag, polarData.s34Ang)
                            rectangularData.s34Ang = ToImaginaryPart(polarData.s34Mag, polarData.s34Ang)
                            rectangularData.s41Mag = ToRealPart(polarData.s41Mag, polarData.s41Ang)
                            rectangularData.s41Ang = ToImaginaryPart(polarData.s41Mag, polarData.s41Ang)
                            rectangularData.s42Mag = ToRealPart(polarData.s42Mag, polarData.s42Ang)
                            rectangularData.s42Ang = ToImaginaryPart(polarData.s42Mag, polarData.s42Ang)
                            rectangularData.s43Mag = ToRealPart(polarData.s43Mag, polarData.s43Ang)
                            rectangularData.s43Ang = ToImaginaryPart(polarData.s43Mag, polarData.s43Ang)
                            rectangularData.s44Mag = ToRealPart(polarData.s44Mag, polarData.s44Ang)
                            rectangularData.s44Ang = ToImaginaryPart(polarData.s44Mag, polarData.s44Ang)
                            ' rectangularData is reused for every entry, but all of its fields are
                            ' assigned before each Add, so no value carries over from the previous
                            ' entry.
                            rectangularList.Add(rectangularData)
                        Next
                    Case ResourceStrings.GetString(54039)
                        rectangularList.Clear()
                        For Each polarData In polarList
                            rectangularData.frequency = polarData.frequency
                            ' The decibel magnitudes are first turned into linear ones on the loop
                            ' variable, then converted exactly as in the first case. -6.02 dB
                            ' becomes about 0.5, and 0 dB becomes 1.
                            polarData.s11Mag = DecibelToLinear(polarData.s11Mag)
                            polarData.s12Mag = DecibelToLinear(polarData.s12Mag)
                            polarData.s13Mag = DecibelToLinear(polarData.s13Mag)
                            polarData.s14Mag = DecibelToLinear(polarData.s14Mag)
                            polarData.s21Mag = DecibelToLinear(polarData.s21Mag)
                            polarData.s22Mag = DecibelToLinear(polarData.s22Mag)
                            polarData.s23Mag = DecibelToLinear(polarData.s23Mag)
                            polarData.s24Mag = DecibelToLinear(polarData.s24Mag)
                            polarData.s31Mag = DecibelToLinear(polarData.s31Mag)
                            polarData.s32Mag = DecibelToLinear(polarData.s32Mag)
                            polarData.s33Mag = DecibelToLinear(polarData.s33Mag)
                            polarData.s34Mag = DecibelToLinear(polarData.s34Mag)
                            polarData.s41Mag = DecibelToLinear(polarData.s41Mag)
                            polarData.s42Mag = DecibelToLinear(polarData.s42Mag)
                            polarData.s43Mag = DecibelToLinear(polarData.s43Mag)
                            polarData.s44Mag = DecibelToLinear(polarData.s44Mag)
                            rectangularData.s11Mag = ToRealPart(polarData.s11Mag, polarData.s11Ang)
                            rectangularData.s11Ang = ToImaginaryPart(polarData.s11Mag, polarData.s11Ang)
                            rectangularData.s12Mag = ToRealPart(polarData.s12Mag, polarData.s12Ang)
                            rectangularData.s12Ang = ToImaginaryPart(polarData.s12Mag, polarData.s12Ang)
                            rectangularData.s13Mag = ToRealPart(polarData.s13Mag, polarData.s13Ang)
                            rectangularData.s13Ang = ToImaginaryPart(polarData.s13Mag, polarData.s13Ang)
                            rectangularData.s14Mag = ToRealPart(polarData.s14Mag, polarData.s14Ang)
                            rectangularData.s14Ang = ToImaginaryPart(polarData.s14Mag, polarData.s14Ang)
                            rectangularData.s21Mag = ToRealPart(polarData.s21Mag, polarData.s21Ang)
                            rectangularData.s21Ang = ToImaginaryPart(polarData.s21Mag, polarData.s21Ang)
                            rectangularData.s22Mag = ToRealPart(polarData.s22Mag, polarData.s22Ang)
                            rectangularData.s22Ang = ToImaginaryPart(polarData.s22Mag, polarData.s22Ang)
                            rectangularData.s23Mag = ToRealPart(polarData.s23Mag, polarData.s23Ang)
                            rectangularData.s23Ang = ToImaginaryPart(polarData.s23Mag, polarData.s23Ang)
                            rectangularData.s24Mag = ToRealPart(polarData.s24Mag, polarData.s24Ang)
                            rectangularData.s24Ang = ToImaginaryPart(polarData.s24Mag, polarData.s24Ang)
                            rectangularData.s31Mag = ToRealPart(polarData.s31Mag, polarData.s31Ang)
                            rectangularData.s31Ang = ToImaginaryPart(polarData.s31Mag, polarData.s31Ang)
                            rectangularData.s32Mag = ToRealPart(polarData.s32Mag, polarData.s32Ang)
                            rectangularData.s32Ang = ToImaginaryPart(polarData.s32Mag, polarData.s32Ang)
                            rectangularData.s33Mag = ToRealPart(polarData.s33Mag, polarData.s33Ang)
                            rectangularData.s33Ang = ToImaginaryPart(polarData.s33Mag, polarData.s33Ang)
                            rectangularData.s34Mag = ToRealPart(polarData.s34Mag, polarData.s34Ang)
                            rectangularData.s34Ang = ToImaginaryPart(polarData.s34Mag, polarData.s34Ang)
                            rectangularData.s41Mag = ToRealPart(polarData.s41Mag, polarData.s41Ang)
                            rectangularData.s41Ang = ToImaginaryPart(polarData.s41Mag, polarData.s41Ang)
                            rectangularData.s42Mag = ToRealPart(polarData.s42Mag, polarData.s42Ang)
                            rectangularData.s42Ang = ToImaginaryPart(polarData.s42Mag, polarData.s42Ang)
                            rectangularData.s43Mag = ToRealPart(polarData.s43Mag, polarData.s43Ang)
                            rectangularData.s43Ang = ToImaginaryPart(polarData.s43Mag, polarData.s43Ang)
                            rectangularData.s44Mag = ToRealPart(polarData.s44Mag, polarData.s44Ang)
                            rectangularData.s44Ang = ToImaginaryPart(polarData.s44Mag, polarData.s44Ang)
                            rectangularList.Add(rectangularData)
                        Next
                    Case ResourceStrings.GetString(54044)
                        polarList.Clear()
                        For Each rectangularData In rectangularList
                            polarData.frequency = rectangularData.frequency
                            ' Example: real 3 and imaginary 4 give magnitude 5 here and, in the
                            ' angle lines below, about 53.13 degrees.
                            polarData.s11Mag = ComplexMagnitude(rectangularData.s11Mag, rectangularData.s11Ang)
                            polarData.s12Mag = ComplexMagnitude(rectangularData.s12Mag, rectangularData.s12Ang)
                            polarData.s13Mag = ComplexMagnitude(rectangularData.s13Mag, rectangularData.s13Ang)
                            polarData.s14Mag = ComplexMagnitude(rectangularData.s14Mag, rectangularData.s14Ang)
                            polarData.s21Mag = ComplexMagnitude(rectangularData.s21Mag, rectangularData.s21Ang)
                            polarData.s22Mag = ComplexMagnitude(rectangularData.s22Mag, rectangularData.s22Ang)
                            polarData.s23Mag = ComplexMagnitude(rectangularData.s23Mag, rectangularData.s23Ang)
                            polarData.s24Mag = ComplexMagnitude(rectangularData.s24Mag, rectangularData.s24Ang)
                            polarData.s31Mag = ComplexMagnitude(rectangularData.s31Mag, rectangularData.s31Ang)
                            polarData.s32Mag = ComplexMagnitude(rectangularData.s32Mag, rectangularData.s32Ang)
                            polarData.s33Mag = ComplexMagnitude(rectangularData.s33Mag, rectangularData.s33Ang)
                            polarData.s34Mag = ComplexMagnitude(rectangularData.s34Mag, rectangularData.s34Ang)
                            polarData.s41Mag = ComplexMagnitude(rectangularData.s41Mag, rectangularData.s41Ang)
                            polarData.s42Mag = ComplexMagnitude(rectangularData.s42Mag, rectangularData.s42Ang)
                            polarData.s43Mag = ComplexMagnitude(rectangularData.s43Mag, rectangularData.s43Ang)
                            polarData.s44Mag = ComplexMagnitude(rectangularData.s44Mag, rectangularData.s44Ang)
                            ' ComplexPhaseDegrees gives the angle in degrees in the correct
                            ' quadrant, matching the degrees taken by the other two cases.
                            polarData.s11Ang = ComplexPhaseDegrees(rectangularData.s11Mag, rectangularData.s11Ang)
                            polarData.s12Ang = ComplexPhaseDegrees(rectangularData.s12Mag, rectangularData.s12Ang)
                            polarData.s13Ang = ComplexPhaseDegrees(rectangularData.s13Mag, rectangularData.s13Ang)
                            polarData.s14Ang = ComplexPhaseDegrees(rectangularData.s14Mag, rectangularData.s14Ang)
                            polarData.s21Ang = ComplexPhaseDegrees(rectangularData.s21Mag, rectangularData.s21Ang)
                            polarData.s22Ang = ComplexPhaseDegrees(rectangularData.s22Mag, rectangularData.s22Ang)
                            polarData.s23Ang = ComplexPhaseDegrees(rectangularData.s23Mag, rectangularData.s23Ang)
                            polarData.s24Ang = ComplexPhaseDegrees(rectangularData.s24Mag, rectangularData.s24Ang)
                            polarData.s31Ang = ComplexPhaseDegrees(rectangularData.s31Mag, rectangularData.s31Ang)
                            polarData.s32Ang = ComplexPhaseDegrees(rectangularData.s32Mag, rectangularData.s32Ang)
                            polarData.s33Ang = ComplexPhaseDegrees(rectangularData.s33Mag, rectangularData.s33Ang)
                            polarData.s34Ang = ComplexPhaseDegrees(rectangularData.s34Mag, rectangularData.s34Ang)
                            polarData.s41Ang = ComplexPhaseDegrees(rectangularData.s41Mag, rectangularData.s41Ang)
                            polarData.s42Ang = ComplexPhaseDegrees(rectangularData.s42Mag, rectangularData.s42Ang)
                            polarData.s43Ang = ComplexPhaseDegrees(rectangularData.s43Mag, rectangularData.s43Ang)
                            polarData.s44Ang = ComplexPhaseDegrees(rectangularData.s44Mag, rectangularData.s44Ang)
                            polarList.Add(polarData)
                        Next
                End Select
            Catch ex As Exception
                ShowErrorMessage(ResourceStrings.GetString(56353), ex)
            End Try
        End Sub


        ''' <summary>
        ''' Converts only the four two-port pairs S11, S21, S12 and S22. Each Mag field is read as
        ''' the real part and each Ang field as the imaginary part, and the result is written back
        ''' the same way; the three- and four-port fields are left as they are. The conversion
        ''' itself is done by ComplexNumbersModule.ComplexImpedanceToGamma, and CSng narrows its
        ''' parts back to Single.
        ''' </summary>
        Public Sub ImpedanceToGamma(ByRef sParameters As Frmmain.sParametersStruc)
            'Name: ImpedanceToGamma
            'Inputs: sParameters As sParametersStruc
            'Returns: void
            'Side effects: replaces S11, S21, S12 and S22 by their reflection coefficients
            'Calls: ComplexImpedanceToGamma
            'Description: Converts the two-port impedance values to reflection coefficients.

            Dim complexValue As ComplexNumbersModule.ComplexNumber
            ' complexValue is reused for each pair, and both of its parts are reassigned before
            ' every call, so the four conversions do not affect one another.
            complexValue.re = sParameters.s11Mag
            complexValue.im = sParameters.s11Ang
            complexValue = ComplexNumbersModule.ComplexImpedanceToGamma(complexValue)
            sParameters.s11Mag = CSng(complexValue.re)
            sParameters.s11Ang = CSng(complexValue.im)
            complexValue.re = sParameters.s21Mag
            complexValue.im = sParameters.s21Ang
            complexValue = ComplexNumbersModule.ComplexImpedanceToGamma(complexValue)
            sParameters.s21Mag = CSng(complexValue.re)
            sParameters.s21Ang = CSng(complexValue.im)
            complexValue.re = sParameters.s12Mag
            complexValue.im = sParameters.s12Ang
            complexValue = ComplexNumbersModule.ComplexImpedanceToGamma(complexValue)
            sParameters.s12Mag = CSng(complexValue.re)
            sParameters.s12Ang = CSng(complexValue.im)
            complexValue.re = sParameters.s22Mag
            complexValue.im = sParameters.s22Ang
            complexValue = ComplexNumbersModule.ComplexImpedanceToGamma(complexValue)
            sParameters.s22Mag = CSng(complexValue.re)
            sParameters.s22Ang = CSng(complexValue.im)
        End Sub


        ''' <summary>
        ''' Converts an amplitude in decibels with 10^(dB / 20). ConvertDataFormat applies it to
        ''' every magnitude before the polar-to-rectangular step.
        ''' </summary>
        Public Function DecibelToLinear(ByVal dbValue As Single) As Single
            'Name: DecibelToLinear
            'Inputs: dbValue As Single
            'Returns: the linear magnitude
            'Side effects: none
            'Calls: none
            'Description: Converts a magnitude in decibels to a linear magnitude.
            Try
                ' Examples: -20 dB gives 0.1, 0 dB gives 1 and 20 dB gives 10. A value too large
                ' for Single becomes infinity on assignment rather than raising an exception.
                DecibelToLinear = 10 ^ (dbValue / 20)
            Catch ex As Exception
                ShowErrorMessage(ResourceStrings.GetString(56362), ex)
                DecibelToLinear = 0
            End Try
        End Function


        ''' <summary>
        ''' Returns the length of the vector (realPart, imaginaryPart). ConvertDataFormat uses it to
        ''' rebuild magnitudes from rectangular data.
        ''' </summary>
        Public Function ComplexMagnitude(ByVal realPart As Single, ByVal imaginaryPart As Single) As Single
            'Name: ComplexMagnitude
            'Inputs: realPart As Single, imaginaryPart As Single
            'Returns: the magnitude
            'Side effects: none
            'Calls: none
            'Description: Returns the magnitude of a complex value.
            Try
                ' Example: (3, 4) gives 5. Math.Pow and Math.Sqrt work in Double, and the result
                ' is narrowed to Single on assignment.
                ComplexMagnitude = Math.Sqrt(Math.Pow(realPart, 2) + Math.Pow(imaginaryPart, 2))
            Catch ex As Exception
                ShowErrorMessage(ResourceStrings.GetString(56371), ex)
                ComplexMagnitude = 0
            End Try
        End Function


        ''' <summary>
        ''' Returns the phase in radians from the tangent alone, without the quadrant correction
        ''' done by ComplexPhaseDegrees.
        ''' </summary>
        Public Function ComplexPhase(ByVal realPart As Single, ByVal imaginaryPart As Single) As Single
            'Name: ComplexPhase
            'Inputs: realPart As Single, imaginaryPart As Single
            'Returns: the phase in radians
            'Side effects: none
            'Calls: none
            'Description: Returns the arc tangent of imaginaryPart / realPart.
            Try
                ' Math.Atan returns values between -PI/2 and PI/2, so (-1, -1) gives PI/4, the
                ' same as (1, 1). A zero real part divides a Single by zero, which gives infinity
                ' or NaN instead of an exception: (0, 1) gives PI/2 and (0, 0) gives NaN.
                ComplexPhase = Math.Atan(imaginaryPart / realPart)
            Catch ex As Exception
                ShowErrorMessage(ResourceStrings.GetString(56380), ex)
                ComplexPhase = 0
            End Try
        End Function


        ''' <summary>
        ''' Returns the full phase angle in degrees, from -180 up to 180. ConvertDataFormat uses it
        ''' when it rebuilds polar data from rectangular data.
        ''' </summary>
        Public Function ComplexPhaseDegrees(ByVal realPart As Single, ByVal imaginaryPart As Single) As Single
            'Name: ComplexPhaseDegrees
            'Inputs: realPart As Single, imaginaryPart As Single
            'Returns: the phase in degrees
            'Side effects: none
            'Calls: none
            'Description: Returns the phase of a complex value in degrees, adjusted for
            '             the quadrant.
            Try
                ' The reference angle comes from the absolute values, so it lies between 0 and 90
                ' degrees, and the branches below place it in its quadrant. Examples: (-1, 1)
                ' gives 135, (-1, -1) gives -135, and (1, -1) gives -45.
                Dim angle As Single = CSng(Math.Atan(Math.Abs(imaginaryPart) / Math.Abs(realPart)) * 180 / Math.PI)
                ' On the axes: (1, 0) and (0, 1) match no branch and keep 0 and 90; (-1, 0) gives
                ' 180 and (0, -1) gives -90. (0, 0) gives NaN from 0/0, without an exception.
                If (realPart > 0 And imaginaryPart > 0) Then
                    'first quadrant: the angle stays as it is
                ElseIf (realPart < 0 And imaginaryPart >= 0) Then
                    angle = 180 - angle
                ElseIf (realPart < 0 And imaginaryPart < 0) Then
                    angle = -180 + angle
                ElseIf (realPart >= 0 And imaginaryPart < 0) Then
                    angle = -angle
                End If
                ComplexPhaseDegrees = angle
            Catch ex As Exception
                ShowErrorMessage(ResourceStrings.GetString(56389), ex)
                ComplexPhaseDegrees = 0
            End Try
        End Function


        ''' <summary>
        ''' Prints the grid without labels, using whole-pixel coordinates. The circles are reflected
        ''' about x = xCenter so they touch the left edge. The arcs are centred on x = 0 and drawn
        ''' with PrintArc, which takes the right-hand side of each circle, so the printed geometry
        ''' follows the same construction as DrawAdmittanceChartGrid.
        ''' </summary>
        Public Sub PrintSmithChart(ByVal e As System.Drawing.Printing.PrintPageEventArgs, _
                                   ByVal Pn As Pen, _
                                   ByVal xCenter As Integer, ByVal yCenter As Integer, _
                                   ByVal radius As Integer)
            'Name: PrintSmithChart
            'Inputs: e As PrintPageEventArgs, Pn As Pen, xCenter As Integer, yCenter As Integer, radius As Integer
            'Returns: void
            'Side effects: Prints the chart grid
            'Calls: PrintCircle, PrintArc
            'Description: Prints the enclosing circle, the mirrored constant value circles,
            '             the real axis and the mirrored arcs.

            Try
                PrintCircle(e, Pn, xCenter, yCenter, radius)
                Dim x0, YO1, R, y, x2, y2, r1, r2 As Integer
                Dim chartValue As Single = 0.2
                ' CInt rounds to the nearest whole number, with halves going to the even
                ' neighbour, so each centre and radius can be off by up to half a pixel. For
                ' xCenter 200 and value 0.2, x0 is 233 and R is 167, which gives a circle centred
                ' at 167.
                x0 = CInt((chartValue / (chartValue + 1) + 1) * xCenter)
                R = CInt(xCenter / (chartValue + 1))
                PrintCircle(e, Pn, 2 * xCenter - x0, yCenter, R)
                chartValue = 0.5
                x0 = CInt((chartValue / (chartValue + 1) + 1) * xCenter)
                R = CInt(xCenter / (chartValue + 1))
                PrintCircle(e, Pn, 2 * xCenter - x0, yCenter, R)
                chartValue = 1
                x0 = CInt((chartValue / (chartValue + 1) + 1) * xCenter)
                R = CInt(xCenter / (chartValue + 1))
                PrintCircle(e, Pn, 2 * xCenter - x0, yCenter, R)
                chartValue = 2
                x0 = CInt((chartValue / (chartValue + 1) + 1) * xCenter)
                R = CInt(xCenter / (chartValue + 1))
                PrintCircle(e, Pn, 2 * xCenter - x0, yCenter, R)
                chartValue = 5
                x0 = CInt((chartValue / (chartValue + 1) + 1) * xCenter)
                R = CInt(xCenter / (chartValue + 1))
                PrintCircle(e, Pn, 2 * xCenter - x0, yCenter, R)
                'the real axis
                e.Graphics.DrawLine(Pn, 0, yCenter, xCenter * 2, yCenter)

                ' smallX, y and R now describe the outer chart circle, the first circle in each
                ' intersection below. R switches here from the circle radii above to the outer
                ' radius.
                Dim smallX As Integer = xCenter
                y = yCenter
                R = radius
                chartValue = 0.2
                x0 = 2 * xCenter
                YO1 = CInt((1 / chartValue + 1) * yCenter)
                r1 = CInt(radius / chartValue)
                x2 = 2 * xCenter - x0
                y2 = YO1
                r2 = r1
                ' The Integer arguments are widened to Single for the coefficient functions. The
                ' roots are rounded back with CInt before PrintArc.
                Dim alpha As Single = ComputeCircleRadius(smallX, y, x2, y2)
                Dim beta As Single = ComputeArcOffset(smallX, y, x2, y2, R, r2)
                Dim xContour As Single = ComputeArcRadius(smallX, y, x2, y2, R, r2)
                Dim yRoot As Single = SolveQuadraticPlus(alpha, beta, xContour)
                Dim xRoot As Single = SolveQuadraticMinus(alpha, beta, xContour)
                ' For a chart centred at (200, 200) with radius 200 and value 1, the arc circle is
                ' centred at (0, 400) with radius 200, and the roots 400 and 200 bound the printed
                ' arc.
                PrintArc(e, Pn, CInt(xRoot), CInt(yRoot), x2, y2, r2, xCenter)

                chartValue = 0.5
                x0 = 2 * xCenter
                YO1 = CInt((1 / chartValue + 1) * yCenter)
                r1 = CInt(radius / chartValue)
                x2 = 2 * xCenter - x0
                y2 = YO1
                r2 = r1
                alpha = ComputeCircleRadius(smallX, y, x2, y2)
                beta = ComputeArcOffset(smallX, y, x2, y2, R, r2)
                xContour = ComputeArcRadius(smallX, y, x2, y2, R, r2)
                yRoot = SolveQuadraticPlus(alpha, beta, xContour)
                xRoot = SolveQuadraticMinus(alpha, beta, xContour)
                PrintArc(e, Pn, CInt(xRoot), CInt(yRoot), x2, y2, r2, xCenter)

                chartValue = 1
                x0 = 2 * xCenter
                YO1 = CInt((1 / chartValue + 1) * yCenter)
                r1 = CInt(radius / chartValue)
                x2 = 2 * xCenter - x0
                y2 = YO1
                r2 = r1
                alpha = ComputeCircleRadius(smallX, y, x2, y2)
                beta = ComputeArcOffset(smallX, y, x2, y2, R, r2)
                xContour = ComputeArcRadius(smallX, y, x2, y2, R, r2)
                yRoot = SolveQuadraticPlus(alpha, beta, xContour)
                xRoot = SolveQuadraticMinus(alpha, beta, xContour)
                PrintArc(e, Pn, CInt(xRoot), CInt(yRoot), x2, y2, r2, xCenter)

                chartValue = 2
                x0 = 2 * xCenter
                YO1 = CInt((1 / chartValue + 1) * yCenter)
                r1 = CInt(radius / chartValue)
                x2 = 2 * xCenter - x0
                y2 = YO1
                r2 = r1
                alpha = ComputeCircleRadius(smallX, y, x2, y2)
                beta = ComputeArcOffset(smallX, y, x2, y2, R, r2)
                xContour = ComputeArcRadius(smallX, y, x2, y2, R, r2)
                yRoot = SolveQuadraticPlus(alpha, beta, xContour)
                xRoot = SolveQuadraticMinus(alpha, beta, xContour)
                PrintArc(e, Pn, CInt(xRoot), CInt(yRoot), x2, y2, r2, xCenter)

                chartValue = 5
                x0 = 2 * xCenter
                YO1 = CInt((1 / chartValue + 1) * yCenter)
                r1 = CInt(radius / chartValue)
                x2 = 2 * xCenter - x0
                y2 = YO1
                r2 = r1
                alpha = ComputeCircleRadius(smallX, y, x2, y2)
                beta = ComputeArcOffset(smallX, y, x2, y2, R, r2)
                xContour = ComputeArcRadius(smallX, y, x2, y2, R, r2)
                yRoot = SolveQuadraticPlus(alpha, beta, xContour)
                xRoot = SolveQuadraticMinus(alpha, beta, xContour)
                PrintArc(e, Pn, CInt(xRoot), CInt(yRoot), x2, y2, r2, xCenter)
            Catch ex As Exception
                ShowErrorMessage(ResourceStrings.GetString(56398), ex)
            End Try
        End Sub


        ''' <summary>
        ''' Prints the unreflected construction: circles that touch the right edge at 2 * xCenter,
        ''' and arcs centred on that edge drawn by PrintMirroredArc, which takes the left-hand side
        ''' of each circle. The result follows the geometry of DrawImpedanceChartGrid, again without
        ''' labels.
        ''' </summary>
        Public Sub PrintAdmittanceChart(ByVal e As System.Drawing.Printing.PrintPageEventArgs, _
                                        ByVal Pn As Pen, _
                                        ByVal xCenter As Integer, ByVal yCenter As Integer, _
                                        ByVal radius As Integer)
            'Name: PrintAdmittanceChart
            'Inputs: e As PrintPageEventArgs, Pn As Pen, xCenter As Integer, yCenter As Integer, radius As Integer
            'Returns: void
            'Side effects: Prints the chart grid
            'Calls: PrintCircle, PrintMirroredArc
            'Description: Prints the enclosing circle, the constant value circles, the real
            '             axis and the arcs.

            Try
                PrintCircle(e, Pn, xCenter, yCenter, radius)
                Dim x0, YO1, R, y, x2, y2, r1, r2 As Integer
                Dim chartValue As Single = 0.2
                x0 = CInt((chartValue / (chartValue + 1) + 1) * xCenter)
                R = CInt(xCenter / (chartValue + 1))
                ' With xCenter 200 and value 1 this circle is centred at 300 with radius 100 and
                ' passes through the chart centre.
                PrintCircle(e, Pn, x0, yCenter, R)
                chartValue = 0.5
                x0 = CInt((chartValue / (chartValue + 1) + 1) * xCenter)
                R = CInt(xCenter / (chartValue + 1))
                PrintCircle(e, Pn, x0, yCenter, R)
                chartValue = 1
                x0 = CInt((chartValue / (chartValue + 1) + 1) * xCenter)
                R = CInt(xCenter / (chartValue + 1))
                PrintCircle(e, Pn, x0, yCenter, R)
                chartValue = 2
                x0 = CInt((chartValue / (chartValue + 1) + 1) * xCenter)
                R = CInt(xCenter / (chartValue + 1))
                PrintCircle(e, Pn, x0, yCenter, R)
                chartValue = 5
                x0 = CInt((chartValue / (chartValue + 1) + 1) * xCenter)
                R = CInt(xCenter / (chartValue + 1))
                PrintCircle(e, Pn, x0, yCenter, R)
                'the real axis
                e.Graphics.DrawLine(Pn, 0, yCenter, xCenter * 2, yCenter)

                Dim smallX As Integer = xCenter
                y = yCenter
                R = radius
                chartValue = 0.2
                x0 = 2 * xCenter
                YO1 = CInt((1 / chartValue + 1) * yCenter)
                r1 = CInt(radius / chartValue)
                ' Unlike PrintSmithChart, the arc centre stays at x0 = 2 * xCenter, the right
                ' edge.
                x2 = x0
                y2 = YO1
                r2 = r1
                Dim alpha As Single = ComputeCircleRadius(smallX, y, x2, y2)
                Dim beta As Single = ComputeArcOffset(smallX, y, x2, y2, R, r2)
                Dim xContour As Single = ComputeArcRadius(smallX, y, x2, y2, R, r2)
                Dim yRoot As Single = SolveQuadraticPlus(alpha, beta, xContour)
                Dim xRoot As Single = SolveQuadraticMinus(alpha, beta, xContour)
                PrintMirroredArc(e, Pn, CInt(xRoot), CInt(yRoot), x2, y2, r2, xCenter)

                chartValue = 0.5
                x0 = 2 * xCenter
                YO1 = CInt((1 / chartValue + 1) * yCenter)
                r1 = CInt(radius / chartValue)
                x2 = x0
                y2 = YO1
                r2 = r1
                alpha = ComputeCircleRadius(smallX, y, x2, y2)
                beta = ComputeArcOffset(smallX, y, x2, y2, R, r2)
                xContour = ComputeArcRadius(smallX, y, x2, y2, R, r2)
                yRoot = SolveQuadraticPlus(alpha, beta, xContour)
                xRoot = SolveQuadraticMinus(alpha, beta, xContour)
                PrintMirroredArc(e, Pn, CInt(xRoot), CInt(yRoot), x2, y2, r2, xCenter)

                chartValue = 1
                x0 = 2 * xCenter
                YO1 = CInt((1 / chartValue + 1) * yCenter)
                r1 = CInt(radius / chartValue)
                x2 = x0
                y2 = YO1
                r2 = r1
                alpha = ComputeCircleRadius(smallX, y, x2, y2)
                beta = ComputeArcOffset(smallX, y, x2, y2, R, r2)
                xContour = ComputeArcRadius(smallX, y, x2, y2, R, r2)
                yRoot = SolveQuadraticPlus(alpha, beta, xContour)
                xRoot = SolveQuadraticMinus(alpha, beta, xContour)
                PrintMirroredArc(e, Pn, CInt(xRoot), CInt(yRoot), x2, y2, r2, xCenter)

                chartValue = 2
                x0 = 2 * xCenter
                YO1 = CInt((1 / chartValue + 1) * yCenter)
                r1 = CInt(radius / chartValue)
                x2 = x0
                y2 = YO1
                r2 = r1
                alpha = ComputeCircleRadius(smallX, y, x2, y2)
                beta = ComputeArcOffset(smallX, y, x2, y2, R, r2)
                xContour = ComputeArcRadius(smallX, y, x2, y2, R, r2)
                yRoot = SolveQuadraticPlus(alpha, beta, xContour)
                xRoot = SolveQuadraticMinus(alpha, beta, xContour)
                PrintMirroredArc(e, Pn, CInt(xRoot), CInt(yRoot), x2, y2, r2, xCenter)

                chartValue = 5
                x0 = 2 * xCenter
                YO1 = CInt((1 / chartValue + 1) * yCenter)
                r1 = CInt(radius / chartValue)
                x2 = x0
                y2 = YO1
                r2 = r1
                alpha = ComputeCircleRadius(smallX, y, x2, y2)
                beta = ComputeArcOffset(smallX, y, x2, y2, R, r2)
                xContour = ComputeArcRadius(smallX, y, x2, y2, R, r2)
                yRoot = SolveQuadraticPlus(alpha, beta, xContour)
                xRoot = SolveQuadraticMinus(alpha, beta, xContour)
                PrintMirroredArc(e, Pn, CInt(xRoot), CInt(yRoot), x2, y2, r2, xCenter)
            Catch ex As Exception
                ShowErrorMessage(ResourceStrings.GetString(56407), ex)
            End Try
        End Sub


        ''' <summary>
        ''' Prints one trace from a list of structures whose Mag and Ang fields hold real and
        ''' imaginary parts. It picks the pair s11, s21, s12 or s22 according to which of four
        ''' resource strings sParameterName matches, ignoring case. Points are mapped to page
        ''' coordinates as in DrawClippedLine, and a point whose magnitude exceeds centerX breaks
        ''' the line.
        ''' </summary>
        Public Sub PrintSParameterPlot(ByVal e As System.Drawing.Printing.PrintPageEventArgs, _
                                       ByVal emittedpen As Pen, _
                                       ByVal sParameterList As System.Collections.ArrayList, _
                                       ByVal iLocation As Frmmain.optionLineParam, _
                                       ByVal centerX As Integer, ByVal centerY As Integer, _
                                       ByVal sParameterName As String)
            'Name: PrintSParameterPlot
            'Inputs: e As PrintPageEventArgs, emittedpen As Pen, sParameterList As ArrayList, iLocation As optionLineParam, centerX As Integer, centerY As Integer, sParameterName As String
            'Returns: void
            'Side effects: Prints the trace of the selected S parameter
            'Calls: none
            'Description: Joins the points of the selected S parameter with lines, restarting
            '             the trace after an out of range point.

            Dim sParameters As Frmmain.sParametersStruc
            Dim real1, imaginary1, x1, y1 As Single
            Dim outsideChartFlag, firstPointFlag As Boolean

            Try
                outsideChartFlag = False
                firstPointFlag = True
                For Each sParameters In sParameterList
                    ' An unmatched name changes nothing, so real1 and imaginary1 keep their
                    ' previous values, which are zero on the first entry.
                    Select Case sParameterName
                        Case ResourceStrings.GetString(56416)
                            real1 = sParameters.s11Mag
                            imaginary1 = sParameters.s11Ang
                        Case ResourceStrings.GetString(56423)
                            real1 = sParameters.s21Mag
                            imaginary1 = sParameters.s21Ang
                        Case ResourceStrings.GetString(56430)
                            real1 = sParameters.s12Mag
                            imaginary1 = sParameters.s12Ang
                        Case ResourceStrings.GetString(56437)
                            real1 = sParameters.s22Mag
                            imaginary1 = sParameters.s22Ang
                    End Select
                    ' A refused point is not drawn, and setting firstPointFlag makes the next
                    ' accepted point start a new segment.
                    If (CSng(Math.Sqrt(Math.Pow(real1, 2) + Math.Pow(imaginary1, 2))) > centerX) Then
                        outsideChartFlag = True
                        firstPointFlag = True
                    End If
                    ' The first point of a segment sets the starting position. Each later accepted
                    ' point is joined to the one before it.
                    If (Not outsideChartFlag And firstPointFlag) Then
                        x1 = real1
                        y1 = imaginary1
                        firstPointFlag = False
                    End If
                    If (Not outsideChartFlag And Not firstPointFlag) Then
                        e.Graphics.DrawLine(emittedpen, centerX + x1 * centerX, centerY - y1 * centerY, centerX + real1 * centerX, centerY - imaginary1 * centerY)
                        x1 = real1
                        y1 = imaginary1
                    End If
                    ' Cleared for the next entry; only firstPointFlag and the stored x1, y1 carry
                    ' over between points.
                    outsideChartFlag = False
                Next
            Catch ex As Exception
                ShowErrorMessage(ResourceStrings.GetString(56444), ex)
            End Try
        End Sub


        ''' <summary>
        ''' The Integer counterpart of DrawCircle for a print page. Both print grid routines call it
        ''' for the outer circle and for the five value circles.
        ''' </summary>
        Public Sub PrintCircle(ByVal e As System.Drawing.Printing.PrintPageEventArgs, ByVal Pn As Pen, _
                               ByVal xCoordinate As Integer, ByVal yCoordinate As Integer, _
                               ByVal radius As Integer)
            'Name: PrintCircle
            'Inputs: e As PrintPageEventArgs, Pn As Pen, xCoordinate As Integer, yCoordinate As Integer, radius As Integer
            'Returns: void
            'Side effects: Prints a circle
            'Calls: none
            'Description: Prints a circle around the given center.

            Try
                e.Graphics.DrawEllipse(Pn, xCoordinate - radius, yCoordinate - radius, 2 * radius, 2 * radius)
            Catch ex As Exception
                ShowErrorMessage(ResourceStrings.GetString(56453), ex)
            End Try
        End Sub


        ''' <summary>
        ''' Works like DrawMirroredArc on whole pixels. It walks the heights from the lower limit to
        ''' one below the upper, takes the right-hand side of the circle by reflecting each x about
        ''' the circle's centre line, and draws every segment again reflected about y = yScale.
        ''' PrintSmithChart passes xCenter as yScale.
        ''' </summary>
        Public Sub PrintArc(ByVal e As System.Drawing.Printing.PrintPageEventArgs, ByVal Pn As Pen, _
                            ByVal ArbitrayX As Integer, ByVal ArbitrayY As Integer, _
                            ByVal CenterOfCircleX As Integer, ByVal CenterofCircleY As Integer, _
                            ByVal r As Integer, ByVal yScale As Integer)
            'Name: PrintArc
            'Inputs: e As PrintPageEventArgs, Pn As Pen, ArbitrayX As Integer, ArbitrayY As Integer, CenterOfCircleX As Integer, CenterofCircleY As Integer, r As Integer, yScale As Integer
            'Returns: void
            'Side effects: Prints an arc mirrored about the vertical line through the circle center
            'Calls: none
            'Description: Prints the arc between the two vertical positions and its mirror
            '             image about the horizontal axis.

            Try
                Dim x1, y1, x2, smallestY, largestY As Integer
                If (ArbitrayY < ArbitrayX) Then
                    smallestY = ArbitrayY
                    largestY = ArbitrayX
                Else
                    smallestY = ArbitrayX
                    largestY = ArbitrayY
                End If
                ' Unlike the screen routines, the heights start exactly at the lower limit. A
                ' height outside the circle's vertical extent makes Math.Sqrt return NaN, and CInt
                ' of NaN throws an OverflowException; the catch then reports it and the rest of
                ' this arc is not printed.
                For y1 = smallestY To largestY - 1
                    x1 = CInt(CenterOfCircleX - Math.Sqrt(Math.Pow(r, 2) - Math.Pow(y1 - CenterofCircleY, 2)))
                    x2 = CInt(CenterOfCircleX - Math.Sqrt(Math.Pow(r, 2) - Math.Pow(y1 + 1 - CenterofCircleY, 2)))
                    ' Example: for a circle centred at (0, 400) with radius 200 and yScale 200,
                    ' height 300 gives x1 = CInt(0 - 173.2) = -173. It is drawn at x 173, with its
                    ' copy at height 100.
                    e.Graphics.DrawLine(Pn, 2 * CenterOfCircleX - x1, 2 * yScale - y1, 2 * CenterOfCircleX - x2, 2 * yScale - (y1 + 1))
                    e.Graphics.DrawLine(Pn, 2 * CenterOfCircleX - x1, y1, 2 * CenterOfCircleX - x2, y1 + 1)
                Next
            Catch ex As Exception
                ShowErrorMessage(ResourceStrings.GetString(56462), ex)
            End Try
        End Sub


        ''' <summary>
        ''' Works like DrawArc on whole pixels. It takes the left-hand side of the circle without
        ''' reflecting x, and draws each segment again reflected about y = yScale.
        ''' PrintAdmittanceChart passes xCenter as yScale.
        ''' </summary>
        Public Sub PrintMirroredArc(ByVal e As System.Drawing.Printing.PrintPageEventArgs, ByVal Pn As Pen, _
                                    ByVal ArbitrayX As Integer, ByVal ArbitrayY As Integer, _
                                    ByVal CenterOfCircleX As Integer, ByVal CenterofCircleY As Integer, _
                                    ByVal r As Integer, ByVal yScale As Integer)
            'Name: PrintMirroredArc
            'Inputs: e As PrintPageEventArgs, Pn As Pen, ArbitrayX As Integer, ArbitrayY As Integer, CenterOfCircleX As Integer, CenterofCircleY As Integer, r As Integer, yScale As Integer
            'Returns: void
            'Side effects: Prints an arc and its mirror image about the horizontal axis
            'Calls: none
            'Description: Prints the arc between the two vertical positions and its mirror
            '             image about the horizontal axis.

            Try
                Dim x1, y1, x2, smallestY, largestY As Integer
                If (ArbitrayY < ArbitrayX) Then
                    smallestY = ArbitrayY
                    largestY = ArbitrayX
                Else
                    smallestY = ArbitrayX
                    largestY = ArbitrayY
                End If
                For y1 = smallestY To largestY - 1
                    x1 = CInt(CenterOfCircleX - Math.Sqrt(Math.Pow(r, 2) - Math.Pow(y1 - CenterofCircleY, 2)))
                    x2 = CInt(CenterOfCircleX - Math.Sqrt(Math.Pow(r, 2) - Math.Pow(y1 + 1 - CenterofCircleY, 2)))
                    ' Example: for a circle centred at (400, 400) with radius 200 and yScale 200,
                    ' height 300 gives x1 = CInt(400 - 173.2) = 227, drawn at heights 300 and 100.
                    e.Graphics.DrawLine(Pn, x1, 2 * yScale - y1, x2, 2 * yScale - (y1 + 1))
                    e.Graphics.DrawLine(Pn, x1, y1, x2, y1 + 1)
                Next
            Catch ex As Exception
                ShowErrorMessage(ResourceStrings.GetString(56471), ex)
            End Try
        End Sub
    End Module
End Namespace
