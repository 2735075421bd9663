Option Compare Text
Option Strict Off
Option Explicit On

Imports System.Math
Imports System.Drawing
Imports VB = Microsoft.VisualBasic
Imports Selrorio.Frmmain

Namespace Selrorio
Partial Public Class FDTDClass


    '---- SParameter Data for two ports 1 and 2 only ----

    '---- SParameter Data from the device -----

    Public Sub DoFourierAndSParamerters(ByRef V() As Single, ByRef I() As Single, ByRef S(,,) As ComplexNumber, ByRef steps As Integer, ByRef activePort As Integer)
        '---- Calculates portVFFT data ----
        Dim n As Integer
        Dim j As Integer
        Dim tempCmplx As ComplexNumber
        Dim tempCmpVCum As ComplexNumber    'temp complex number variable used to store the current voltage sum
        Dim tempCmpICum As ComplexNumber
        Dim tempCmpTimesDt As ComplexNumber
        Dim tempConst As ComplexNumber = Nothing
        Dim Vinc(,) As ComplexNumber           '2D Incident V 2nd position for element 0 or 1 for left or right side of device
        Dim Iinc(,) As ComplexNumber           '2D Incident I 2nd position for element 0 or 1 for left or right side of device
        Dim vRef(,) As ComplexNumber           '2D Reflected V 2nd position for element 0 or 1 for left or right side of device
        Dim vTrans(,) As ComplexNumber         '2D Transmitted V to the right 2nd position for element 0 or 1 for left or right side of device

        ' Rows run 0 to noOfPoints inclusive, one per frequency bin.
        ReDim Vinc(noOfPoints, numberOfPorts - 1)
        ReDim Iinc(noOfPoints, numberOfPorts - 1)
        ReDim vRef(noOfPoints, numberOfPorts - 1)
        ReDim vTrans(noOfPoints, numberOfPorts - 1)

        tempCmpVCum.im = 0
        tempCmpICum.im = 0
        For j = 0 To numberOfPorts - 1
            tempCmpVCum.re = V(ports(j).arrayPosition)
            tempCmpICum.re = I(ports(j).arrayPosition)
            For n = 0 To noOfPoints
                ' Running Fourier sum. Each call adds this step's sample times
                ' jExp(constant·steps) to every frequency bin. The totals build up across calls,
                ' so portVFFT and portIFFT have to start at zero for a new run and steps must
                ' advance by one per call.
                portVFFT(n, ports(j).arrayPosition) = ComplexAdd(portVFFT(n, ports(j).arrayPosition), ComplexMult(jExp(fourierConstants(n).constant * steps), tempCmpVCum))
                portIFFT(n, ports(j).arrayPosition) = ComplexAdd(portIFFT(n, ports(j).arrayPosition), ComplexMult(jExp(fourierConstants(n).constant * steps), tempCmpICum))
            Next n
        Next j

        '---- Solve portVFFT(1,1,noOfPoints), portVFFT(1,1,noOfPoints) ----
        tempCmpTimesDt.re = TimeStep
        tempCmpTimesDt.im = 0
        For j = 0 To numberOfPorts - 1
            For n = 0 To noOfPoints
                ' Multiplying the running sum by TimeStep turns it into the time integral. The
                ' work arrays are indexed by arrayPosition but sized to numberOfPorts, so every
                ' arrayPosition must lie in 0 to numberOfPorts − 1.
                Vinc(n, ports(j).arrayPosition) = ComplexMult(portVFFT(n, ports(j).arrayPosition), tempCmpTimesDt)  ' Vfft time step calculation
                Iinc(n, ports(j).arrayPosition) = ComplexMult(portIFFT(n, ports(j).arrayPosition), tempCmpTimesDt)  ' Ifft time step calc
            Next n
        Next j

        ' ---- Transmission coefficients do not need the FFT    --- Must be calculated after this section ----
        ' ---- Transmission coefficients needed for S12, S13, etc

        '----  Solve V(1,1,noOfPoints),I(1,1,noOfPoints) ----
        For j = 0 To numberOfPorts - 1
            tempConst.im = 0
            tempConst.re = CharacteristicImpedance
            tempCmplx.re = 2.0 * System.Math.Sqrt(tempConst.re)
            tempCmplx.im = 0
            For n = 0 To noOfPoints
                ' Incident and reflected waves as (V + Z0·I) and (V − Z0·I), each divided by
                ' 2·√Z0. For example, Z0 = 50 gives a divisor of about 14.14. With V = 1 and I =
                ' 0.02, vTrans is about 0.141 and vRef is 0, so a matched port gives S = 0.
                tempCmpVCum = ComplexAdd(Vinc(n, activePort), ComplexMult(tempConst, Iinc(n, activePort)))
                vTrans(n, activePort) = ComplexDiv(tempCmpVCum, tempCmplx)
                tempCmpVCum = ComplexSub(Vinc(n, ports(j).arrayPosition), ComplexMult(tempConst, Iinc(n, ports(j).arrayPosition)))
                vRef(n, ports(j).arrayPosition) = ComplexDiv(tempCmpVCum, tempCmplx)
            Next n
        Next j
        ' ---- Reflection Coefficients: Get the ratio of Referred and Incident voltages,then convert to decibels ----
        Dim ampVRef As ComplexNumber
        For n = 0 To noOfPoints
            For j = 0 To numberOfPorts - 1
                If ((vTrans(n, activePort).re = 0) And (vTrans(n, ports(activePort).arrayPosition).im = 0)) Then      ' prevents division by zero
                Else
                    ' Only the activePort column of S is written, so one call per excited port is
                    ' needed to fill the whole matrix.
                    S(n, ports(j).arrayPosition, activePort) = ComplexDiv(vRef(n, ports(j).arrayPosition), vTrans(n, activePort))
                    If ports(j).arrayPosition = activePort Then
                        ampVRef.re = Cos(2 * ports(j).angle)            ' Too complicated for diagram
                        ampVRef.im = Sin(2 * ports(j).angle)
                    Else
                        ampVRef.re = 1                                  ' Doesn't matter as the value is overwritten later
                        ampVRef.im = 0
                    End If
                    ampVRef.re = Cos(2 * ports(j).angle)            ' Too complicated for diagram
                    ampVRef.im = Sin(2 * ports(j).angle)
                    ' ampVRef has magnitude 1, so this rotates the phase by twice the port angle
                    ' and leaves the magnitude unchanged.
                    S(n, ports(j).arrayPosition, activePort) = ComplexMult(S(n, ports(j).arrayPosition, activePort), ampVRef)
                End If
            Next j
        Next n
    End Sub

    Public Sub NodePositions()
        Dim k As Integer
        Dim num1, num2, i1, i2 As Integer
        Dim cgdForm As Object                                 ' Holds all the data about the component
        Dim colorString As String = ""                        'simply a dummy to allow the text array to be filled - unused


        portArray.Clear()                                                               'empties the portarray before filling it again
        partArray.Clear()                                                               'empties the partarray before filling it again
        ' Both lists are rebuilt from the placed components, which is why they are cleared first.
        PartLayout.NetlistOperations.BuildCircuitElements(boardComponentsTop, portArray, partArray, colorString) 'fills the partarray and portarray with all currently placed components

        For num1 = 0 To portArray.Count - 1
            For num2 = 0 To portArray.Count - 1
                For Each cgdForm In textArray
                    For k = 0 To portArray.Count - 1
                        ' If no port matches, i1 and i2 keep their values from the previous text
                        ' entry.
                        If ports(k).number = cgdForm.Port1Number Then         'identifies which port group (1 or 3 is being measured)
                            i1 = ports(k).arrayPosition                       'collects the components array position
                        End If
                        If ports(k).number = cgdForm.Port2Number Then
                            i2 = ports(k).arrayPosition
                        End If
                    Next k
                    ' Colours are indexed by array position, the same indices used for
                    ' sParameters.
                    FDTDSParameterData.colourMag(i1, i2) = cgdForm.brush     'the line colour, not the component colour
                Next cgdForm
            Next num2
        Next num1
    End Sub

    ''' <summary>
    ''' Fills magnitude, angle, dB and rectangular parts for the activePort column at every
    ''' frequency.
    ''' </summary>
    Public Sub AddToSParameterData(ByRef portNumber As Integer, ByRef S(,,) As ComplexNumber, ByRef noOfPoints As Integer, ByRef activePort As Integer)

        Dim tempSDev(,) As ComplexNumber                 ' Temp Complex number only storing Smk for this k port
        Dim i, k As Integer
        Dim count As Integer = 0   'counter to label frequency events

        ' activePort and every arrayPosition must be below numberOfPorts or this array overflows.
        ReDim tempSDev(numberOfPorts - 1, numberOfPorts - 1)
        For i = 0 To noOfPoints
            For k = 0 To numberOfPorts - 1
                tempSDev(ports(k).arrayPosition, activePort) = S(i, ports(k).arrayPosition, activePort)
                ' The frequency is kept only in the [count, 0, 0] slot. Readers of other port
                ' pairs must take it from there.
                FDTDSParameterData.sParameters(count, 0, 0).frequency = fourierConstants(i).frequency
                ' Worked case: S = −0.5 + 0.5j gives mag 0.707, a reference angle of atan(1) =
                ' 45°, then 135° from the quadrant-2 branch, and log = 20·log10(0.707) ≈ −3.01 dB.
                FDTDSParameterData.sParameters(count, ports(k).arrayPosition, activePort).mag = Math.Sqrt(tempSDev(ports(k).arrayPosition, activePort).re ^ 2 + tempSDev(ports(k).arrayPosition, activePort).im ^ 2)
                If tempSDev(ports(k).arrayPosition, activePort).re = 0 Then
                    FDTDSParameterData.sParameters(count, ports(k).arrayPosition, activePort).ang = CSng(Sign(tempSDev(ports(k).arrayPosition, activePort).im) * 90)
                Else : FDTDSParameterData.sParameters(count, ports(k).arrayPosition, activePort).ang = CSng(System.Math.Atan(Abs(tempSDev(ports(k).arrayPosition, activePort).im) / Abs(tempSDev(ports(k).arrayPosition, activePort).re)) * 180 / PI)    ' Angle in Degrees
                End If
                'Quadrants 1,2,3,4 give a positive angle, quadrants 2, and 3 require minus.
                If (tempSDev(ports(k).arrayPosition, activePort).re > 0 And tempSDev(ports(k).arrayPosition, activePort).im > 0) Then
                    FDTDSParameterData.sParameters(count, ports(k).arrayPosition, activePort).ang = FDTDSParameterData.sParameters(count, ports(k).arrayPosition, activePort).ang                                                    'Quadrant 1
                ElseIf (tempSDev(ports(k).arrayPosition, activePort).re < 0 And tempSDev(ports(k).arrayPosition, activePort).im >= 0) Then
                    FDTDSParameterData.sParameters(count, ports(k).arrayPosition, activePort).ang = 180 - FDTDSParameterData.sParameters(count, ports(k).arrayPosition, activePort).ang                                        ' Quadrant 2
                ElseIf (tempSDev(ports(k).arrayPosition, activePort).re < 0 And tempSDev(ports(k).arrayPosition, activePort).im < 0) Then
                    FDTDSParameterData.sParameters(count, ports(k).arrayPosition, activePort).ang = -180 + FDTDSParameterData.sParameters(count, ports(k).arrayPosition, activePort).ang                                       ' Quadrant 3
                ElseIf (tempSDev(ports(k).arrayPosition, activePort).re > 0 And tempSDev(ports(k).arrayPosition, activePort).im < 0) Then
                    FDTDSParameterData.sParameters(count, ports(k).arrayPosition, activePort).ang = -FDTDSParameterData.sParameters(count, ports(k).arrayPosition, activePort).ang                                                      ' Quadrant 4
                End If
                If FDTDSParameterData.sParameters(count, ports(k).arrayPosition, activePort).mag = 0 Then
                    ' A zero magnitude is stored as a tiny negative value rather than the result
                    ' of Log10(0).
                    FDTDSParameterData.sParameters(count, ports(k).arrayPosition, activePort).log = -0.0000000000000000000000000000000000000001
                Else
                    FDTDSParameterData.sParameters(count, ports(k).arrayPosition, activePort).log = (20 * System.Math.Log10(FDTDSParameterData.sParameters(count, ports(k).arrayPosition, activePort).mag))
                    'prevents it from taking the log of zero - causing an error
                End If
                FDTDSParameterData.sParameters(count, ports(k).arrayPosition, activePort).real = tempSDev(ports(k).arrayPosition, activePort).re
                FDTDSParameterData.sParameters(count, ports(k).arrayPosition, activePort).imaginary = tempSDev(ports(k).arrayPosition, activePort).im     ' Update the data array here
            Next k
            ' count always equals i here, so rows of sParameters line up with fourierConstants.
            count += 1
        Next i
    End Sub

    Public Sub DebugUpdateVoltageSource(ByRef V As Single, ByRef rect As Rectangle)
        ' Called from Update Field Components
        Dim tempV As Single
        Dim x As Integer
        Dim j, k As Integer

        tempV = V

        ' The source plane sits two cells past the PML depth, so it lies inside the non-absorbing
        ' region.
        x = _CFS_PML_Depth + 2

        ' Both bounds are inclusive. A rect with Width 3 and Height 2 covers 4 × 3 cells.
        For j = rect.X To rect.X + rect.Width
            For k = rect.Y To rect.Y + rect.Height
                ElectricFieldZ(x, k, j) = ElectricFieldZ(x, k, j) + tempV
            Next k
        Next j
    End Sub

    Public Sub DebugUpdateDeviceFourier()
        '---- Use Device component as voltage source

        Dim i As Integer = 0
        Dim func_t As Single
        Dim Lambda As Single

        ' The cell size cancels, leaving Lambda = 1/(4·maxFrequency). For example, 10 GHz gives 25
        ' ps, and PulseDelay becomes 112.5 ps.
        Lambda = SpeedOfLight / (2 * maxFrequency * CellSizeX) * CellSizeX / (2 * SpeedOfLight)
        PulseDelay = 4.5 * Lambda
        For j As Single = 0 To _time Step TimeStep
            func_t = Gauss(j, PulseDelay, Lambda)
            i += 1
        Next j
    End Sub

    Public Sub DebugUpdateDevice(ByVal e As System.Windows.Forms.PaintEventArgs, ByRef debugArray As Single(,))
        '---- Use Device component as voltage source
        ' Use Devices fourier complex transformed S11d parameters
        Dim Vinc(1) As Single                       'V Incident at 0- antenna and 1-load
        Dim Vrefed(1) As Single                     'V Reflected at 0- antenna and 1- load
        Dim portV(deviceList.Count - 1, noOfPoints, 1) As ComplexNumber            'V voltage source on the strip line length, for each port, at each time
        Dim cVreflect As ComplexNumber
        Dim cVTotal As ComplexNumber
        Dim tempCmpExp As ComplexNumber
        Dim tempCmp As ComplexNumber
        Dim Freq1 As Single
        Dim i1 As Single
        Dim VvsTmax As Single
        Dim j, m As Integer


        ' This overwrites the class field noOfPoints. Code run afterwards sees 200 points.
        noOfPoints = 200        'borrow variable for iterate stepping
        ReDim debugArray(noOfPoints, 2)
        ReDim fourierConstants(noOfPoints)
        ReDim portVFFTDeviceV(1, noOfPoints, 1)
        ReDim portV(0, noOfPoints, 1)

        startFrequency = 0
        ' With 200 points the step is 0.05, so the bins span 0 to 10 times frequencyRange.
        stepFrequency = 10 / noOfPoints

        Dim m1 As Integer = 0
        For j = 0 To noOfPoints
            Freq1 = (startFrequency + j * stepFrequency) * frequencyRange
            fourierConstants(j).frequency = Freq1
            fourierConstants(j).constant = -2 * PI * Freq1
        Next j

        m = 0
        ' A step of 5E7 over 0 to 1E10 gives 201 sweeps, matching the 201 rows of debugArray.
        For Freq1 = 0 To 1 * 10 ^ 10 Step 1 * 10 ^ 10 / noOfPoints

            VvsTmax = 0
            ReDim portVFFTDeviceV(1, noOfPoints, 1)

            i1 = 0
            ' Samples every 25 ps up to 1 ns, about 41 points, and keeps the peak of Vrefed(0) in
            ' VvsTmax.
            Do
                Vinc(0) = Vsine(i1, Freq1)
                cVreflect.re = Vinc(0) / 50
                cVreflect.im = 0
                For j = 0 To noOfPoints     'Iterates through the frequency
                    portVFFTDeviceV(m, j, 0) = ComplexAdd(portVFFTDeviceV(m, j, 0), ComplexMult(jExp(fourierConstants(j).constant * i1), cVreflect)) 'step multiply
                Next j
                ' ---- Use Ohms law to calculate the currents ----
                For j = 0 To noOfPoints
                    ' Each bin is scaled by SDevice(m, j, 1, 0). m stays 0 throughout this method.
                    portV(m, j, 0) = ComplexMult(SDevice(m, j, 1, 0), portVFFTDeviceV(0, j, 0))
                Next j

                cVTotal.re = 0
                cVTotal.im = 0
                For j = 0 To noOfPoints
                    ' Only real parts are summed, with a factor of 2, so each bin adds a cosine at
                    ' its own frequency.
                    tempCmpExp.re = 2 * Cos(-fourierConstants(j).constant * i1)
                    tempCmp.re = tempCmpExp.re * portV(m, j, 0).re
                    cVTotal.re = tempCmp.re + cVTotal.re
                Next j
                Vrefed(0) = 33.3 * cVTotal.re / noOfPoints
                If Vrefed(0) > VvsTmax Then
                    VvsTmax = Vrefed(0)
                End If
                i1 += 2.5E-11F
            Loop While i1 <= 1.0E-9F


            ' Column 0 holds the sweep frequency divided by frequencyRange, the x value
            ' DebugDisplay plots against.
            debugArray(m1, 0) = Freq1 / frequencyRange
            debugArray(m1, 1) = VvsTmax
            m1 += 1
        Next Freq1
        DebugDisplay(e, debugArray)
    End Sub

    Public Sub DebugDeviceFourier(ByVal e As System.Windows.Forms.PaintEventArgs, ByVal once As Integer)

        '---- Use Devices fourier complex transformed S11d parameters

        Dim i1 As Integer = 3000   ' 6us at dt = 1.67ns

        Dim Vindevice(deviceList.Count - 1, noOfPoints, 1) As ComplexNumber
        Dim tempArray(i1, 1) As Single

        Dim j As Integer
        Dim tempSDevice(1) As Single
        Dim Lambda As Single
        Dim tempdf As Single
        Dim tempdx As Single
        Dim tempCmp As ComplexNumber
        Dim tempConst As ComplexNumber
        Dim tempCmpExp As ComplexNumber
        Dim incidentV(1) As Single
        Dim tempAngle As ComplexNumber
        Dim tempJdt As ComplexNumber
        Dim startFrequency As Single
        Dim stepFrequency As Single

        numberOfPorts = 1
        ' A non-numeric entry or a count below one leaves the routine before noOfPoints is changed.
        If Not IsNumeric(Frmmain.NoOfPointsTextBox.Text) OrElse CInt(Frmmain.NoOfPointsTextBox.Text) < 1 Then Exit Sub
        noOfPoints = CInt(Frmmain.NoOfPointsTextBox.Text)
        ReDim portIFFTDevice(0, noOfPoints, 1)

        ReDim fourierConstants(noOfPoints)
        startFrequency = CSng(Frmmain.StartFrequencyTextBox.Text)
        stepFrequency = (CSng(Frmmain.StopFrequencyTextBox.Text) - startFrequency) / noOfPoints

        ' Only entries 0 to noOfPoints − 1 are filled. The last element of fourierConstants stays
        ' zero.
        For j = 0 To noOfPoints - 1
            Dim frequencyTemp As Single = (startFrequency + j * stepFrequency) * frequencyRange
            fourierConstants(j).frequency = frequencyTemp
            fourierConstants(j).constant = -2 * PI * frequencyTemp           ' taking the negative of the frequency
        Next j
        _frequencyStep.re = stepFrequency * frequencyRange

        If (CellSizeX > CellSizeY) Then
            tempdx = CellSizeX
        Else : tempdx = CellSizeY
        End If

        If (CellSizeZ > tempdx) Then
            tempdx = CellSizeZ
        End If


        '  ---- Calculate time step for the gauss function 1/(2.fm) ----
        If (CellSizeX > CellSizeY) Then
            tempdf = CellSizeY
        Else : tempdf = CellSizeX
        End If

        If (CellSizeZ < tempdf) Then
            tempdf = CellSizeZ
        End If


        tempAngle.re = System.Math.Sqrt(CharacteristicImpedance)
        tempAngle.im = 0

        ' With tempdf and tempdx unequal this reduces to tempdx / (4·maxFrequency·tempdf), so the
        ' pulse width depends on the ratio of the chosen cell sizes.
        Lambda = SpeedOfLight / (2 * maxFrequency * tempdf) * tempdx / (2 * SpeedOfLight)    '15cm
        PulseDelay = 4.5 * Lambda   'with dt = 1.6ns. last value = 9 (the larger the value the longer into the simulation the highest peak appears for an idea pulse)
        Dim index As Integer = 0
        Dim m1 As Integer = 0
        Dim outC As Integer = 0

        tempJdt.re = TimeStep       ' Jdt dt
        tempJdt.im = 0

        For currentTime As Single = 0 To Me._time Step TimeStep
            ' Lets the form process messages during the loop, so other event handlers can run
            ' before it finishes.
            Application.DoEvents()

            incidentV(0) = Gauss(currentTime, PulseDelay, Lambda)         ' _vdd
            tempSDevice(0) = incidentV(0)
            tempCmpExp.re = incidentV(0)
            tempCmpExp.im = 0
            tempArray(index, 0) = currentTime

            tempCmp.re = 2
            tempCmp.im = 0

            outC = 0

            m1 = 0
            Do
                tempConst.re = 0
                tempConst.im = 0
                For outC = 0 To noOfPoints - 1
                    tempConst = ComplexAdd(ComplexMult(jExp(-fourierConstants(outC).constant * index * TimeStep), Vindevice(0, outC, m1)), tempConst)
                Next outC
                incidentV(m1) = tempConst.re / (2 * noOfPoints * 18.59)
                m1 += 1
            Loop While m1 <= 1

            tempArray(index, 1) = incidentV(0)
            index += 1


        Next currentTime
        DebugDisplay(e, tempArray)
    End Sub

    ''' <summary>
    ''' Column 0 of displayArray is the x axis and must rise with the row index, because the axis
    ''' maximum is read from the last row. Columns 1 and up are each drawn as one line.
    ''' </summary>
    Public Sub DebugDisplay(ByVal e As System.Windows.Forms.PaintEventArgs, ByRef displayArray As Single(,))

        ' Side effect: switches the shared display mode to waveform plotting.
        FDTDModeFlag = True
        FDTDModeDisplay = SPar_Wave.wave
        Dim nppp, precision, plotStepY As Single
        Dim firstPointX, firstPointY, secondPointX, secondPointY As Single
        Dim newFirstPoint As Boolean
        Dim row, col As Integer
        Dim i, j, k As Integer
        Dim lineSpotPen1 As New Pen(Brushes.Red)
        Dim lineSpotPen2 As New Pen(Brushes.Blue)
        Dim linePen As Pen = lineSpotPen1
        maxMin.minFrequency = 0
        row = displayArray.GetUpperBound(0)
        col = displayArray.GetUpperBound(1)
        maxMin.maxFrequency = displayArray(row, 0)
        ' Both limits start at zero, so the y range always includes 0. For example, data from 2 to
        ' 5 gives a grid of 0 to 5.
        minDisplayPlotGrid = 0
        maxDisplayPlotGrid = 0
        For i = 0 To row
            For k = 1 To col
                If displayArray(i, k) <= minDisplayPlotGrid Then
                    minDisplayPlotGrid = displayArray(i, k)
                End If
                If displayArray(i, k) > maxDisplayPlotGrid Then
                    maxDisplayPlotGrid = displayArray(i, k)
                End If
            Next k
            maxMin.minYMag = minDisplayPlotGrid
            maxMin.maxYMag = maxDisplayPlotGrid
        Next i
        ' nppp is x units per pixel. Adding 1.0E-45 keeps the divisor nonzero when the maximum x
        ' value is 0.
        nppp = (maxMin.maxFrequency) / (Frmmain.PictureBox3.Width - 2 * Frmmain.cartesianPictureBox3.XOrigin) + 1.0E-45
        precision = (maxDisplayPlotGrid - minDisplayPlotGrid) / (Frmmain.PictureBox3.Height - Frmmain.cartesianPictureBox3.YOrigin + Frmmain.cartesianPictureBox3._yHeightOffset - 10)

        Frmmain.cartesianPictureBox3.PlotAxis(e, "Magnitude - Z + 0 Number", False, 0, 2, maxMin, "Frequency (Hz)")
        plotStepY = Frmmain.cartesianPictureBox3.Height - Frmmain.cartesianPictureBox3.YOrigin + Frmmain.cartesianPictureBox3._yHeightOffset - 10
        For i = 1 To col
            If i = 1 Then
                linePen = lineSpotPen1
            ElseIf i = 2 Then
                ' Columns beyond the second keep the blue pen.
                linePen = lineSpotPen2
            End If

            newFirstPoint = True
            For j = 0 To row

                If newFirstPoint Then
                    firstPointX = displayArray(j, 0) / nppp + Frmmain.cartesianPictureBox3.XOrigin
                    ' When every value equals the minimum, precision is 0 and the line is drawn at
                    ' y = 0.
                    If precision = 0 Then
                        firstPointY = 0
                    Else : firstPointY = plotStepY - (displayArray(j, i) - minDisplayPlotGrid) / precision + Frmmain.cartesianPictureBox3._yHeightOffset
                    End If
                    newFirstPoint = False
                Else
                    secondPointX = displayArray(j, 0) / nppp + Frmmain.cartesianPictureBox3.XOrigin
                    If precision = 0 Then
                        secondPointY = 0
                    Else : secondPointY = plotStepY - (displayArray(j, i) - minDisplayPlotGrid) / precision + Frmmain.cartesianPictureBox3._yHeightOffset
                    End If
                    e.Graphics.DrawLine(linePen, firstPointX, firstPointY, secondPointX, secondPointY)
                    firstPointX = secondPointX
                    firstPointY = secondPointY
                End If
            Next j
        Next i
        lineSpotPen1.Dispose()
        lineSpotPen2.Dispose()
    End Sub

    Public Sub Swap(ByRef x As Single, ByRef y As Single)
        Dim temp As Single
        temp = x
        x = y
        y = temp
    End Sub

    Public Sub DebugPrintComplexArray(ByRef x() As ComplexNumber)
        Dim i As Integer
        For i = 0 To x.GetUpperBound(0)
        Next i
    End Sub


End Class
End Namespace
