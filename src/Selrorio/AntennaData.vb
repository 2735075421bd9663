' Implements the antenna results window: one Cartesian plot of S-parameter data and three polar
' plots of far-field directivity, which are graphs 0, 1 and 2 of the far-field arrays, each
' showing a red Theta trace and a blue Phi trace. Resize handlers cache each polar box's center
' and radius. Paint handlers scale the far-field values against rounded axis limits and pass
' radius-fraction/angle pairs to PlotPoint. Mouse handlers set cursor flags and the selected angle
' or frequency, then force a repaint. The frequency index antennaFrequencyNumber and the
' log/linear switch AntennaLogFlag are shared state read by every plot, and ChangeFrequency and
' the calculate commands refill the far-field arrays through the FDTD engine before the boxes
' redraw.
Imports PartLayout

Namespace Selrorio
Public Class AntennaData

    ''' <summary>
    ''' Center and radius of each polar box, in pixels. The Resize handlers store them and the
    ''' Paint, MouseMove and cursor code read them back instead of recomputing them.
    ''' </summary>
    Public centerXY As Point
    Public radiusXY As Integer
    Public centerXZ As Point
    Public radiusXZ As Integer
    Public centerYZ As Point
    Public radiusYZ As Integer
    ''' <summary>
    ''' Margin in pixels between the outer polar ring and the edge of the box. PolarAxis and the
    ''' Resize handlers both subtract it from half the smaller side, so the grid and the traces
    ''' share one circle.
    ''' </summary>
    Public offset As Integer = 20

    ''' <summary>
    ''' Two-pixel pens: grey for the polar grid, red for Theta traces, blue for Phi traces and white
    ''' for the angle cursor line.
    ''' </summary>
    Public penDarkGrey As New Pen(Brushes.DarkGray, 2)
    Public penRed As New Pen(Brushes.Red, 2)
    Public penBlue As New Pen(Brushes.Blue, 2)
    Public penWhite As New Pen(Brushes.White, 2)

    ''' <summary>
    ''' Helper that draws the S-parameter graph in CartesianPictureBox. Its size is copied from the
    ''' box on every paint, and it also holds the cursor switch and the last mouse position for that
    ''' graph.
    ''' </summary>
    Public cartesianPictureBox4 As New CartesianPlot
    ''' <summary>
    ''' Last mouse position over each polar box, stored by the MouseMove handlers while that box's
    ''' cursor is on.
    ''' </summary>
    Public widthPosXY As Integer
    Public heightPosXY As Integer
    Public widthPosYZ As Integer
    Public heightPosYZ As Integer
    Public widthPosXZ As Integer
    Public heightPosXZ As Integer

    ''' <summary>
    ''' Small font for tick labels, scale labels and titles; larger font for the axis names.
    ''' </summary>
    Public drawFont As New Font("Arial", 8)
    Public stringFont As New Font("Arial", 12)

    ''' <summary>
    ''' Far-field sample index under the mouse, set by GetdBFromMouse.
    ''' </summary>
    Public angle As Integer
    ''' <summary>
    ''' Cursor direction in degrees, wrapped into 0 to 360 by GetdBFromMouse and drawn as a white
    ''' radial line.
    ''' </summary>
    Public angleNo As Single
    ''' <summary>
    ''' Theta and Phi values at the cursor index, already passed through Log10OrLinear, so they are
    ''' dB or linear depending on AntennaLogFlag.
    ''' </summary>
    Public thetadB As Single
    Public phidB As Single

    ''' <summary>
    ''' Per-box cursor switches, flipped by each box's MouseClick. While a switch is on, mouse
    ''' movement over that box updates the readout and the box draws its cursor line.
    ''' </summary>
    Public xyPictureboxCursorFlag As Boolean
    Public xzPictureboxCursorFlag As Boolean
    Public yzPictureboxCursorFlag As Boolean

    ''' <summary>
    ''' Paints the S-parameter graph. FDTDModeFlag is forced True only for the duration of the
    ''' PlotThePoints call and then set back to its saved value, so the shared mode setting looks
    ''' unchanged to other code.
    ''' </summary>
    Private Sub CartesianPictureBox_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles CartesianPictureBox.Paint

        Try

            Dim plotFlag As Boolean
            plotFlag = FDTDModeFlag
            FDTDModeFlag = True
            ' The helper draws to its own Width and Height, so these are synced with the box on
            ' each paint to follow resizes.
            cartesianPictureBox4.Height = CartesianPictureBox.Height
            cartesianPictureBox4.Width = CartesianPictureBox.Width
            cartesianPictureBox4.PlotThePoints(e, FDTDSParameterData, CartesianPlot.Colours.COMPLEXSPARAMETER)
            FDTDModeFlag = plotFlag

        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("CartesianPictureBox_Paint() ", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Draws the polar grid: four concentric circles at 100, 75, 50 and 25 percent of the radius,
    ''' horizontal and vertical axes, four rotated tick lines, their labels, the axis names and a
    ''' title. Center and radius are derived from width and height alone, using the same formula as
    ''' the Resize handlers.
    ''' </summary>
    Public Sub PolarAxis(ByVal e As System.Windows.Forms.PaintEventArgs, ByVal width As Integer, ByVal height As Integer, ByVal title As String, ByVal x As String, ByVal y As String)
        Dim r, m, n As Integer
        Dim point1, point2 As Point

        ' A 300 by 200 box gives r = 100 - 20 = 80 and a center at (100, 100), leaving an
        ' offset-sized margin on the short side.
        r = CInt(Math.Min(width, height) / 2.0 - offset)
        m = CInt(r + offset)
        n = CInt(r + offset)

        Call ChartUtilities.DrawCircle(e, penDarkGrey, m, n, r)
        Call ChartUtilities.DrawCircle(e, penDarkGrey, m, n, CInt(0.75 * r))
        Call ChartUtilities.DrawCircle(e, penDarkGrey, m, n, CInt(0.5 * r))
        Call ChartUtilities.DrawCircle(e, penDarkGrey, m, n, CInt(0.25 * r))

        ' Vertical axis from the bottom of the outer circle (point1) to its top (point2).
        point1.X = r + offset
        point1.Y = 2 * r + offset
        point2.X = r + offset
        point2.Y = 0 + offset
        e.Graphics.DrawLine(penDarkGrey, point1, point2)

        Dim point3 As Point
        Dim drawString As String

        'draw ylabel

        drawString = "90"


        ' Labels above the top end of the vertical axis are placed by shifting point2 up and left
        ' by fractions of offset, so their positions scale with the margin.
        point2.Y = CInt(point2.Y - offset / 2)
        point2.X = CInt(point2.X - offset / 4)
        e.Graphics.DrawString(drawString, drawFont, Brushes.Black, point2)

        point2.Y = CInt(point2.Y - offset / 2)
        point2.X = CInt(point2.X - offset / 2)
        e.Graphics.DrawString(y, stringFont, Brushes.Red, point2)

        drawString = "270"

        ' point1 is still the bottom end of the vertical axis, so this label sits just left of it.
        point1.X = CInt(point1.X - 3 * (offset) / 4)
        e.Graphics.DrawString(drawString, drawFont, Brushes.Black, point1)

        ' Horizontal axis across the full diameter. point1 is the left end and point2 the right
        ' end, and the tick lines below start from these two points.
        point1.X = 0 + offset
        point1.Y = r + offset
        point2.X = 2 * r + offset
        point2.Y = r + offset
        e.Graphics.DrawLine(penDarkGrey, point1, point2)

        'drawlabel

        drawString = "180"
        ' point3 is used for label placement so that point1 and point2 keep the axis ends needed
        ' for the rotations that follow.
        point3.Y = CInt(point1.Y - offset / 2)
        point3.X = CInt(point1.X - offset)
        e.Graphics.DrawString(drawString, drawFont, Brushes.Black, point3)

        drawString = "0"
        point3.Y = CInt(point2.Y - offset / 2)
        point3.X = point2.X
        e.Graphics.DrawString(drawString, drawFont, Brushes.Black, point3)

        point3.Y = CInt(point2.Y - offset / 2)
        point3.X = CInt(point2.X + offset - 10)
        e.Graphics.DrawString(x, stringFont, Brushes.Red, point3)
        'Do left and right minor ticks
        point1.X = point1.X - (r + offset)
        ' RotateThetaAntiClockwise turns points about the origin, so each end is moved relative to
        ' the circle center (r + offset, r + offset), rotated by 30 degrees and moved back. Each
        ' ends up on the circle again.
        point1.Y = point1.Y - (r + offset)
        point1 = RotateThetaAntiClockwise(point1, 30)
        point1.X = point1.X + (r + offset)
        point1.Y = point1.Y + (r + offset)

        point2.X = point2.X - (r + offset)
        point2.Y = point2.Y - (r + offset)
        point2 = RotateThetaAntiClockwise(point2, 30)
        point2.X = point2.X + (r + offset)
        point2.Y = point2.Y + (r + offset)

        ' The two ends are opposite each other on the circle, so this line passes through the
        ' center as a diameter tilted 30 degrees from the horizontal axis.
        e.Graphics.DrawLine(penDarkGrey, point1, point2)

        'draw ylabel

        drawString = "10"

        point3.Y = CInt(point1.Y - offset / 2)
        point3.X = CInt(point1.X - offset)
        e.Graphics.DrawString(drawString, drawFont, Brushes.Black, point3)

        drawString = "350"

        point3.Y = CInt(point2.Y - offset / 2)
        point3.X = CInt(point2.X + offset / 4)
        e.Graphics.DrawString(drawString, drawFont, Brushes.Black, point3)

        'do second minor left and right ticks
        point1.X = point1.X - (r + offset)
        ' The points are rotated again from their already rotated positions, which gives a second
        ' diameter 60 degrees from the horizontal axis.
        point1.Y = point1.Y - (r + offset)
        point1 = RotateThetaAntiClockwise(point1, 30)
        point1.X = point1.X + (r + offset)
        point1.Y = point1.Y + (r + offset)

        point2.X = point2.X - (r + offset)
        point2.Y = point2.Y - (r + offset)
        point2 = RotateThetaAntiClockwise(point2, 30)
        point2.X = point2.X + (r + offset)
        point2.Y = point2.Y + (r + offset)
        e.Graphics.DrawLine(penDarkGrey, point1, point2)

        'draw ylabel
        drawString = "170"

        point3.Y = CInt(point1.Y - offset / 2)
        point3.X = CInt(point1.X - offset)
        e.Graphics.DrawString(drawString, drawFont, Brushes.Black, point3)

        drawString = "190"

        point3.Y = point2.Y
        point3.X = CInt(point2.X - offset / 2)
        e.Graphics.DrawString(drawString, drawFont, Brushes.Black, point3)

        ' The ends are reset to the horizontal axis so the next two ticks are rotated by -30
        ' degrees on the other side of it.
        point1.X = 0 + offset
        point1.Y = r + offset
        point2.X = 2 * r + offset
        point2.Y = r + offset

        'Right side minor ticks
        point1.X = point1.X - (r + offset)
        point1.Y = point1.Y - (r + offset)
        point1 = RotateThetaAntiClockwise(point1, -30)
        point1.X = point1.X + (r + offset)
        point1.Y = point1.Y + (r + offset)

        point2.X = point2.X - (r + offset)
        point2.Y = point2.Y - (r + offset)
        point2 = RotateThetaAntiClockwise(point2, -30)
        point2.X = point2.X + (r + offset)
        point2.Y = point2.Y + (r + offset)

        e.Graphics.DrawLine(penDarkGrey, point1, point2)

        'draw ylabel
        drawString = "350"

        point3.Y = CInt(point1.Y - offset / 2)
        point3.X = CInt(point1.X - offset * 3 / 2)
        e.Graphics.DrawString(drawString, drawFont, Brushes.Black, point3)

        drawString = "10"

        point3.Y = CInt(point2.Y - offset / 2)
        point3.X = point2.X
        e.Graphics.DrawString(drawString, drawFont, Brushes.Black, point3)

        ' Rotated by -30 again from the previous result, giving the diameter at -60 degrees.
        point1.X = point1.X - (r + offset)
        point1.Y = point1.Y - (r + offset)
        point1 = RotateThetaAntiClockwise(point1, -30)
        point1.X = point1.X + (r + offset)
        point1.Y = point1.Y + (r + offset)

        point2.X = point2.X - (r + offset)
        point2.Y = point2.Y - (r + offset)
        point2 = RotateThetaAntiClockwise(point2, -30)
        point2.X = point2.X + (r + offset)
        point2.Y = point2.Y + (r + offset)

        e.Graphics.DrawLine(penDarkGrey, point1, point2)

        'draw ylabel
        drawString = "190"

        point3.Y = point1.Y
        point3.X = CInt(point1.X - offset)
        e.Graphics.DrawString(drawString, drawFont, Brushes.Black, point3)

        drawString = "170"

        point3.Y = CInt(point2.Y - offset / 2)
        point3.X = point2.X
        e.Graphics.DrawString(drawString, drawFont, Brushes.Black, point3)

        'draw title

        point3.X = 0
        ' The title is drawn at the left edge, level with the bottom of the outer circle.
        point3.Y = 2 * r + offset
        e.Graphics.DrawString(title, drawFont, Brushes.Black, point3)
    End Sub

    ''' <summary>
    ''' Rotates a point about the origin (0, 0) using the standard rotation matrix, with theta in
    ''' degrees. For example, (10, 0) rotated by 90 gives (0, 10). In screen coordinates, where Y
    ''' grows downward, a positive theta moves a point clockwise on screen. Callers must translate
    ''' to the desired pivot first, and the result is rounded to whole pixels.
    ''' </summary>
    Public Function RotateThetaAntiClockwise(ByVal point1 As Point, ByVal theta As Single) As Point
        Dim rad As Single
        Dim sinTheta, cosTheta As Single
        Dim point2 As Point

        rad = theta / 360 * 2 * Math.PI
        sinTheta = Math.Sin(rad)
        cosTheta = Math.Cos(rad)

        point2.X = CInt(point1.X * cosTheta - point1.Y * sinTheta)
        point2.Y = CInt(point1.X * sinTheta + point1.Y * cosTheta)

        Return point2
    End Function

    ''' <summary>
    ''' Returns the largest value in one frequency/graph row of a far-field array. It scans indices
    ''' 0 through noofangles inclusive, so the angle dimension must hold noofangles + 1 entries, and
    ''' it starts from element 0 so no sentinel value is needed.
    ''' </summary>
    Public Function GetMaxFromFarfieldData(ByVal farfield(,,) As Single, ByVal antennaFrequencyNumber As Integer, ByVal noofangles As Integer, ByVal graphNo As Integer) As Single
        Dim i As Integer
        Dim result As Single

        result = farfield(antennaFrequencyNumber, 0, graphNo)

        For i = 0 To noofangles
            result = Math.Max(result, farfield(antennaFrequencyNumber, i, graphNo))
        Next
        Return result
    End Function

    ''' <summary>
    ''' Counterpart of GetMaxFromFarfieldData that returns the smallest value over the same
    ''' inclusive range, 0 to noofangles.
    ''' </summary>
    Public Function GetMinFromFarfieldData(ByVal farfield(,,) As Single, ByVal antennaFrequencyNumber As Integer, ByVal noofangles As Integer, ByVal graphNo As Integer) As Single
        Dim i As Integer
        Dim result As Single

        result = farfield(antennaFrequencyNumber, 0, graphNo)

        For i = 0 To noofangles
            result = Math.Min(result, farfield(antennaFrequencyNumber, i, graphNo))
        Next
        Return result
    End Function

    ''' <summary>
    ''' Rounds a value to a coarse step chosen from its power of ten. For 347, CInt(log10) = 3,
    ''' which drops to 2 and gives CInt(3.47) * 100 = 300. For 5 the exponent is forced to 0 and 5
    ''' is returned. For 0.047, CInt(-1.33) = -1, which drops to -2 and gives CInt(4.7) * 0.01 =
    ''' 0.05. Zero returns 0 without taking a logarithm. The sign is kept because only the exponent
    ''' uses Abs.
    ''' </summary>
    Public Function Convert_1_2_5(ByVal value As Single) As Single
        Dim result As Single = 0.0

        If value <> 0 Then
            Dim exponent As Single
            ' CInt rounds to the nearest integer, so the exponent can sit one above the leading
            ' digit's power of ten. The branches below shift it down so the quotient keeps one or
            ' two digits before rounding.
            exponent = CInt(Math.Log10(Math.Abs(value)))
            If exponent >= 0 Then
                If Math.Abs(value) < 1 Then
                    exponent -= 1
                ElseIf Math.Abs(value) >= 10 Then
                    exponent -= 1
                Else
                    exponent = 0
                End If
            Else
                exponent -= 1
            End If
            result = CInt(value / (10 ^ exponent)) * 10 ^ exponent
        End If


        Return result
    End Function

    ''' <summary>
    ''' Maps a directivity value to what the plots show. Zero stays 0, which avoids the -Infinity of
    ''' Log10(0). In log mode the result is 10 * log10(a), so 100 gives 20 and 0.5 gives about
    ''' -3.01. Otherwise a is returned unchanged. In log mode a negative a gives NaN through
    ''' Math.Log10.
    ''' </summary>
    Public Function Log10OrLinear(ByVal a As Single) As Single
        If a = 0 Then
            Log10OrLinear = 0

        ElseIf AntennaLogFlag Then
            Log10OrLinear = CSng(10 * Math.Log10(CDbl(a)))
        Else
            Log10OrLinear = a
        End If

        Return Log10OrLinear

    End Function

    ''' <summary>
    ''' Paints polar graph 0: clears the box, draws the grid, then draws the Theta trace and the Phi
    ''' trace. Each trace is a chain of line segments joining consecutive samples 0 to noOfAngles at
    ''' the angles in farfield_phi. If the cursor is on, it also draws the cursor line and fills the
    ''' toolbar readout.
    ''' </summary>
    Private Sub XYPolarPictureBox_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles XYPolarPictureBox.Paint
        Dim point1, point2 As PointF
        Dim axisMaxPhi, axisMinPhi, axisRangePhi As Single
        Dim axisMaxTheta, axisMinTheta, axisRangeTheta As Single
        Dim i As Integer
        Dim labelPosition As PointF
        Dim gridScale As Single
        Dim labelString1, labelString2 As String

        e.Graphics.Clear(backColour)

        ' The axis top is the converted maximum. The bottom is the converted minimum floored to a
        ' whole unit, so the smallest sample lands at or just outside the center.
        axisMaxTheta = Log10OrLinear(GetMaxFromFarfieldData(farfield_D_Theta, antennaFrequencyNumber, noOfAngles, 0))
        axisMinTheta = CSng(Math.Floor(Log10OrLinear(GetMinFromFarfieldData(farfield_D_Theta, antennaFrequencyNumber, noOfAngles, 0))))
        axisRangeTheta = CSng(Math.Ceiling(axisMaxTheta) - axisMinTheta)

        Call PolarAxis(e, XYPolarPictureBox.Width, XYPolarPictureBox.Height, "Log directivity", "Theta", "Phi")

        ' The range is widened so the four rings split it into equal whole steps. For max 7.3 and
        ' min -12.6: the floor gives -13, the range is 8 + 13 = 21, gridScale = ceil(5.25) = 6,
        ' and the range becomes 24, so each ring marks 6 units.
        gridScale = CSng(Math.Ceiling(axisRangeTheta / 4))
        axisRangeTheta = CSng(Math.Ceiling(gridScale * 4))

        labelPosition.X = 0
        labelPosition.Y = 0

        If AntennaLogFlag = True Then
            labelString1 = "dB"
            labelString2 = "dB"
        Else
            labelString1 = "/4"
            labelString2 = ""

        End If
        ' Top-left label: the value of one ring step, tagged dB in log mode or /4 in linear mode.
        ' The axis maximum is shown further right.
        e.Graphics.DrawString(GerberWriter.FormatHundredths(gridScale) & labelString1, drawFont, Brushes.Red, labelPosition)

        labelPosition.X = CSng(centerXY.X * 3 / 2)
        e.Graphics.DrawString(GerberWriter.FormatHundredths(axisMaxTheta) & labelString2, drawFont, Brushes.Red, labelPosition)

        labelPosition.Y = CInt(centerXY.Y * 2 - 30)
        labelPosition.X = CSng(centerXY.X * 3 / 2 + 10)
        e.Graphics.DrawString("Theta", drawFont, Brushes.Red, labelPosition)

        ' The radius is expressed as a fraction of the full range, so the axis minimum maps to the
        ' center and min + range maps to the outer ring. The far-field angle is passed through as
        ' the angle in radians.
        point1.X = Log10OrLinear(farfield_D_Theta(antennaFrequencyNumber, 0, 0)) - axisMinTheta
        point1.X = point1.X / axisRangeTheta

        point1.Y = farfield_phi(0, 0)

        ' Each pass draws the segment from the previous sample to this one, then carries the
        ' current point forward, so n + 1 samples produce n segments.
        For i = 1 To noOfAngles
            point2.X = Log10OrLinear(farfield_D_Theta(antennaFrequencyNumber, i, 0)) - axisMinTheta
            point2.Y = farfield_phi(i, 0)
            point2.X = point2.X / axisRangeTheta
            Call PlotPoint(e, penRed, centerXY.X, centerXY.Y, radiusXY, point1, point2)
            point1 = point2
        Next

        ' The Phi trace gets its own limits, so the two traces can use different scales. Its scale
        ' labels are drawn 16 pixels lower, in blue.
        axisMaxPhi = Log10OrLinear(GetMaxFromFarfieldData(farfield_D_Phi, antennaFrequencyNumber, noOfAngles, 0))
        axisMinPhi = CSng(Math.Floor(Log10OrLinear(GetMinFromFarfieldData(farfield_D_Phi, antennaFrequencyNumber, noOfAngles, 0))))
        axisRangePhi = CSng(Math.Ceiling(axisMaxPhi) - axisMinPhi)

        gridScale = CSng(Math.Ceiling(axisRangePhi / 4))
        axisRangePhi = CSng(Math.Ceiling(gridScale * 4))

        labelPosition.X = 0
        labelPosition.Y = 16


        If AntennaLogFlag = True Then
            labelString1 = "dB"
            labelString2 = "dB"
        Else
            labelString1 = "/4"
            labelString2 = ""
        End If
        e.Graphics.DrawString(GerberWriter.FormatHundredths(gridScale) & labelString1, drawFont, Brushes.Blue, labelPosition)

        labelPosition.X = CSng(centerXY.X * 3 / 2)
        e.Graphics.DrawString(GerberWriter.FormatHundredths(axisMaxPhi) & labelString2, drawFont, Brushes.Blue, labelPosition)

        point1.X = Log10OrLinear(farfield_D_Phi(antennaFrequencyNumber, 0, 0)) - axisMinPhi
        point1.X = point1.X / axisRangePhi

        point1.Y = farfield_phi(0, 0)

        For i = 1 To noOfAngles
            point2.X = Log10OrLinear(farfield_D_Phi(antennaFrequencyNumber, i, 0)) - axisMinPhi
            point2.Y = farfield_phi(i, 0)
            point2.X = point2.X / axisRangePhi

            Call PlotPoint(e, penBlue, centerXY.X, centerXY.Y, radiusXY, point1, point2)
            point1 = point2
        Next

        ' The cursor is a white radial line from the center (fraction 0) to the outer ring
        ' (fraction 1) at angleNo. The degrees are converted to radians because PlotPoint expects
        ' radians.
        If xyPictureboxCursorFlag Then
            point1.X = 0
            point1.Y = CSng(Me.angleNo * Math.PI / 180)
            point2.X = 1
            point2.Y = CSng(Me.angleNo * Math.PI / 180)

            PlotPoint(e, penWhite, centerXY.X, centerXY.Y, radiusXY, point1, point2)

            ' The readout shows the values that GetdBFromMouse last stored, so it reflects the
            ' most recent mouse move over any polar box.
            dBToolStripLabel.Text = "dB"
            dB2ToolStripLabel.Text = GerberWriter.FormatHundredths(thetadB)
            dB4ToolStripLabel.Text = GerberWriter.FormatHundredths(phidB)
            dB6ToolStripLabel.Text = "Angle (Deg) ="
            dB7ToolStripLabel.Text = GerberWriter.FormatHundredths(angleNo)
        End If
    End Sub

    ''' <summary>
    ''' Paints polar graph 1 in the same way as the graph 0 handler, but uses the XZ center and
    ''' radius for the traces and reads the trace angles from farfield_theta.
    ''' </summary>
    Private Sub XZPolarPictureBox_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles XZPolarPictureBox.Paint
        Dim point1, point2 As PointF
        Dim axisMaxPhi, axisMinPhi, axisRangePhi As Single
        Dim axisMaxTheta, axisMinTheta, axisRangeTheta As Single
        Dim i As Integer
        Dim labelPosition As PointF
        Dim gridScale As Single
        Dim labelString1, labelString2 As String

        e.Graphics.Clear(backColour)

        ' Same limit rounding as graph 0, applied to row 1 of each far-field array.
        axisMaxTheta = Log10OrLinear(GetMaxFromFarfieldData(farfield_D_Theta, antennaFrequencyNumber, noOfAngles, 1))
        axisMinTheta = CSng(Math.Floor(Log10OrLinear(GetMinFromFarfieldData(farfield_D_Theta, antennaFrequencyNumber, noOfAngles, 1))))

        Call PolarAxis(e, XZPolarPictureBox.Width, XZPolarPictureBox.Height, "Log directivity", "Theta", "Phi")

        axisRangeTheta = CSng(Math.Ceiling(axisMaxTheta) - axisMinTheta)
        gridScale = CSng(Math.Ceiling(axisRangeTheta / 4))
        axisRangeTheta = CSng(Math.Ceiling(gridScale * 4))

        labelPosition.X = 0
        labelPosition.Y = 0

        If AntennaLogFlag = True Then
            labelString1 = "dB"
            labelString2 = "dB"
        Else
            labelString1 = "/4"
            labelString2 = ""

        End If
        e.Graphics.DrawString(GerberWriter.FormatHundredths(gridScale) & labelString1, drawFont, Brushes.Red, labelPosition)

        ' The scale labels and the Theta name are placed from the XY box's cached center.
        labelPosition.X = CSng(centerXY.X * 3 / 2)
        e.Graphics.DrawString(GerberWriter.FormatHundredths(axisMaxTheta) & labelString2, drawFont, Brushes.Red, labelPosition)

        labelPosition.Y = CInt(centerXY.Y * 2 - 30)
        labelPosition.X = CSng(centerXY.X * 3 / 2 + 10)
        e.Graphics.DrawString("Theta", drawFont, Brushes.Red, labelPosition)

        point1.X = Log10OrLinear(farfield_D_Theta(antennaFrequencyNumber, 0, 1)) - axisMinTheta
        point1.X = point1.X / axisRangeTheta

        point1.Y = farfield_theta(0, 1)

        ' Segments join consecutive samples, as in graph 0, using the XZ geometry cached by
        ' XZPolarPictureBox_Resize.
        For i = 1 To noOfAngles
            point2.X = Log10OrLinear(farfield_D_Theta(antennaFrequencyNumber, i, 1)) - axisMinTheta
            point2.Y = farfield_theta(i, 1)
            point2.X = point2.X / axisRangeTheta
            Call PlotPoint(e, penRed, centerXZ.X, centerXZ.Y, radiusXZ, point1, point2)
            point1 = point2
        Next

        axisMaxPhi = Log10OrLinear(GetMaxFromFarfieldData(farfield_D_Phi, antennaFrequencyNumber, noOfAngles, 1))
        axisMinPhi = CSng(Math.Floor(Log10OrLinear(GetMinFromFarfieldData(farfield_D_Phi, antennaFrequencyNumber, noOfAngles, 1))))
        axisRangePhi = CSng(Math.Ceiling(axisMaxPhi) - axisMinPhi)

        gridScale = CSng(Math.Ceiling(axisRangePhi / 4))
        axisRangePhi = CSng(Math.Ceiling(gridScale * 4))


        labelPosition.X = 0
        labelPosition.Y = 16

        If AntennaLogFlag = True Then
            labelString1 = "dB"
            labelString2 = "dB"
        Else
            labelString1 = "/4"
            labelString2 = ""
        End If
        e.Graphics.DrawString(GerberWriter.FormatHundredths(gridScale) & labelString1, drawFont, Brushes.Blue, labelPosition)

        labelPosition.X = CSng(centerXY.X * 3 / 2)
        e.Graphics.DrawString(GerberWriter.FormatHundredths(axisMaxPhi) & labelString2, drawFont, Brushes.Blue, labelPosition)

        ' Phi trace for graph 1, scaled against its own rounded limits.
        point1.X = Log10OrLinear(farfield_D_Phi(antennaFrequencyNumber, 0, 1)) - axisMinPhi
        point1.Y = farfield_theta(0, 1)
        point1.X = point1.X / axisRangePhi

        For i = 1 To noOfAngles
            point2.X = Log10OrLinear(farfield_D_Phi(antennaFrequencyNumber, i, 1)) - axisMinPhi
            point2.Y = farfield_theta(i, 1)
            point2.X = point2.X / axisRangePhi
            Call PlotPoint(e, penBlue, centerXZ.X, centerXZ.Y, radiusXZ, point1, point2)
            point1 = point2
        Next

        ' The cursor line uses the shared angleNo, so it points wherever the mouse last set it.
        If xzPictureboxCursorFlag Then
            point1.X = 0
            point1.Y = CSng(Me.angleNo * Math.PI / 180)
            point2.X = 1
            point2.Y = CSng(Me.angleNo * Math.PI / 180)

            PlotPoint(e, penWhite, centerXZ.X, centerXZ.Y, radiusXZ, point1, point2)

            dBToolStripLabel.Text = "dB"
            dB2ToolStripLabel.Text = GerberWriter.FormatHundredths(thetadB)
            dB4ToolStripLabel.Text = GerberWriter.FormatHundredths(phidB)
            dB6ToolStripLabel.Text = "Angle (Deg) ="
            dB7ToolStripLabel.Text = GerberWriter.FormatHundredths(angleNo)
        End If

    End Sub

    ''' <summary>
    ''' Paints polar graph 2 with the same steps as the other two polar handlers, drawing in the YZ
    ''' center and radius.
    ''' </summary>
    Private Sub YZPolarPictureBox_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles YZPolarPictureBox.Paint
        Dim point1, point2 As PointF
        Dim axisMaxPhi, axisMinPhi, axisRangePhi As Single
        Dim axisMaxTheta, axisMinTheta, axisRangeTheta As Single
        Dim i As Integer
        Dim labelPosition As PointF
        Dim gridScale As Single
        Dim labelString1, labelString2 As String

        e.Graphics.Clear(backColour)

        ' Limits come from row 2 of the Theta and Phi arrays, with the same floor and ceiling
        ' rounding as the other graphs.
        axisMaxTheta = Log10OrLinear(GetMaxFromFarfieldData(farfield_D_Theta, antennaFrequencyNumber, noOfAngles, 2))
        axisMinTheta = CSng(Math.Floor(Log10OrLinear(GetMinFromFarfieldData(farfield_D_Theta, antennaFrequencyNumber, noOfAngles, 2))))

        Call PolarAxis(e, YZPolarPictureBox.Width, YZPolarPictureBox.Height, "Log directivity", "Theta", "Phi")

        axisRangeTheta = CSng(Math.Ceiling(axisMaxTheta) - axisMinTheta)
        gridScale = CSng(Math.Ceiling(axisRangeTheta / 4))
        axisRangeTheta = CSng(Math.Ceiling(gridScale * 4))

        labelPosition.X = 0
        labelPosition.Y = 0

        If AntennaLogFlag = True Then
            labelString1 = "dB"
            labelString2 = "dB"
        Else
            labelString1 = "/4"
            labelString2 = ""

        End If
        e.Graphics.DrawString(GerberWriter.FormatHundredths(gridScale) & labelString1, drawFont, Brushes.Red, labelPosition)

        labelPosition.X = CSng(centerXY.X * 3 / 2)
        e.Graphics.DrawString(GerberWriter.FormatHundredths(axisMaxTheta) & labelString2, drawFont, Brushes.Red, labelPosition)

        labelPosition.Y = CInt(centerXY.Y * 2 - 30)
        labelPosition.X = CSng(centerXY.X * 3 / 2 + 10)
        e.Graphics.DrawString("Theta", drawFont, Brushes.Red, labelPosition)

        ' The radius comes from graph 2 data, while the angle for each sample is read from
        ' farfield_theta.
        point1.X = Log10OrLinear(farfield_D_Theta(antennaFrequencyNumber, 0, 2)) - axisMinTheta
        point1.X = point1.X / axisRangeTheta
        point1.Y = farfield_theta(0, 1)

        For i = 1 To noOfAngles
            point2.X = Log10OrLinear(farfield_D_Theta(antennaFrequencyNumber, i, 2)) - axisMinTheta
            point2.Y = farfield_theta(i, 1)
            point2.X = point2.X / axisRangeTheta
            Call PlotPoint(e, penRed, centerYZ.X, centerYZ.Y, radiusYZ, point1, point2)
            point1 = point2
        Next

        axisMaxPhi = Log10OrLinear(GetMaxFromFarfieldData(farfield_D_Phi, antennaFrequencyNumber, noOfAngles, 2))
        axisMinPhi = CSng(Math.Floor(Log10OrLinear(GetMinFromFarfieldData(farfield_D_Phi, antennaFrequencyNumber, noOfAngles, 2))))
        axisRangePhi = CSng(Math.Ceiling(axisMaxPhi) - axisMinPhi)

        gridScale = CSng(Math.Ceiling(axisRangePhi / 4))
        axisRangePhi = CSng(Math.Ceiling(gridScale * 4))

        labelPosition.X = 0
        labelPosition.Y = 16

        If AntennaLogFlag = True Then
            labelString1 = "dB"
            labelString2 = "dB"
        Else
            labelString1 = "/4"
            labelString2 = ""
        End If
        e.Graphics.DrawString(GerberWriter.FormatHundredths(gridScale) & labelString1, drawFont, Brushes.Blue, labelPosition)

        labelPosition.X = CSng(centerXY.X * 3 / 2)
        e.Graphics.DrawString(GerberWriter.FormatHundredths(axisMaxPhi) & labelString2, drawFont, Brushes.Blue, labelPosition)

        ' The Phi trace is drawn with its own rounded range, so one ring step can differ between
        ' the red and blue traces.
        point1.X = Log10OrLinear(farfield_D_Phi(antennaFrequencyNumber, 0, 2)) - axisMinPhi
        point1.X = point1.X / axisRangePhi
        point1.Y = farfield_theta(0, 1)
        For i = 1 To noOfAngles
            point2.X = Log10OrLinear(farfield_D_Phi(antennaFrequencyNumber, i, 2)) - axisMinPhi
            point2.Y = farfield_theta(i, 1)
            point2.X = point2.X / axisRangePhi
            Call PlotPoint(e, penBlue, centerYZ.X, centerYZ.Y, radiusYZ, point1, point2)
            point1 = point2
        Next

        ' Cursor line and readout are shown only while this box's cursor is switched on by a
        ' click.
        If yzPictureboxCursorFlag Then
            point1.X = 0
            point1.Y = CSng(Me.angleNo * Math.PI / 180)
            point2.X = 1
            point2.Y = CSng(Me.angleNo * Math.PI / 180)

            PlotPoint(e, penWhite, centerYZ.X, centerYZ.Y, radiusYZ, point1, point2)

            dBToolStripLabel.Text = "dB"
            dB2ToolStripLabel.Text = GerberWriter.FormatHundredths(thetadB)
            dB4ToolStripLabel.Text = GerberWriter.FormatHundredths(phidB)
            dB6ToolStripLabel.Text = "Angle (Deg) ="
            dB7ToolStripLabel.Text = GerberWriter.FormatHundredths(angleNo)
        End If
    End Sub

    ''' <summary>
    ''' Forces a repaint so the S-parameter graph is redrawn at the new size.
    ''' </summary>
    Private Sub CartesianPictureBox_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles CartesianPictureBox.Resize
        CartesianPictureBox.Refresh()
    End Sub

    Private Sub XYPolarPictureBox_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles XYPolarPictureBox.Resize
        ' The polar area is the largest square in the box. A 300 by 200 box gives center (100,
        ' 100) and radius 80, the same circle PolarAxis draws.
        centerXY.X = CInt(Math.Min(XYPolarPictureBox.Width, XYPolarPictureBox.Height) / 2)
        centerXY.Y = centerXY.X
        radiusXY = centerXY.X - offset

        XYPolarPictureBox.Refresh()

    End Sub

    Private Sub XZPolarPictureBox_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles XZPolarPictureBox.Resize

        ' Same square fit as the XY box. The cached values are read by XZPolarPictureBox_Paint and
        ' by its MouseMove handler.
        centerXZ.X = CInt(Math.Min(XZPolarPictureBox.Width, XZPolarPictureBox.Height) / 2)
        centerXZ.Y = centerXZ.X
        radiusXZ = centerXZ.X - offset

        XZPolarPictureBox.Refresh()
    End Sub

    Private Sub YZPolarPictureBox_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles YZPolarPictureBox.Resize

        ' Same square fit for the YZ box.
        centerYZ.X = CInt(Math.Min(YZPolarPictureBox.Width, YZPolarPictureBox.Height) / 2)
        centerYZ.Y = centerYZ.X
        radiusYZ = centerYZ.X - offset

        YZPolarPictureBox.Refresh()

    End Sub

    ''' <summary>
    ''' Draws one polar segment. Each point's X is the fraction of the radius and its Y is the angle
    ''' in radians. The sine term is negated because screen Y grows downward, which puts angle 0 to
    ''' the right and pi/2 straight up. With radius 80 and center (100, 100), the pair (0.5, 0) maps
    ''' to (140, 100) and (0.5, pi/2) maps to (100, 60).
    ''' </summary>
    Public Sub PlotPoint(ByVal e As System.Windows.Forms.PaintEventArgs, ByVal pen As Pen, ByVal centerX As Integer, ByVal centerY As Integer, ByVal radius As Integer, ByVal point1 As PointF, ByVal point2 As PointF)
        Dim polarPoint1, polarPoint2 As PointF
        Dim l, theta As Single

        l = point1.X * radius
        theta = point1.Y

        polarPoint1.X = CSng(l * Math.Cos(theta) + centerX)
        polarPoint1.Y = CSng(-l * Math.Sin(theta) + centerY)

        l = point2.X * radius
        theta = point2.Y

        polarPoint2.X = CSng(l * Math.Cos(theta) + centerX)
        polarPoint2.Y = CSng(-l * Math.Sin(theta) + centerY)

        e.Graphics.DrawLine(pen, polarPoint1, polarPoint2)


    End Sub

    ''' <summary>
    ''' Shows the selected frequency and redraws all four plots. When AntennaDataEraseFlag is set,
    ''' it first recomputes the far fields for the selected index through the FDTD engine. Any
    ''' exception is reported in a message box.
    ''' </summary>
    Public Sub ChangeFrequency()

        Try
            Dim frequency As Single
            ' With an empty frequency list, the index is forced to 0 and the label shows 0. This
            ' also repairs the -1 that UpToolStripButton_Click produces when the list is empty.
            If (NoOfAntennaFrequenciesArrayList.Count > 0) Then
                frequency = CSng(NoOfAntennaFrequenciesArrayList(antennaFrequencyNumber))
            Else
                frequency = 0.0
                antennaFrequencyNumber = 0
            End If
            ' The stored frequency is divided by frequencyRange and the unit text
            ' frequencyRangeString is appended, so the label's units follow those two shared
            ' settings.
            FrequencyToolStripLabel.Text = "Frequency = " & CStr(PartPlacement.RoundToThousandth(frequency / frequencyRange)) & frequencyRangeString
            If AntennaDataEraseFlag Then

                ' The status text is set before and cleared after the call, which runs on the UI
                ' thread and returns only when the calculation is done.
                StepToolStripLabel.Text = "stepping"
                MainForm.InfoTextBox.Text = "stepping"
                MainForm.fdtd.CalculateFarfields(antennaFrequencyNumber, NoOfAntennaFrequencies, noOfAngles, Frmmain.antenna)
                StepToolStripLabel.Text = ""
                MainForm.InfoTextBox.Text = ""
            End If
            CartesianPictureBox.Refresh()
            XYPolarPictureBox.Refresh()
            XZPolarPictureBox.Refresh()
            YZPolarPictureBox.Refresh()
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("ChangeFrequency() ", ex)
        End Try
    End Sub

    ''' <summary>
    ''' A left click while no simulation is running turns the S-parameter cursor on or off.
    ''' </summary>
    Private Sub CartesianPictureBox_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CartesianPictureBox.MouseClick
        Try
            If e.Button = MouseButtons.Left And Not fdtdRunFlag Then

                Me.cartesianPictureBox4.cursorOnFlag = Not Me.cartesianPictureBox4.cursorOnFlag
                CartesianPictureBox.Refresh()
            End If
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("ChangeFrequency() ", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Handles closing the window. If a simulation is running, the user may cancel the close.
    ''' Otherwise the antenna-mode menu item is clicked and the stop and exit flags are set.
    ''' AntennaDataEraseFlag is held False while the handler runs and restored to its saved value on
    ''' every branch.
    ''' </summary>
    Private Sub AntennaData_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim saveFlag As Boolean
        saveFlag = AntennaDataEraseFlag
        AntennaDataEraseFlag = False
        If fdtdRunFlag Then
            ' Answering No cancels the close and leaves the simulation and antenna mode as they
            ' are.
            If MessageBox.Show("Do you want to leave Antenna Mode, the simulation will continue to run in FDTD frequency domain mode", "Leaving antenna mode ", MessageBoxButtons.YesNo) = System.Windows.Forms.DialogResult.No Then
                e.Cancel = True
            Else
                MainForm.AntennaModeToolStripMenuItem.PerformClick()

                stopSimulation = True
                fdtdExitFlag = True
            End If
        Else
            ' With no run in progress, fdtdAntennaFlag is set before antenna mode is toggled off.
            fdtdAntennaFlag = True
            MainForm.AntennaModeToolStripMenuItem.PerformClick()

            stopSimulation = True
            fdtdExitFlag = True
        End If
        AntennaDataEraseFlag = saveFlag
    End Sub

    Private Sub UpToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpToolStripButton.Click
        antennaFrequencyNumber += 1
        ' The index stops at the last antenna frequency: the label reads that list, and a run
        ' sizes the far-field arrays to it.
        If antennaFrequencyNumber > NoOfAntennaFrequenciesArrayList.Count - 1 Then
            antennaFrequencyNumber = NoOfAntennaFrequenciesArrayList.Count - 1
        End If
        ChangeFrequency()
    End Sub

    ''' <summary>
    ''' Steps to the previous frequency, clamped at index 0, then refreshes through ChangeFrequency.
    ''' </summary>
    Private Sub DownToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DownToolStripButton.Click
        antennaFrequencyNumber -= 1
        If antennaFrequencyNumber < 0 Then
            antennaFrequencyNumber = 0
        End If
        ChangeFrequency()
    End Sub

    ''' <summary>
    ''' Fills in the frequency label and draws all plots when the form first loads.
    ''' </summary>
    Private Sub Antenna_Data_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ChangeFrequency()
    End Sub

    ''' <summary>
    ''' Converts a mouse position over a polar box into a cursor angle and a sample index, then
    ''' looks up both far-field components for that graph. The vector is measured from the box
    ''' center with Y flipped, so straight up is +90 degrees.
    ''' </summary>
    Public Sub GetdBFromMouse(ByVal e As System.Windows.Forms.MouseEventArgs, ByVal center As Point, ByVal graphNo As Integer)
        Dim xposition As Integer
        Dim yposition As Integer

        xposition = e.X - center.X
        yposition = center.Y - e.Y

        Me.angleNo = CSng(Math.Atan2(yposition, xposition) * 180 / Math.PI)
        ' The index is computed from the raw -180 to 180 atan2 result, before the wrap below. With
        ' noOfAngles = 360, a point to the right (0 degrees) gives index 180, a point straight up
        ' gives 270, and a point to the left (180 degrees) gives 360, the last index the Get
        ' functions scan.
        Me.angle = CInt((angleNo + 180) * noOfAngles / 360)
        ' Only the displayed angle is wrapped into 0 to 360. The index above keeps its own
        ' mapping.
        If angleNo < 0 Then
            angleNo += 360
        End If

        phidB = Log10OrLinear(farfield_D_Phi(antennaFrequencyNumber, angle, graphNo))
        thetadB = Log10OrLinear(farfield_D_Theta(antennaFrequencyNumber, angle, graphNo))

    End Sub

    ''' <summary>
    ''' While the XY cursor is on, each mouse move recomputes the readout for graph 0 and repaints
    ''' that box, which redraws the cursor line.
    ''' </summary>
    Private Sub XYPolarPictureBox_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles XYPolarPictureBox.MouseMove
        If xyPictureboxCursorFlag Then
            widthPosXY = e.X
            heightPosXY = e.Y
            GetdBFromMouse(e, centerXY, 0)
            XYPolarPictureBox.Refresh()
        End If

    End Sub

    ''' <summary>
    ''' Same as the XY handler, for graph 1 with the XZ center.
    ''' </summary>
    Private Sub XZPolarPictureBox_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles XZPolarPictureBox.MouseMove
        If xzPictureboxCursorFlag Then
            widthPosXZ = e.X
            heightPosXZ = e.Y
            GetdBFromMouse(e, centerXZ, 1)
            XZPolarPictureBox.Refresh()
        End If

    End Sub

    ''' <summary>
    ''' Same as the XY handler, for graph 2 with the YZ center.
    ''' </summary>
    Private Sub YZPolarPictureBox_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles YZPolarPictureBox.MouseMove
        If yzPictureboxCursorFlag Then
            widthPosYZ = e.X
            heightPosYZ = e.Y
            GetdBFromMouse(e, centerYZ, 2)
            YZPolarPictureBox.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Reuses one NumberOfAnglesFrm instance and creates a new one only when none exists or the old
    ''' one was disposed, then shows it in front.
    ''' </summary>
    Private Sub NumberOfAnglesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumberOfAnglesToolStripMenuItem.Click
        Try
            If Not IsNothing(My.Forms.NumberOfAnglesFrm) Then
                If (My.Forms.NumberOfAnglesFrm.IsDisposed) Then
                    My.Forms.NumberOfAnglesFrm = New NumberOfAnglesFrm
                End If
            Else
                My.Forms.NumberOfAnglesFrm = New NumberOfAnglesFrm
            End If

            My.Forms.NumberOfAnglesFrm.Show()
            My.Forms.NumberOfAnglesFrm.Activate()
            My.Forms.NumberOfAnglesFrm.BringToFront()

        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("NumerOfAnglesToolStripMenuItem_Click() ", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Recomputes the far fields for the selected frequency only and repaints the three polar
    ''' boxes. The S-parameter graph is not refreshed.
    ''' </summary>
    Private Sub CalculateFarfieldsSingleFrequencyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CalculateFarfieldsSingleFrequencyToolStripMenuItem.Click
        Me.BringToFront()
        MainForm.InfoTextBox.Text = "stepping"
        StepToolStripLabel.Text = "stepping"
        MainForm.fdtd.CalculateFarfields(antennaFrequencyNumber, NoOfAntennaFrequencies, noOfAngles, Frmmain.antenna)
        StepToolStripLabel.Text = ""
        MainForm.InfoTextBox.Text = ""
        XYPolarPictureBox.Refresh()
        XZPolarPictureBox.Refresh()
        YZPolarPictureBox.Refresh()
    End Sub

    ''' <summary>
    ''' Switches all polar plots and readouts to linear values through the shared AntennaLogFlag and
    ''' keeps the two menu checks mutually exclusive.
    ''' </summary>
    Private Sub LinearDisplayToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LinearDisplayToolStripMenuItem.Click
        AntennaLogFlag = False
        LinearDisplayToolStripMenuItem.Checked = True
        LogDisplayToolStripMenuItem.Checked = False
        dB3ToolStripLabel.Text = "Linear = "
        dB5ToolStripLabel.Text = "Phi = "
        XYPolarPictureBox.Refresh()
        XZPolarPictureBox.Refresh()
        YZPolarPictureBox.Refresh()
    End Sub

    ''' <summary>
    ''' Switches back to dB display, where Log10OrLinear returns 10 * log10 of each value.
    ''' </summary>
    Private Sub LogDisplayToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LogDisplayToolStripMenuItem.Click
        AntennaLogFlag = True
        LinearDisplayToolStripMenuItem.Checked = False
        LogDisplayToolStripMenuItem.Checked = True
        dB3ToolStripLabel.Text = "dB ="
        dB5ToolStripLabel.Text = "dB ="
        XYPolarPictureBox.Refresh()
        XZPolarPictureBox.Refresh()
        YZPolarPictureBox.Refresh()
    End Sub

    ''' <summary>
    ''' Recomputes the far fields for every antenna frequency, from 0 to NoOfAntennaFrequencies - 1,
    ''' in order. AntennaDataEraseFlag stays True for the whole loop and is cleared afterwards.
    ''' </summary>
    Public Sub CalculateAllFarFields()
        Dim frequencies As Integer

        Me.BringToFront()
        MainForm.InfoTextBox.Text = "stepping"
        StepToolStripLabel.Text = "stepping"
        AntennaDataEraseFlag = True
        For frequencies = 0 To NoOfAntennaFrequencies - 1
            ' Progress is a percentage of FDTDNoOfPoints. For example, pass 5 of 50 points shows
            ' 10.
            ToolStripProgressBar1.Value = CInt(frequencies / FDTDNoOfPoints * 100)
            MainForm.fdtd.CalculateFarfields(frequencies, NoOfAntennaFrequencies, noOfAngles, Frmmain.antenna)
        Next
        AntennaDataEraseFlag = False
        ToolStripProgressBar1.Value = 0
        StepToolStripLabel.Text = ""
        MainForm.InfoTextBox.Text = ""
        XYPolarPictureBox.Refresh()
        XZPolarPictureBox.Refresh()
        YZPolarPictureBox.Refresh()
    End Sub

    Private Sub CalculateFarfieldsAllFrequenciesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CalculateFarfieldsAllFrequenciesToolStripMenuItem.Click
        CalculateAllFarFields()
    End Sub

    ''' <summary>
    ''' Saves graph 0 at the selected frequency as CSV: a Theta title line, a blank line, then the
    ''' Theta and Phi slices with their farfield_phi angles. If the dialog is cancelled, nothing is
    ''' written.
    ''' </summary>
    Private Sub FileCurrentXYtoolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AntennaXYCSVCurrentToolStripMenuItem.Click
        MainForm.SaveFileDialog1.Title = "Antenna XY CSV Current"
        MainForm.SaveFileDialog1.FileName = ""

        If MainForm.SaveFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Try
                Dim fileStream As System.IO.FileStream
                Dim streamWriter As System.IO.StreamWriter

                ' A .csv extension is added when the chosen name lacks one. FileMode.Create
                ' replaces any existing file of that name.
                MainForm.SaveFileDialog1.FileName = BoardOperations.AppendIfMissing(MainForm.SaveFileDialog1.FileName, ".csv")

                fileStream = New System.IO.FileStream(MainForm.SaveFileDialog1.FileName, System.IO.FileMode.Create, System.IO.FileAccess.Write)
                streamWriter = New System.IO.StreamWriter(fileStream)

                streamWriter.WriteLine("Theta")

                streamWriter.WriteLine("")
                ' The shared exportSeparator is set to a comma before the slices are written.
                exportSeparator = ","

                GerberWriter.WriteFrequencySlice(streamWriter, antennaFrequencyNumber, farfield_D_Theta, farfield_phi, 0, "Theta,Values")
                GerberWriter.WriteFrequencySlice(streamWriter, antennaFrequencyNumber, farfield_D_Phi, farfield_phi, 0, "Phi,Values")


                streamWriter.Close()
                fileStream.Close()
            Catch ex As Exception
                ChartUtilities.ShowErrorMessage("File Current X-Y toolStripMenuItem_Click()", ex)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Saves graph 1 at the selected frequency as CSV, pairing the Theta and Phi values with the
    ''' farfield_theta angles. Unlike the XY export, it writes no title lines.
    ''' </summary>
    Private Sub AntennaXZCSVCurrentToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AntennaXZCSVCurrentToolStripMenuItem.Click
        MainForm.SaveFileDialog1.Title = "Antenna XZ CSV Current"
        MainForm.SaveFileDialog1.FileName = ""

        If MainForm.SaveFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Try
                Dim fileStream As System.IO.FileStream
                Dim streamWriter As System.IO.StreamWriter
                ' The frequency index is captured once, so both slices come from the same
                ' frequency.
                Dim frequencyNumber As Integer = antennaFrequencyNumber

                MainForm.SaveFileDialog1.FileName = BoardOperations.AppendIfMissing(MainForm.SaveFileDialog1.FileName, ".csv")

                fileStream = New System.IO.FileStream(MainForm.SaveFileDialog1.FileName, System.IO.FileMode.Create, System.IO.FileAccess.Write)
                streamWriter = New System.IO.StreamWriter(fileStream)

                exportSeparator = ","

                GerberWriter.WriteFrequencySlice(streamWriter, frequencyNumber, farfield_D_Theta, farfield_theta, 1, "Theta,Values")
                GerberWriter.WriteFrequencySlice(streamWriter, frequencyNumber, farfield_D_Phi, farfield_theta, 1, "Phi,Values")

                streamWriter.Close()
                fileStream.Close()
            Catch ex As Exception
                ChartUtilities.ShowErrorMessage("File Current X_Z Cartesian CSV_toolStripMenuItem_Click()", ex)
            End Try
        End If


    End Sub

    ''' <summary>
    ''' Saves graph 2 at the selected frequency as CSV in the same layout as the XZ export.
    ''' </summary>
    Private Sub AntennaYZCSVCurrentToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AntennaYZCSVCurrentToolStripMenuItem.Click
        MainForm.SaveFileDialog1.Title = "Antenna YZ CSV Current"
        MainForm.SaveFileDialog1.FileName = ""

        If MainForm.SaveFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Try
                Dim fileStream As System.IO.FileStream
                Dim streamWriter As System.IO.StreamWriter
                Dim frequencyNumber As Integer = antennaFrequencyNumber

                MainForm.SaveFileDialog1.FileName = BoardOperations.AppendIfMissing(MainForm.SaveFileDialog1.FileName, ".csv")

                fileStream = New System.IO.FileStream(MainForm.SaveFileDialog1.FileName, System.IO.FileMode.Create, System.IO.FileAccess.Write)
                streamWriter = New System.IO.StreamWriter(fileStream)

                exportSeparator = ","

                GerberWriter.WriteFrequencySlice(streamWriter, frequencyNumber, farfield_D_Theta, farfield_theta, 2, "Theta,Values")
                GerberWriter.WriteFrequencySlice(streamWriter, frequencyNumber, farfield_D_Phi, farfield_theta, 2, "Phi,Values")

                streamWriter.Close()
                fileStream.Close()
            Catch ex As Exception
                ChartUtilities.ShowErrorMessage("File Current Y_Z Cartesian CSV_toolStripMenuItem_Click()", ex)
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Reuses a single AntennaFrequenciesForm, recreating it only when it is missing or disposed,
    ''' and brings it to the front.
    ''' </summary>
    Private Sub NumberOfAntennaFrequenciesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AntennaFrequenciesToolStripMenuItem.Click
        Try
            If Not IsNothing(My.Forms.AntennaFrequenciesForm) Then
                If (My.Forms.AntennaFrequenciesForm.IsDisposed) Then
                    My.Forms.AntennaFrequenciesForm = New AntennaFrequenciesForm
                End If
            Else
                My.Forms.AntennaFrequenciesForm = New AntennaFrequenciesForm
            End If

            My.Forms.AntennaFrequenciesForm.Show()
            My.Forms.AntennaFrequenciesForm.Activate()
            My.Forms.AntennaFrequenciesForm.BringToFront()

        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("AntennaFrequenciesToolStripMenuItem_Click() ", ex)
        End Try
    End Sub

    Private Sub CartesianPictureBox_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CartesianPictureBox.MouseMove

        ' when the mouse moves over a sparameter graphs, update the label displaying the current frquncy
        Try
            If Me.cartesianPictureBox4.cursorOnFlag Then
                ' Out-of-range frequencies are clamped. Below the range the value becomes
                ' minFrequency - 1, so the search below stops at the first sample at or above it.
                frequency = Me.cartesianPictureBox4.FrequencyFromMouse(e.X)
                If frequency < maxMin.minFrequency Then
                    frequency = maxMin.minFrequency - 1
                ElseIf frequency > maxMin.maxFrequency Then
                    frequency = maxMin.maxFrequency
                End If
                Dim freqNo As Integer
                ' Picks the first sample whose frequency reaches the mouse frequency, then snaps
                ' the displayed frequency to it. The polar boxes then redraw from the existing
                ' far-field arrays at that index, with no recalculation.
                For freqNo = 0 To FDTDNoOfPoints
                    If FDTDSParameterData.sParameters(freqNo, 0, 0).frequency >= frequency Then
                        antennaFrequencyNumber = freqNo
                        frequency = FDTDSParameterData.sParameters(freqNo, 0, 0).frequency
                        Exit For
                    End If
                Next
                maxMin.maxFrequency = FDTDSParameterData.sMax(0).mag
                maxMin.minFrequency = FDTDSParameterData.sMin(0).mag
                ' Hertz to gigahertz for the label. For example, 2.45e9 shows as 2.45 GHz.
                frequency = CSng(frequency / (10 ^ 9))

                FrequencyToolStripLabel.Text = "Frequency = " & CStr(PartPlacement.RoundToThousandth(frequency)) & " GHz"

                ' The mouse position is stored in the helper so that its next paint can place the
                ' graph cursor.
                cartesianPictureBox4.mouseX = e.X
                cartesianPictureBox4.mouseY = e.Y
                XYPolarPictureBox.Refresh()
                XZPolarPictureBox.Refresh()
                YZPolarPictureBox.Refresh()
                CartesianPictureBox.Refresh()
            End If
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("CartesianPictureBox_MouseMove() ", ex)
        End Try
    End Sub

    ''' <summary>
    ''' A click anywhere in the box turns its cursor on or off, and the repaint shows or hides the
    ''' cursor line.
    ''' </summary>
    Private Sub XYPolarPictureBox_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles XYPolarPictureBox.MouseClick
        xyPictureboxCursorFlag = Not xyPictureboxCursorFlag
        XYPolarPictureBox.Refresh()
    End Sub

    ''' <summary>
    ''' Turns the graph 1 cursor on or off, which enables or disables the readout from mouse
    ''' movement over this box.
    ''' </summary>
    Private Sub XZPolarPictureBox_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles XZPolarPictureBox.MouseClick
        xzPictureboxCursorFlag = Not xzPictureboxCursorFlag
        XZPolarPictureBox.Refresh()
    End Sub

    ''' <summary>
    ''' Turns the graph 2 cursor on or off in the same way.
    ''' </summary>
    Private Sub YZPolarPictureBox_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles YZPolarPictureBox.MouseClick
        yzPictureboxCursorFlag = Not yzPictureboxCursorFlag
        YZPolarPictureBox.Refresh()
    End Sub
End Class
End Namespace
