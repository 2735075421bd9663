' Builds a three-tone test waveform, turns it into frequency bins one step at a time, rebuilds it
' from those bins and plots the original and rebuilt signals on one chart. StartButton runs
' initialise, which fills fourierConstants with each bin's frequency and per-step phase constant.
' It then runs Update5, which depends on that table. Update5 walks every device of each top-side
' board part whose type equals Frmmain.Devicee, and writes samples, reconstructions and their plot
' bounds into sParameterData and maxMin. PictureBox1.Refresh then raises the Paint handler, which
' reads those two shared fields to draw both series.
Option Compare Text

Namespace Selrorio
Public Class DebugForm
    ''' <summary>
    ''' One frequency bin: its frequency and the phase constant Update5 multiplies by the step
    ''' number.
    ''' </summary>
    Structure fourier
        Dim frequency As Single
        Dim constant As Single
    End Structure
    Public frequency As Single
    Public startFrequency As Single
    Public stopFrequency As Single
    Public stepFrequency As Single
    Public fourierConstants() As fourier
    Public _dt As Single
    ''' <summary>
    ''' Update5 writes to this and the Paint handler reads it: row stepNo, column 0 holds the raw
    ''' sample and column 1 the reconstruction.
    ''' </summary>
    Public sParameterData As New SParameterDataClass(5000, 1)
    ''' <summary>
    ''' Plot bounds, reset for each device and passed to PlotAxis, so the axis fits the last device
    ''' processed.
    ''' </summary>
    Public maxMin As Frmmain.MaxMinMagAng

    Private Sub CloseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseButton.Click
    End Sub

    Public Sub initialise()
        ' The bounds are inclusive, so there are FDTDNoOfPoints + 1 bins, matching the 0 To
        ' FDTDNoOfPoints loops in Update5; Update5 fails if this table was never built.
        ReDim fourierConstants(0 To Frmmain.FDTDNoOfPoints)
        startFrequency = 0.0#
        stopFrequency = 10
        ' FDTDNoOfPoints must be positive. With 100 points the step is 0.1, so bin 10 lies at 1.0
        ' × frequencyRange and the last bin at 10 × frequencyRange.
        stepFrequency = (stopFrequency - startFrequency) / Frmmain.FDTDNoOfPoints
        _dt = 3.8917795E-13 ' WARNING!  Only valid if line d = all V
        For i As Integer = 0 To Frmmain.FDTDNoOfPoints
            frequency = (startFrequency + i * stepFrequency) * Frmmain.frequencyRange
            fourierConstants(i).frequency = frequency
            ' Phase advance per time step for this bin, e.g. frequency 1 with the _dt above gives
            ' about -2.445E-12 radians per step.
            fourierConstants(i).constant = -2.0F * Math.PI * frequency * _dt
        Next
    End Sub


    Public Sub Update5()
        Dim port2VGap1(0 To 1) As Single    ' Port1 Driving, Port 2 Measure
        Dim port2VGap2(0 To 1) As Single    ' Port2 Driving, Port 1 Measure

        Dim timeSeriesV(0 To 1) As Single
        Dim tempVPort(0 To Frmmain.FDTDNoOfPoints, 0 To 1) As ComplexNumbersModule.ComplexNumber
        Dim tempIPort(0 To Frmmain.FDTDNoOfPoints, 0 To 1) As ComplexNumbersModule.ComplexNumber
        Dim complexNumber3, complexNumber4 As ComplexNumbersModule.ComplexNumber
        Dim wavePort(0 To 1) As ComplexNumbersModule.ComplexNumber
        Dim waveCurrentPort(0 To 1, 0 To Frmmain.FDTDNoOfPoints) As ComplexNumbersModule.ComplexNumber
        Dim waveVoltagePort(0 To 1, 0 To Frmmain.FDTDNoOfPoints) As ComplexNumbersModule.ComplexNumber
        Dim topSquared As Single
        Dim bottomSquared As Single
        Dim heightTop As Single
        Dim stripHeight As Single
        Dim y0 As Single
        Dim impedanceOne As ComplexNumbersModule.ComplexNumber
        Dim impedanceZero As ComplexNumbersModule.ComplexNumber
        Dim vFFT12(0 To 1, 0 To 1) As Single
        Dim sum12(0 To 1, 0 To Frmmain.FDTDNoOfPoints, 0 To 1) As ComplexNumbersModule.ComplexNumber

        Dim cTemp1 As ComplexNumbersModule.ComplexNumber
        Dim cTemp2 As ComplexNumbersModule.ComplexNumber
        Dim partObject As partObjectClass

        ' Design Constants
        topSquared = 1.0E+10
        bottomSquared = 1.2499999E-04 ' WARNING! Only valid when YXCELLS_SIZE 120 ************
        heightTop = 4.9999997E-04
        stripHeight = 1.9458897E-09 ' WARNING!  Only valid if line d = all V
        ' In FDTD(1)
        _dt = 3.8917795E-13 ' WARNING!  Only valid if line d = all V

        y0 = 2.9979245E+08F / (2.0F * topSquared * bottomSquared) * heightTop / 5.995849E+08F
        ' Reset per device, so each device writes its rows starting from 0.
        Dim stepNo As Integer = 0 ' WARNING Only valid if sampfreq = 10
        impedanceZero.re = Math.Sqrt(Frmmain.CharacteristicImpedance)
        impedanceZero.im = 0.0#
        impedanceOne.re = 1.0#
        impedanceOne.im = 0.0#
        For Each partObject In Frmmain.boardComponentsTop
            If partObject.part.partType = Frmmain.Devicee Then
                With partObject
                    ' d also indexes sum12 and vFFT12, whose first dimension is sized to this
                    ' part's device count.
                    ReDim sum12(0 To partObject.multipleDevice.deviceArray.Count - 1, 0 To Frmmain.FDTDNoOfPoints, 0 To 1)
                    ReDim vFFT12(0 To partObject.multipleDevice.deviceArray.Count - 1, 0 To 1)
                    For d As Integer = 0 To partObject.multipleDevice.deviceArray.Count - 1
                        With CType(partObject.multipleDevice.deviceArray(d), DeviceClass).port
                            stepNo = 0
                            wavePort(0).re = 0.0# ' Port 1
                            wavePort(0).im = 0.0#
                            wavePort(1).re = 0.0#
                            wavePort(1).im = 0.0#
                            maxMin.minYMag = 0.0
                            maxMin.maxYMag = 0.0
                            maxMin.minFrequency = 0.0
                            ' Matches the time loop's end converted to x units: 1.9458897E-09 /
                            ' 5000 × 2000 = 7.7835588E-10 s, × 1E+10 ≈ 7.78.
                            maxMin.maxFrequency = stripHeight / 5000.0F * 2000.0F * 1.0E+10
                            ' The span divided by _dt is 2000, so the loop runs about 2000 steps;
                            ' the Single accumulation decides whether the endpoint is included.
                            For time As Single = 0.0F To stripHeight / 5000.0F * 2000.0F Step _dt
                                ' Sum of sines at 1, 5 and 7 times frequencyRange, since 10π and
                                ' 14π are 2π·5 and 2π·7.
                                timeSeriesV(0) = Math.Sin(2.0F * Math.PI * Frmmain.frequencyRange * time) + Math.Sin(10 * Math.PI * Frmmain.frequencyRange * time) + _
                                    Math.Sin(14.0F * Math.PI * Frmmain.frequencyRange * time)
                                sParameterData.sParameters(stepNo, 0, 0).mag = timeSeriesV(0)
                                ' The x value stores time scaled by 1E+10, e.g. the first step
                                ' after zero plots at about 3.89E-03.
                                sParameterData.sParameters(stepNo, 0, 0).frequency = time * 1.0E+10
                                maxMin.minYMag = Math.Min(maxMin.minYMag, timeSeriesV(0))
                                maxMin.maxYMag = Math.Max(maxMin.maxYMag, timeSeriesV(0))
                                complexNumber3.re = timeSeriesV(0)
                                complexNumber3.im = 0.0#
                                complexNumber4.re = timeSeriesV(1)
                                complexNumber4.im = 0.0#
                                For portD As Integer = 0 To 1
                                    For line As Integer = 0 To Frmmain.FDTDNoOfPoints
                                        ' Running transform: at step n each bin holds the sum,
                                        ' over samples 0..n, of the sample times the jExp factor
                                        ' for its constant × step; both port slots receive the
                                        ' same sample.
                                        sum12(d, line, portD) = ComplexNumbersModule.ComplexAdd(sum12(d, line, portD), _
                                        ComplexNumbersModule.ComplexMult(ComplexNumbersModule.jExp(fourierConstants(line).constant * stepNo), complexNumber3))
                                    Next
                                Next

                                For portD As Integer = 0 To 1
                                    For line As Integer = 0 To Frmmain.FDTDNoOfPoints
                                        ' The current sums are copied so the reconstruction below
                                        ' works on one consistent set.
                                        tempIPort(line, portD) = sum12(d, line, portD)
                                    Next
                                Next
                                ' The reconstruction is rebuilt from every bin at each step, so it
                                ' restarts at zero.
                                vFFT12(d, 0) = 0.0#
                                vFFT12(d, 1) = 0.0#

                                For portD As Integer = 0 To 1
                                    For line As Integer = 0 To Frmmain.FDTDNoOfPoints
                                        cTemp1 = ComplexNumbersModule.ComplexMult( _
                                            ComplexNumbersModule.jExp(fourierConstants(line).constant * stepNo), _
                                            ComplexNumbersModule.ComplexConjugate(tempIPort(line, portD)))
                                        cTemp2 = ComplexNumbersModule.ComplexMult( _
                                            ComplexNumbersModule.jExp(-fourierConstants(line).constant * stepNo), _
                                            tempIPort(line, portD))
                                        ' Each bin adds the real parts of its sum and its
                                        ' conjugate, combined with opposite phase factors, giving
                                        ' an inverse-transform style value at the current step.
                                        vFFT12(d, portD) = vFFT12(d, portD) + cTemp1.re + cTemp2.re
                                    Next
                                    vFFT12(d, portD) = vFFT12(d, portD)
                                Next

                                ' Dividing by FDTDNoOfPoints scales the sum over bins; rows
                                ' restart at 0 for each device, so later devices overwrite earlier
                                ' rows.
                                sParameterData.sParameters(stepNo, 0, 1).mag = vFFT12(d, 0) / (Frmmain.FDTDNoOfPoints) / 150.0F
                                ' Bounds widen to cover both the raw and the reconstructed series.
                                maxMin.minYMag = Math.Min(maxMin.minYMag, (vFFT12(d, 0) / Frmmain.FDTDNoOfPoints) / 150.0F)
                                maxMin.maxYMag = Math.Max(maxMin.maxYMag, (vFFT12(d, 0) / Frmmain.FDTDNoOfPoints) / 150.0F)
                                stepNo += 1
                            Next ' time 
                        End With
                    Next ' device
                End With
            End If
        Next

        ' Refresh invalidates the picture box, and its Paint handler draws the new data.
        PictureBox1.Refresh()
    End Sub

    Private Sub PictureBox1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint
        Frmmain.cartesianPictureBox3.PlotAxis(e, " ", False, 0, 2, maxMin, "")
        ' The flag is cleared before the two series are drawn.
        Frmmain.logPlotFlag = False
        ' Column 0 (raw samples) is drawn in red and column 1 (reconstruction) in blue.
        Frmmain.cartesianPictureBox3.PlotTheSParameters(e, sParameterData, 0, 0, Brushes.Red)
        Frmmain.cartesianPictureBox3.PlotTheSParameters(e, sParameterData, 0, 1, Brushes.Blue)
    End Sub

    Private Sub StartButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StartButton.Click
        ' initialise must run first, because Update5 indexes fourierConstants.
        initialise()
        Update5()
    End Sub
End Class
End Namespace
