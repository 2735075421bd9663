' Drives the amplifier form's Smith and admittance chart. Mouse movement becomes impedance and
' admittance readouts and a cursor on the specific gain circle; when noise circles are shown, it
' also becomes a gain total and a pair of matching reflection coefficients and impedances. Paint
' redraws the grids, the selected S-parameter trace, the cursor and the gain, stability and noise
' circles with their labels. The mouse handler and Paint share state through form fields such as
' itemPlot, specificGainCircleInterceptPoint and the display flags, and through values held on
' Frmmain. Each handler that changes that state ends with Refresh so Paint runs at once. The menu
' handlers toggle grids, pick the trace, start the specific gain calculation or export data, and a
' string parser turns text-box entries into complex numbers for the gain sums.
#Region "Imports"

Imports Selrorio.ComplexNumbersModule
Imports PartLayout
Imports System.IO

#End Region ' Imports


Namespace Selrorio
Partial Public Class AmplifierForm
    Inherits System.Windows.Forms.Form


#Region "Smith/Admittance Chart"

    ''' <summary>
    ''' Recomputes every cursor readout on each mouse move. The pointer's reflection coefficient is
    ''' shown as impedance and admittance, the gain-circle intercept is stored for Paint, and, with
    ''' noise circles on, gain and matching values are recalculated. Any exception, such as a
    ''' non-numeric Gs range, goes to ShowErrorMessage instead of leaving the event.
    ''' </summary>
    Private Sub SmithPictureBox_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles SmithPictureBox.MouseMove
        Try

            Dim rad As Single
            ' The radius is half the smaller side so the unit circle fits the box; Paint uses the
            ' same rule, so pointer and drawing coordinates agree.
            If SmithPictureBox.Width < SmithPictureBox.Height Then
                rad = SmithPictureBox.Width / 2
            Else
                rad = SmithPictureBox.Height / 2
            End If
            ' denormalise
            Dim dGammaRoPoint As ComplexNumber = ChartUtilities.MouseToComplex(e, rad)
            dGammaRoPoint = ComplexGammaToImpedance(dGammaRoPoint) 'impedance
            ' The impedance here stays in normalised units; only the matching impedances further
            ' down are multiplied by the characteristic impedance.
            Dim st As String = ComplexToString(dGammaRoPoint, realImaginaryFlag, True)
            SmithPositionDataToolStripStatusLabel.Text = st
            'get admittance 
            Dim z As New ComplexNumber
            z.re = 1
            z.im = 0
            ' Admittance is 1/z, for example z = 1+j1 gives y = 0.5-j0.5.
            dGammaRoPoint = ComplexDiv(z, dGammaRoPoint) ' this is in normalised units
            st = ComplexToString(dGammaRoPoint, realImaginaryFlag, True)
            AdmittancePositionDataToolStripStatusLabel.Text = st

            ' The intercept is kept in two forms: itemPlot holds the reflection-coefficient point
            ' for the marker Paint draws, and the field itself is then overwritten with the
            ' matching impedance for Paint's cursor label.
            specificGainCircleInterceptPoint = GetCircleLineInterceptPoints(e)
            itemPlot.real = specificGainCircleInterceptPoint.X
            itemPlot.imaginary = specificGainCircleInterceptPoint.Y
            itemPlot.brush = Frmmain.specificGainPen.Brush

            dGammaRoPoint.re = specificGainCircleInterceptPoint.X
            dGammaRoPoint.im = specificGainCircleInterceptPoint.Y
            dGammaRoPoint = ComplexGammaToImpedance(dGammaRoPoint)
            specificGainCircleInterceptPoint.X = dGammaRoPoint.re
            specificGainCircleInterceptPoint.Y = dGammaRoPoint.im
            If Frmmain.NoiseCircleFlag = True Then
                Dim gsrange As String
                Dim gs As Single
                Dim n As Single
                Dim arcRadius As Single
                Dim circleRadius As Single
                Dim arcOffset As Single
                Dim GammaS As ComplexNumber
                Dim GammaL As ComplexNumber
                Dim numerator As ComplexNumber
                Dim denominator As ComplexNumber

                gsrange = GsRangeTextBox.Text
                ' The Gs range must be written as min,max; without a comma the user is prompted
                ' and no gain is computed.
                If gsrange.Contains(",") Then
                    ' n is the comma's index, so Left takes the n characters before it and Right
                    ' the rest: for "0,5", n = 1, gsmin = 0 and gsmax = 5. CSng reads them with
                    ' the current culture's number format.
                    n = gsrange.IndexOf(",")

                    Dim gsmin As Single = CSng(Strings.Left(gsrange, n))
                    Dim gsmax As Single = CSng(Strings.Right(gsrange, (gsrange.Length - n - 1)))
                    ' Gs is scaled linearly from the pointer's X: with range 0,5 and rad = 200,
                    ' e.X = 0 gives 0, e.X = 100 gives 2.5, e.X = rad gives gsmax, and points
                    ' further right go past gsmax.
                    gs = e.X / rad * (gsmax - gsmin) + gsmin
                    ' find which intersection of circle and line of constant gain this is 
                    CalculateGsGainCircle(gs)
                    GsTextBox.Text = gs.ToString("#0.000")
                    ' calculate transducer gain
                    Dim st1 As String = S22TextBox.Text
                    Dim S22 As ComplexNumber = GetComplexNumberFromStringRe_Im(st1)
                    ' The output term 1/(1 - |S22|^2) is added in dB: |S22| = 0.5 gives 1.333,
                    ' about 1.25 dB.
                    Dim gout As Single = 1 / (1 - (ComplexMag(S22) ^ 2))
                    gs = gs + 10 * (Math.Log10(gout))
                    st1 = S21TextBox.Text
                    ' calculate gin (frequency dependent)  
                    Dim gin As Single = ComplexMag(GetComplexNumberFromStringRe_Im(st1)) ^ 2
                    gs = gs + 10 * (Math.Log10(gin))
                    GtotalTextBox.Text = gs.ToString("#0.000")
                    ' need to calculate input and output reflection coefficients that result in this gain

                    GammaS.re = Frmmain.Cs.re
                    GammaS.im = Frmmain.Cs.im
                    GammaL.re = Frmmain.Cf.re
                    GammaL.im = Frmmain.Cf.im
                    circleRadius = ChartUtilities.ComputeCircleRadius(GammaL.re, GammaL.im, GammaS.re, GammaS.im)
                    arcOffset = ChartUtilities.ComputeArcOffset(GammaL.re, GammaL.im, GammaS.re, GammaS.im, Frmmain.Rf, Frmmain.Rs)
                    arcRadius = ChartUtilities.ComputeArcRadius(GammaL.re, GammaL.im, GammaS.re, GammaS.im, Frmmain.Rf, Frmmain.Rs)
                    ' numerator and denominator serve only as the two solution points: the plus
                    ' root becomes the imaginary part of the point shown as GammaS, and the minus
                    ' root that of the point shown as GammaL.
                    numerator.im = ChartUtilities.SolveQuadraticPlus(circleRadius, arcOffset, arcRadius)
                    denominator.im = ChartUtilities.SolveQuadraticMinus(circleRadius, arcOffset, arcRadius)
                    ' Each real part is placed on the circle of radius Rf about Cf, on the
                    ' positive square-root side; if the imaginary offset from Cf exceeds Rf,
                    ' Math.Sqrt yields NaN.
                    numerator.re = Math.Sqrt(Frmmain.Rf ^ 2 - (numerator.im - GammaL.im) ^ 2) + GammaL.re
                    denominator.re = Math.Sqrt(Frmmain.Rf ^ 2 - (denominator.im - GammaL.im) ^ 2) + GammaL.re
                    GammaSTextBox.Text = ComplexToString(numerator, realImaginaryFlag, False)
                    GammaLTextBox.Text = ComplexToString(denominator, realImaginaryFlag, False)
                    ' find output impedance
                    numerator = ComplexGammaToImpedance(numerator)
                    numerator.re *= Frmmain.CharacteristicImpedance
                    numerator.im *= Frmmain.CharacteristicImpedance
                    denominator = ComplexGammaToImpedance(denominator)
                    denominator.re *= Frmmain.CharacteristicImpedance
                    denominator.im *= Frmmain.CharacteristicImpedance
                    ' The impedance of the GammaS point goes to the output box and that of the
                    ' GammaL point to the input box, each formatted with True in place of
                    ' realImaginaryFlag.
                    OutputImpedanceTextBox.Text = ComplexToString(numerator, True, False)
                    InputImpedanceTextBox.Text = ComplexToString(denominator, True, False)
                Else
                    ChartUtilities.ShowMessage("Please Enter Gs range")
                End If
            End If
            ' Refresh repaints synchronously, so the marker, gain line and cursor label follow the
            ' pointer.
            SmithPictureBox.Refresh()
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("SmithPictureBox_MouseMove", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Redraws the whole chart from the current flags and shared values on each paint; any drawing
    ''' error is reported instead of thrown.
    ''' </summary>
    Private Sub SmithPictureBox_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles SmithPictureBox.Paint
        Try

            ' The grid pens are created on each paint and disposed right after the grids; the pens
            ' used later belong to Frmmain and are not disposed here.
            Dim circleGrayPen As New Pen(Brushes.DarkGray, 2)
            Dim purplePen As New Pen(Brushes.Fuchsia, 2)
            Dim rad As Single
            Dim xPlot As Single
            Dim yPlot As Single
            Dim xFlag As Boolean
            Dim yFlag As Boolean
            Dim xPlotOld As Single
            Dim yPlotOld As Single
            If SmithPictureBox.Width < SmithPictureBox.Height Then
                rad = SmithPictureBox.Width / 2
            Else
                rad = SmithPictureBox.Height / 2
            End If

            If smithFlag = True Then
                ChartUtilities.DrawImpedanceChartGrid(e, circleGrayPen, rad, rad, rad)
            End If
            If admittanceFlag = True Then
                ChartUtilities.DrawAdmittanceChartGrid(e, purplePen, rad, rad, rad)
            End If
            circleGrayPen.Dispose()
            purplePen.Dispose()
            Dim i As Integer
            Dim j As Integer
            Dim drawData As Boolean
            ' Each view maps to a slice of sParameters(point, i, j): i = 2 holds GammaL (j = 0)
            ' and GammaS (j = 1), and i = 3 holds S11, S12, S21 and S22 as j = 0 to 3. Any other
            ' display value leaves drawData False, so no trace is drawn.
            Select Case displayData
                Case Display.GammaL
                    i = 2
                    j = 0
                    drawData = True
                Case Display.GammaS
                    i = 2
                    j = 1
                    drawData = True
                Case Display.S11
                    i = 3
                    j = 0
                    drawData = True
                Case Display.S12
                    i = 3
                    j = 1
                    drawData = True
                Case Display.S21
                    i = 3
                    j = 2
                    drawData = True
                Case Display.S22
                    i = 3
                    j = 3
                    drawData = True
            End Select
            If drawData Then
                ' xFlag is set before the first point, and the flags and previous coordinates go
                ' to DrawClippedLine on each point of the trace.
                xFlag = True
                ' The loop includes noOfPoints, so sParameters needs noOfPoints + 1 rows.
                For ii = 0 To SParameterData.noOfPoints
                    xPlot = SParameterData.sParameters(ii, i, j).real
                    yPlot = SParameterData.sParameters(ii, i, j).imaginary
                    ChartUtilities.DrawClippedLine(e, pen, xPlot, yPlot, rad, rad, xFlag, yFlag, xPlotOld, yPlotOld)
                Next
            End If
            If cursorOnFlag = True And (drawData = True Or displaySmithCursorFlag = True) Then
                ChartUtilities.DrawMarker(e, itemPlot, rad, rad)
                Dim point1 As PointF
                Dim point2 As PointF
                ' The line y = globalM*x + globalC runs over normalised x from 0 to 2 and is
                ' scaled by rad, with y used directly as the screen coordinate: M = 0.5, C = 0.2
                ' and rad = 200 draw from (0, 40) to (400, 240).
                point1.X = 0
                point1.Y = globalC * rad
                point2.X = 2
                point2.Y = ((globalM * point2.X) + globalC) * rad
                point2.X = point2.X * rad
                e.Graphics.DrawLine(Frmmain.specificGainPen, point1, point2)
            End If
            ' specific gain circle 
            ' the data has already been denormalised
            If specificGainFlag = True Then
                ' Circle centres map a reflection coefficient to pixels as x = (1 + re)*rad and y
                ' = (1 - im)*rad, so positive imaginary parts appear above the centre. For
                ' example, ro = 0.5+j0.5 with rad = 200 centres at (300, 100), and po is scaled by
                ' rad the same way.
                ChartUtilities.DrawCircle(e, Frmmain.specificGainPen, (1 + Frmmain.ro.re) * rad, (1 - Frmmain.ro.im) * rad, Frmmain.po * rad)
                Dim point1 As Point
                Dim st As String
                Dim point2 As ComplexNumber

                ' Labels sit 10 px right of the chart's 2*rad width, one row every 10 px; each
                ' circle group starts on its own row (10, 60, 100, 140) so the groups do not
                ' overlap.
                point1.X = (2 * rad) + 10
                point1.Y = 10
                e.Graphics.DrawString("Center of specific gain circle", Frmmain.font1, Frmmain.specificGainPen.Brush, point1)
                point1.Y = 20
                st = "C() = " + ComplexRectToPolarString(Frmmain.ro, True)
                e.Graphics.DrawString(st, Frmmain.font1, Frmmain.specificGainPen.Brush, point1)
                point1.Y = 30
                st = "Radius = " & AppAccessors.Forms.MainForm.fdtd.ConvertTo3DP(Frmmain.po)
                e.Graphics.DrawString(st, Frmmain.font1, Frmmain.specificGainPen.Brush, point1)
                If cursorOnFlag = True And (drawData = True Or displaySmithCursorFlag = True) Then
                    ' the cursor point comes from the circle interceptions
                    point1.Y = 40
                    ' specificGainCircleInterceptPoint already holds impedance here, because the
                    ' mouse handler converted it after copying the gamma point to itemPlot.
                    point2.re = specificGainCircleInterceptPoint.X
                    point2.im = specificGainCircleInterceptPoint.Y
                    st = "Cursor " + ComplexToString(point2, realImaginaryFlag, True)
                    e.Graphics.DrawString(st, Frmmain.font1, Frmmain.specificGainPen.Brush, point1)
                End If
            End If
            If inputStabilityCircleFlag = True Then
                ' Uses the same pixel mapping and label column as the specific gain circle,
                ' starting at row 60.
                ChartUtilities.DrawCircle(e, Frmmain.inputStabilityCirclePen, (1 + Frmmain.inputStabilityCircleCenter.re) * rad, (1 - Frmmain.inputStabilityCircleCenter.im) * rad, Frmmain.inputStabilityCircleRadius * rad)
                Dim point1 As Point
                Dim st As String
                point1.X = (2 * rad) + 10
                point1.Y = 60
                e.Graphics.DrawString("Input Sratiblity Circle", Frmmain.font1, Frmmain.inputStabilityCirclePen.Brush, point1)
                point1.Y = 70
                st = "C() = " + ComplexRectToPolarString(Frmmain.inputStabilityCircleCenter, True)
                e.Graphics.DrawString(st, Frmmain.font1, Frmmain.inputStabilityCirclePen.Brush, point1)
                point1.Y = 80
                st = "Radius = " & AppAccessors.Forms.MainForm.fdtd.ConvertTo3DP(Frmmain.inputStabilityCircleRadius)
                e.Graphics.DrawString(st, Frmmain.font1, Frmmain.inputStabilityCirclePen.Brush, point1)
            End If
            If outputStabilityCircleFlag = True Then
                ChartUtilities.DrawCircle(e, Frmmain.outputStabilityCirclePen, (1 + Frmmain.outputStabilityCircleCenter.re) * rad, (1 - Frmmain.outputStabilityCircleCenter.im) * rad, Frmmain.outputStabilityCircleRadius * rad)
                Dim point1 As Point
                Dim st As String
                point1.X = (2 * rad) + 10
                point1.Y = 100
                e.Graphics.DrawString("Output Sratiblity Circle", Frmmain.font1, Frmmain.outputStabilityCirclePen.Brush, point1)
                point1.Y = 110
                st = "C() = " + ComplexRectToPolarString(Frmmain.outputStabilityCircleCenter, True)
                e.Graphics.DrawString(st, Frmmain.font1, Frmmain.outputStabilityCirclePen.Brush, point1)
                point1.Y = 120
                st = "Radius = " & AppAccessors.Forms.MainForm.fdtd.ConvertTo3DP(Frmmain.outputStabilityCircleRadius)
                e.Graphics.DrawString(st, Frmmain.font1, Frmmain.outputStabilityCirclePen.Brush, point1)
            End If
            ' noise circle 
            ' the data circles have already been denormalised
            If Frmmain.NoiseCircleFlag = True Then
                ' Two noise circles are drawn, one about Cf with radius Rf and one about Cs with
                ' radius Rs; the mouse handler uses the same values for its GammaS and GammaL
                ' points.
                ChartUtilities.DrawCircle(e, Frmmain.noiseCirclePen, (1 + Frmmain.Cf.re) * rad, (1 - Frmmain.Cf.im) * rad, Frmmain.Rf * rad)
                ChartUtilities.DrawCircle(e, Frmmain.noiseCirclePen, (1 + Frmmain.Cs.re) * rad, (1 - Frmmain.Cs.im) * rad, Frmmain.Rs * rad)
                Dim point1 As Point
                Dim st As String
                point1.X = (2 * rad) + 10
                point1.Y = 140
                e.Graphics.DrawString("Noise Circle", Frmmain.font1, Frmmain.noiseCirclePen.Brush, point1)
                point1.Y = 150
                st = "Cf() = " + ComplexRectToPolarString(Frmmain.Cf, True)
                e.Graphics.DrawString(st, Frmmain.font1, Frmmain.noiseCirclePen.Brush, point1)
                point1.Y = 160
                st = "Rf = " & AppAccessors.Forms.MainForm.fdtd.ConvertTo3DP(Frmmain.Rf)
                e.Graphics.DrawString(st, Frmmain.font1, Frmmain.noiseCirclePen.Brush, point1)
                point1.Y = 170
                st = "Cs() = " + ComplexRectToPolarString(Frmmain.Cs, True)
                e.Graphics.DrawString(st, Frmmain.font1, Frmmain.noiseCirclePen.Brush, point1)
                point1.Y = 180
                st = "Rs = " & AppAccessors.Forms.MainForm.fdtd.ConvertTo3DP(Frmmain.Rs)
                e.Graphics.DrawString(st, Frmmain.font1, Frmmain.noiseCirclePen.Brush, point1)
            End If
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("SmithPictureBox_Paint", ex)
        End Try
    End Sub

    Private Sub SmithChartToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles SmithChartToolStripMenuItem1.Click
        Try
            ' Toggles the impedance grid, keeps the menu check mark in step with smithFlag, and
            ' repaints.
            smithFlag = Not smithFlag
            If smithFlag = True Then
                SmithChartToolStripMenuItem1.Checked = True
            Else
                SmithChartToolStripMenuItem1.Checked = False
            End If
            SmithPictureBox.Refresh()
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("SmithChartToolStripMenuItem1_Click", ex)
        End Try
    End Sub
    Private Sub AdmittanceChartToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles AdmittanceChartToolStripMenuItem.Click
        Try
            ' Uses the same toggle pattern for the admittance grid; the two grids are independent
            ' and can be shown together.
            admittanceFlag = Not admittanceFlag
            If admittanceFlag = True Then
                AdmittanceChartToolStripMenuItem.Checked = True
            Else
                AdmittanceChartToolStripMenuItem.Checked = False
            End If
            SmithPictureBox.Refresh()
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("AdmittanceChartToolStripMenuItem_Click", ex)
        End Try
    End Sub

#End Region 'Smith/Admittance Chart


#Region "Menu"

    Private Sub SaveDataToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles SaveDataAsCSVToolStripMenuItem.Click
        ' saves the CSV files only 
        ' save the data only (not touchstone file ) in csv format 

        SaveFileDialog1.Title = "Save S-parameter data "
        SaveFileDialog1.FileName = ""
        If SaveFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Try
                ' ".csv" is always appended to the chosen name, and FileMode.Create replaces any
                ' existing file. The inner Finally closes the writer and the stream even if the
                ' export throws, and the outer Catch reports the error.
                Dim fs1 As New FileStream(SaveFileDialog1.FileName & ".csv", FileMode.Create, FileAccess.Write)
                Dim sw1 As New StreamWriter(fs1)
                Try
                    ' Tab is stored in Frmmain.exportSeparator for other code that reads it, and
                    ' is also passed straight to the exporter, so values are written
                    ' tab-separated.
                    Frmmain.exportSeparator = ControlChars.Tab
                    GerberWriter.ExportSParameters(sw1, SParameterData, SaveFileDialog1.FileName, ControlChars.Tab)
                Finally
                    sw1.Close()
                    fs1.Close()
                End Try
            Catch ex As Exception
                ChartUtilities.ShowErrorMessage("AdmittanceChartToolStripMenuItem_Click", ex)
            End Try
        End If
    End Sub

#Region "S-Parameter View"

    Private Sub S11ToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles S11ToolStripMenuItem.Click
        Try
            ' Each view handler sets displayData, clears every View check mark before checking its
            ' own, and repaints both picture boxes because both read displayData.
            displayData = Display.S11
            ResetAllMenuItemsInView()
            S11ToolStripMenuItem.Checked = True
            PictureBox1.Refresh()
            SmithPictureBox.Refresh()
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("S11ToolStripMenuItem_Click", ex)
        End Try
    End Sub
    Private Sub S12ToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles S12ToolStripMenuItem.Click
        Try
            displayData = Display.S12
            ResetAllMenuItemsInView()
            S12ToolStripMenuItem.Checked = True
            PictureBox1.Refresh()
            SmithPictureBox.Refresh()
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("S12ToolStripMenuItem_Click", ex)
        End Try
    End Sub
    Private Sub S21ToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles S21ToolStripMenuItem.Click
        Try
            displayData = Display.S21
            ResetAllMenuItemsInView()
            S21ToolStripMenuItem.Checked = True
            PictureBox1.Refresh()
            SmithPictureBox.Refresh()
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("S21ToolStripMenuItem_Click", ex)
        End Try
    End Sub
    Private Sub S22ToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles S22ToolStripMenuItem.Click
        Try
            displayData = Display.S22
            ResetAllMenuItemsInView()
            S22ToolStripMenuItem.Checked = True
            PictureBox1.Refresh()
            SmithPictureBox.Refresh()
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("S22ToolStripMenuItem_Click", ex)
        End Try
    End Sub

#End Region ' Sparameter View

#Region "Gain Circles"

    Private Sub SpecificGainToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles SpecificGainButton.Click
        Try
            ' SpecificGainInputOutputCircles runs before Refresh, so whatever it computes is in
            ' place when Paint draws the specific gain circle and its labels.
            specificGainFlag = True
            SpecificGainToolStripMenuItem.Checked = True
            SpecificGainLabel.Text = "Specific Gain Circle on Smith Chart"
            If specificGainFlag = True Then
                SpecificGainInputOutputCircles()
            Else
                SpecificGainToolStripMenuItem.Checked = False
            End If
            SmithPictureBox.Refresh()
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("SpecificGainButton_Click ", ex)
        End Try
    End Sub


#End Region ' Gain Circles

#End Region ' Menu

#Region "String Converstions"

    Public Function GetComplexNumberFromStringRe_Im(ByVal s As String) As ComplexNumber
        ' The checks run in order. An "i" or "j" of either case, as ComplexToString writes, means
        ' rectangular form, even if a tab is also present; otherwise a tab means magnitude/angle.
        ' Anything else returns 0+j0 with no error. A Nothing string throws NullReferenceException
        ' on Contains.
        If LCase(s).Contains("i") Or LCase(s).Contains("j") Then ' we are dealing with Re/Im numbers
            Return BoardOperations.ParseComplexNumber(s)
        ElseIf s.Contains(Chr(9)) Then ' use the Tab to check for (Mag;Ang) pairs
            ' string has the format mag/ang else convert it to complex form
            Dim cnum As ComplexNumber = GetMagAngFromString(s)
            ' The magnitude/angle pair is converted to rectangular form, so this branch also
            ' returns real and imaginary parts.
            Return ComplexPolarToRectSParameter(cnum)

        Else
            ' ComplexNumber is used here without New, as a value type, so cnum can be zeroed and
            ' returned directly as the fallback.
            Dim cnum As ComplexNumber
            cnum.re = 0
            cnum.im = 0
            Return cnum
        End If

    End Function

#End Region ' String Converstions

End Class
End Namespace
