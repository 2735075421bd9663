' Runs the time-domain field simulation once for each selected port, and provides helpers that
' couple two-port device models to the grid and generate excitation pulses. run rebuilds the grid,
' copper, parts, ports and optional CPML boundary for each driven port. Each step then updates H,
' then E (each followed by CPML corrections when FDTDPMLFlag is set), then the inductors. It then
' samples every port's voltage and current, injects the Gaussian source and accumulates Fourier
' and S-parameter data. UpdateDevice2 and UpdateDevice3 read a device's two port voltages and feed
' currents back through UpdateCurrentSource2. The Fourier helpers rebuild time samples from
' spectra held in shared class state.
Option Compare Text
Option Strict Off
Option Explicit On

Namespace Selrorio
Partial Public Class FDTDClass

    Public Const voltage As Integer = 0
    Public Const current As Integer = 1
    ''' <summary>
    ''' Values of Frmmain.sweepVariableString set by the view-plane items: azimuth, radius, theta.
    ''' </summary>
    Public Const Phi As String = "am", Radius As String = "r", Theta As String = "th"

    ''' <summary>
    ''' For each port that HasPortBeenSelected accepts, the whole simulation is built again from
    ''' nothing with that port driven, so one run yields one S-parameter column per selected port;
    ''' fdtdAntennaFlag adds J/M capture and far-field output.
    ''' </summary>
    Public Sub run(ByVal fdtdAntennaFlag As Boolean, ByVal boardComponentsTop As ArrayList)

        Dim t, x As Single
        Dim i As Integer
        Dim v, iMeasured As Single
        Dim forwardsBackwardsFlag As Boolean
        Dim lastCurrent() As Single
        ' Holds each port's raw current from the previous step, indexed by arrayPosition, so
        ' successive samples can be averaged below; ReDim gives it numberOfPorts+1 slots.
        ReDim lastCurrent(numberOfPorts)
        Dim n, m, p As Integer
        Dim y As Single
        Dim z As Single
        Dim sweepPoints As Integer
        Dim simTime As Single
        ' Declared outside the port loop, so the wave data gathered for one driven port is still
        ' there when the next port is run.
        Dim waves(noOfPoints, numberOfPorts - 1, numberOfPorts - 1) As ComplexNumber

        Dim totalMemory As Long

        totalMemory = System.GC.GetTotalMemory(False)
        ' Long divided by Integer yields a Double, which is rounded back into the Long, giving
        ' whole megabytes.
        totalMemory = totalMemory / (1024 * 1024)

        n = 0
        For Each obj As partObjectClass In boardComponentsTop
            If obj.part.partType = Devicee Then
                n += 1
            End If
        Next

        loadedFlag = False

        ' activePort is not a local, so the index of the port being driven is visible to the other
        ' members while it runs.
        For activePort = 0 To (numberOfPorts - 1)
            simulateNextPortFlag = False
            If HasPortBeenSelected(ports(activePort).number) Then
                ports(activePort).active = True
                'initialise the FDTD over and over again for each port

                fdtdExitFlag = False
                displayCounter = 0
                m = 0
                maxVSource = 0
                minVSource = 0

                FDTDModeFlag = True
                ' Initialise runs first for every port, so the copper, parts and ports added by
                ' the calls after it land on a freshly reset grid.
                Initialise(FDTDzHeight, boardThickness, circuitBoardWidth, circuitBoardHeight, fdtdXpoints, _
                           fdtdYpoints, fdtdZpoints, copperThickness, PML_Depth, 0, Permittivity, 1, True, _
                           fdtdAntennaFlag, boardComponentsTop)
                If FDTDPMLFlag Then
                    Initialise_CPML2()
                End If
                FillCoefficients2()
                GetTheNumberOfPorts(boardComponentsTop)
                ' The last argument selects the layer: 0 for the bottom pour here, 1 for the top
                ' pour on the next call.
                AddCopperPour(copperPourBottom.copperArrayList, copperPourBottom.boardArrayList, _
                              copperPourBottom.viasArraylist, 0)
                AddCopperPour(copperPourTop.copperArrayList, copperPourTop.boardArrayList, _
                              copperPourTop.viasArraylist, 1)

                'Copper pour that is to be drawn on the top layer, redraw here on the bottom layer
                'as this is a dual of that on the top layer
                If containscopperPourFlagTop Then
                    AddParts(boardComponentsTop, False, fdtdAntennaFlag, 1, 0)
                End If

                'Add parts on the bottom layer at z=0
                AddParts(boardComponentsTop, True, fdtdAntennaFlag, 1, 0)

                AddPorts(boardComponentsTop, True, fdtdAntennaFlag, 1, 0)
                ' The PML coefficients are filled only after all geometry, including
                ' FillInTheGaps, has been placed.
                FillInTheGaps()
                If FDTDPMLFlag Then
                    FillCoefficients_CPML2()

                End If
                ' z becomes the largest of the three cell sizes.
                z = Math.Max(CellSizeX, CellSizeY)
                z = Math.Max(z, CellSizeZ)

                'Define the maximum wavelength for the simulation
                'Nyquist critieria
                x = Frmmain.SpeedOfLight / (maxFrequency * z) * z / (2 * Frmmain.SpeedOfLight)  'lambda over 2

                ' The pulse peak is delayed by 4.5 widths, so at simTime = 0 the source is
                ' exp(-20.25), about 1.6e-9, and starts almost from zero.
                t = 4.5 * x

                newFlag = False
                maxMin.minFrequency = 0
                maxMin.maxFrequency = _sizeOfX
                emptyFlag = False
                ' In each case only the last assignment counts: the Sweep2 text divided by one
                ' cell size and by 1000, rounded into an Integer. For example, text "2" with
                ' CellSizeZ 0.0005 gives 4. CSng throws on non-numeric text.
                Select Case sweepVariableString
                    Case Phi
                        sweepPoints = _sizeOfX
                        sweepPoints = _sizeOfY
                        sweepPoints = CSng(MainForm.Sweep2ToolStripTextBox.Text) / CellSizeZ / 1000
                    Case Theta
                        sweepPoints = _sizeOfY
                        sweepPoints = _sizeOfZ
                        sweepPoints = CSng(MainForm.Sweep2ToolStripTextBox.Text) / CellSizeX / 1000
                    Case Radius
                        sweepPoints = _sizeOfZ
                        sweepPoints = _sizeOfX
                        sweepPoints = CSng(MainForm.Sweep2ToolStripTextBox.Text) / CellSizeY / 1000
                End Select

                ' p is the time-step index handed to the Fourier accumulation and to
                ' Calculate_J_and_M; it restarts at 0 for every driven port.
                p = 0
                For i = 0 To numberOfPorts - 1
                    lastCurrent(i) = 0
                Next
                stopSimulation = False
                escapeKeyPressedFlag = False
                MainForm.Timer1.Enabled = False
                If fdtdAntennaFlag Then
                    DisplayMenu.ChangeFrequency()
                End If

                ' VB evaluates _time and TimeStep once when the loop starts, so changing them
                ' during the run does not change the step count.
                For simTime = 0 To _time Step TimeStep

                    ' DoEvents lets button and key handlers run, which is how
                    ' simulateNextPortFlag, fdtdExitFlag, stopSimulation and escapeKeyPressedFlag
                    ' get set during the loop.
                    System.Windows.Forms.Application.DoEvents()
                    ' simulateNextPortFlag ends only this port's time loop, and the outer loop
                    ' moves to the next port; fdtdExitFlag also ends the outer loop.
                    If simulateNextPortFlag Then Exit For
                    If fdtdExitFlag Then Exit For
                    If stopSimulation Or escapeKeyPressedFlag Then
                        ' Yes keeps the data so far and leaves both loops through fdtdExitFlag.
                        ' Because it also clears the stop flags, the far-field pass after the loop
                        ' still runs for an antenna run. No or Cancel clears the flags and carries
                        ' on stepping.
                        If MsgBox("Do you want to save the S parameter data before exiting FDTD?", MsgBoxStyle.YesNoCancel, "Abort FDTD") = MsgBoxResult.Yes Then
                            fdtdExitFlag = True
                            MainForm.Timer1.Enabled = False
                            stopSimulation = False
                            escapeKeyPressedFlag = False
                            fdtdRunFlag = False
                            DisplayMenu.BringToFront()
                            Exit For
                        Else
                            stopSimulation = False
                            escapeKeyPressedFlag = False
                        End If
                    End If

                    m = m + 1
                    ' H is advanced before E on every step, and each CPML correction runs right
                    ' after the main update for the same field.
                    UpdateH3D()
                    System.Windows.Forms.Application.DoEvents()
                    If FDTDPMLFlag Then

                        UpdateH_CPML2x()
                        UpdateH_CPML2y()
                        UpdateH_CPML2z()
                        System.Windows.Forms.Application.DoEvents()
                    End If

                    UpdateE3D()
                    System.Windows.Forms.Application.DoEvents()
                    If FDTDPMLFlag Then
                        UpdateE_CPML2x()
                        UpdateE_CPML2y()
                        UpdateE_CPML2z()
                        System.Windows.Forms.Application.DoEvents()
                    End If
                    UpdateInductors()
                    ' Gaussian amplitude for the current simulated time, centred at t with width
                    ' x.
                    y = Gauss(simTime, t, x)


                    ' Every port is sampled, not just the driven one. The current direction flag
                    ' is True for the driven port when it is positive, and for all the others when
                    ' it is negative. With three ports and port 1 driven, this gives False, True,
                    ' False, or True, False, True for a negative driven port.
                    For i = 0 To numberOfPorts - 1
                        Vmeasure(ports(i).arrayPosition) = GetV(ports(i).measurementPositionIn, ports(i).topFlag)
                        If ports(activePort).positive Then
                            If i = activePort Then
                                forwardsBackwardsFlag = True
                            Else
                                forwardsBackwardsFlag = False
                            End If
                        Else
                            If i = activePort Then
                                forwardsBackwardsFlag = False
                            Else
                                forwardsBackwardsFlag = True
                            End If
                        End If
                        v = GetI(ports(i), ports(i).measurementPositionIn, forwardsBackwardsFlag, ports(i).topFlag)
                        ' The stored current is the mean of this step's and the previous step's
                        ' raw value, for example 0.2 and 0.4 give 0.3; on the first step the
                        ' previous value is 0.
                        iMeasured = lastCurrent(ports(i).arrayPosition) + v
                        iMeasured = iMeasured / 2
                        Imeasure(ports(i).arrayPosition) = iMeasured
                        lastCurrent(ports(i).arrayPosition) = v
                    Next

                    If fdtdAntennaFlag Then
                        Calculate_J_and_M(antenna, p)
                    End If

                    ' The source is added after the port samples are taken, so this step's
                    ' measurements do not yet contain this step's pulse value.
                    UpdateVoltageSource2(y, ports(activePort).sourcePositionOut)

                    ' The transforms accumulate at step p into the column of the driven port, and
                    ' the result is added to the stored S-parameter data on every step.
                    DoFourierAndSParamerters(Vmeasure, Imeasure, waves, p, ports(activePort).arrayPosition)
                    AddToSParameterData(1, waves, noOfPoints, ports(activePort).arrayPosition)
                    System.Windows.Forms.Application.DoEvents()
                    p = p + 1
                    MainForm.StepToolStripTextBox.Text = displayCounter


                    MainForm.PictureBox1.Refresh()
                    MainForm.PictureBox3.Refresh()
                    MainForm.SmithPictureBox.Refresh()


                    ' Intermediate far fields are drawn every displayTimeSteps steps, skipping the
                    ' first step.
                    If fdtdAntennaFlag And displayCounter Mod displayTimeSteps = 0 And simTime <> 0 Then
                        MainForm.InfoTextBox.Text = "Calculating Farfields..."
                        DisplayMenu.StepToolStripLabel.Text = "Calculating Farfields..."

                        CalculateFarfields(antennaFrequencyNumber, NoOfAntennaFrequencies, noOfAngles, antenna)
                        DisplayMenu.CartesianPictureBox.Refresh()
                        DisplayMenu.XYPolarPictureBox.Refresh()
                        DisplayMenu.YZPolarPictureBox.Refresh()
                        DisplayMenu.XZPolarPictureBox.Refresh()

                    End If
                    displayCounter += 1
                Next simTime
                'this has to be done after the for loop above has finished
                If fdtdAntennaFlag And Not stopSimulation And Not escapeKeyPressedFlag Then
                    MainForm.InfoTextBox.Text = "Calculating Farfields..."
                    DisplayMenu.StepToolStripLabel.Text = "Calculating Farfields..."

                    ' The final far-field pass runs once for every antenna frequency, whether the
                    ' loop ran to the end or was aborted with Yes.
                    For n = 0 To NoOfAntennaFrequencies - 1
                        DisplayMenu.ToolStripProgressBar1.Value = n / FDTDNoOfPoints * 100
                        CalculateFarfields(n, NoOfAntennaFrequencies, noOfAngles, antenna)
                    Next

                    MainForm.InfoTextBox.Text = ""
                    DisplayMenu.StepToolStripLabel.Text = ""
                    DisplayMenu.ToolStripProgressBar1.Value = 0
                    DisplayMenu.CartesianPictureBox.Refresh()
                    DisplayMenu.XYPolarPictureBox.Refresh()
                    DisplayMenu.YZPolarPictureBox.Refresh()
                    DisplayMenu.XZPolarPictureBox.Refresh()

                End If
                ' The port is made inactive before the next one is driven, so only one port is
                ' active at a time.
                ports(activePort).active = False
                If fdtdExitFlag = True Then Exit For
            End If
        Next activePort

        Beep()

    End Sub


    ''' <summary>
    ''' Unrolls the circular buffer from FFTPosition onwards into time order. For example, with 8
    ''' points and FFTPosition 5 the reads are 5, 6, 7, 0, 1, 2, 3, 4. The returned array has one
    ''' slot more than is filled.
    ''' </summary>
    Public Function FFTSortArray(ByRef FFTRollingArray(,,,) As ComplexNumber, ByRef deviceNumber As Integer, ByRef V_C As Integer, ByRef inOut As Integer) As ComplexNumber()
        'returns an array of sine or cosine components for a selected port corresponding to the relevance data
        '(and ready for processing).  It retrieves the data from a (looped around array which keeps a 
        'running total of the last FFTNumberOfPoints (all data from this point uses the global variables)
        Dim ComplexBuff(FFTNumberOfPoints) As ComplexNumber
        Dim i, arrayPosition As Integer
        For i = 0 To FFTNumberOfPoints - 1
            arrayPosition = FFTPosition + i
            ' A single subtraction is enough only while FFTPosition is below FFTNumberOfPoints.
            If arrayPosition >= FFTNumberOfPoints Then arrayPosition = arrayPosition - FFTNumberOfPoints
            ComplexBuff(i) = FFTRollingArray(deviceNumber, V_C, arrayPosition, inOut)
        Next i
        FFTSortArray = ComplexBuff

    End Function

    ''' <summary>
    ''' Computes the incident wave a = (V + Zo*I) / (2*sqrt(Zo)) for each non-negative frequency bin
    ''' of one device port. For example, with Zo 50, V 1 and I 0, a = 1/14.14, about 0.0707. The
    ''' parameters voltage and current hide the class constants of the same name.
    ''' </summary>
    Public Sub Calculate_A(ByRef a(,,) As ComplexNumber, ByRef deviceNumber As Integer, ByRef port As Integer, _
                           ByRef voltage() As ComplexNumber, ByRef current() As ComplexNumber)

        Dim Zo, z As ComplexNumber
        Dim Vboth As ComplexNumber
        Dim i As Integer
        'calculate Zo
        Zo.re = CharacteristicImpedance
        Zo.im = 0

        z.re = 2 * Math.Sqrt(CharacteristicImpedance)
        z.im = 0

        ' The bound FFTNumberOfPoints / 2 is a floating division rounded to Integer, so 7 points
        ' give 0 to 4.
        For i = 0 To FFTNumberOfPoints / 2
            'From Zierdt's Paper:
            Vboth = ComplexAdd(voltage(i), ComplexMult(Zo, current(i)))
            a(deviceNumber, i, port) = ComplexDiv(Vboth, z)
        Next i
    End Sub

    ''' <summary>
    ''' For each device or subcircuit part, samples both port voltages, adds them into a running DFT
    ''' in portVFFTDeviceV, rebuilds a time value from vfftComplex, and injects it as currents at
    ''' the two source positions.
    ''' </summary>
    Public Sub UpdateDevice2(ByRef steps As Integer)
        'taken from Taflove's FDTD code

        Dim left As portPosition
        Dim vfftArray(1) As Single
        Dim vArray(1) As Single
        Dim i, j As Integer
        Dim ipost(numberOfPorts) As Integer
        Dim vft, vft2, freqConst As ComplexNumber
        Dim portV(1) As ComplexNumber
        Dim vfftComplex(noOfPoints, 1) As ComplexNumber
        Dim deviceCounter As Integer
        Dim partObject As partObjectClass
        Dim deviceObject As DeviceClass
        Dim gamma As Single
        Dim constant As Single

        'Takes the information from the IO ports the device is connected to and then solves for the s-parameters of the device
        'to which it connects.

        deviceCounter = 0
        ' deviceCounter advances only on device and subcircuit parts, so it indexes deviceArray in
        ' part order.
        For Each partObject In boardComponentsTop
            If partObject.part.partType = Devicee Or partObject.part.partType = Subcircuitt Then
                deviceObject = partObject.multipleDevice.deviceArray(deviceCounter)
                left = deviceObject.port
                'measures the voltage at the device ports
                vArray(0) = GetV(left.measurementPositionIn, left.topFlag)
                vArray(1) = GetV(left.measurementPositionOut, left.topFlag)

                ' With delayCounter reset on every call, the input sample always goes to slot 0
                ' and the output sample to slot delayTotal.
                deviceObject.delayCounter = 0

                deviceObject.delayArray(deviceObject.delayCounter, 0) = vArray(0)
                deviceObject.delayArray(deviceObject.delayCounter + deviceObject.delayTotal, 1) = vArray(1)
                portV(0).re = vArray(0)
                portV(0).im = 0
                portV(1).re = vArray(1)
                portV(1).im = 0

                'Fourier transform of the port voltages, see Zierdt's paper
                'equation 13a
                j = 0

                ' For j = 0 and 1, each frequency bin 0 to noOfPoints gains this step's voltage
                ' times jExp of its Fourier constant times steps, building the transform one step
                ' at a time.
                Do
                    For i = 0 To noOfPoints
                        portVFFTDeviceV(deviceCounter, i, j) = ComplexAdd(portVFFTDeviceV(deviceCounter, _
                        i, j), ComplexMult(jExp(Frmmain.fourierConstants(i).constant * (steps)), portV(j)))
                    Next i
                    j = j + 1
                Loop Until j > 1

                freqConst.re = TimeStep
                freqConst.im = 0

                For j = 0 To 1
                    For i = 0 To noOfPoints
                    Next i
                Next j

                ipost(0) = 0
                ipost(1) = 0
                For i = 0 To noOfPoints
                Next i

                freqConst.re = 10 * frequencyRange / (noOfPoints + 1)

                For j = 0 To 1
                    'inverse transform taken here
                    vft.re = vfftComplex(0, j).re
                    vft.im = 0
                    vft2.re = vfftComplex(0, j).re
                    vft2.im = 0

                    ' Only vft2, the real part of the sum, feeds the injected value; vft is built
                    ' alongside it.
                    For i = 1 To noOfPoints
                        constant = inverseFourierConstants(i).constant * steps
                        vft2.re = vft2.re + vfftComplex(i, j).re * Math.Cos(constant) - vfftComplex(i, j).im * Math.Sin(constant)
                        vft = ComplexAdd(vft, ComplexMult(jExp(inverseFourierConstants(i).constant * steps), vfftComplex(i, j)))
                        vft = ComplexAdd(vft, ComplexMult(jExp(Frmmain.fourierConstants(i).constant * steps), ComplexConjugate(vfftComplex(i, j))))
                    Next

                    ' The sum is negated and scaled by 2*(noOfPoints+1); noOfPoints 99 gives a
                    ' divisor of 200.
                    vfftArray(j) = -vft2.re / (2 * (noOfPoints + 1))
                Next 'back to j

                gamma = -(0.01 * vArray(0) - 0.01 * vArray(1))
                gamma = -(-0.01 * vArray(0) + 0.01 * vArray(1))

                'this current source drops the reflected current into the electromagnetic sim
                UpdateCurrentSource2(vfftArray(0), left.sourcePositionIn)
                UpdateCurrentSource2(vfftArray(1), left.sourcePositionOut)
                deviceCounter = deviceCounter + 1
            End If
        Next partObject

    End Sub

    ''' <summary>
    ''' For each device or subcircuit part, stores both port voltages in the circular buffer
    ''' PortV_Delay. It turns the device's complex Y-parameters into a real time kernel, convolves
    ''' that kernel with the stored voltage history, and injects minus half of each result as a
    ''' current.
    ''' </summary>
    Public Sub UpdateDevice3(ByRef steps As Integer)
        'Takes the information from the IO ports the device is connected to and then solves for the s-parameters of the device
        'to which it connects.
        Dim left As portPosition
        Dim vArray(1) As Single
        Dim tempArray(3) As Single
        Dim ipost(numberOfPorts) As Integer
        Dim portV(1) As ComplexNumber
        Dim doubleVFFCurrent(noOfPoints, 1) As ComplexNumber
        Dim i As Integer
        Dim j, k, m As Integer
        Dim deviceObject As DeviceClass
        Dim partObject As partObjectClass
        Dim deviceStep As Single
        Dim constant As Single
        Dim YParametersRange(,,) As Single
        Dim gamma As Single

        i = 0

        For Each partObject In boardComponentsTop
            If partObject.part.partType = Devicee Or partObject.part.partType = Subcircuitt Then
                deviceObject = partObject.multipleDevice.deviceArray(i)
                left = deviceObject.port
                ' Both ReDims give a zeroed buffer for each device, so the kernel and convolution
                ' sums never carry over from the previous device.
                ReDim YParametersRange(FDTDNoOfPoints, 2, 2)
                ReDim tempArray(3)
                vArray(0) = GetV(left.measurementPositionIn, left.topFlag)
                vArray(1) = GetV(left.measurementPositionOut, left.topFlag)
                ' deviceStep indexes the voltage history circularly, for example step 23 with 10
                ' points writes slot 3.
                deviceStep = steps Mod FDTDNoOfPoints

                deviceObject.PortV_Delay(deviceStep, 0) = vArray(0)
                deviceObject.PortV_Delay(deviceStep, 1) = vArray(1)
                'Zierdt's Equation 15 and 18

                For j = 0 To FDTDNoOfPoints
                    ' Y-parameter ports are indexed 1 and 2, so index 0 of the last two dimensions
                    ' is never used.
                    constant = inverseFourierConstants(j).constant * j
                    For k = 1 To 2
                        For m = 1 To 2
                            YParametersRange(j, k, m) = YParametersRange(j, k, m) + deviceObject.YParametersRange(j, k, m).re * Math.Cos(constant) - deviceObject.YParametersRange(j, k, m).im * Math.Sin(constant)

                        Next
                    Next
                    'going from frequency y-parameters to time y-parameters
                Next

                'Do the convolution
                For j = 0 To FDTDNoOfPoints

                    ' Maps lag j to a history slot counting back from the newest sample. With 10
                    ' points and deviceStep 3, j = 0 gives 13, wrapped to 3, the newest sample; j
                    ' = 1 gives 2.
                    ipost(0) = FDTDNoOfPoints - j + deviceStep
                    ipost(1) = FDTDNoOfPoints - j + deviceStep


                    If (ipost(0) > FDTDNoOfPoints) Then ipost(0) = ipost(0) - FDTDNoOfPoints
                    If (ipost(1) > FDTDNoOfPoints) Then ipost(1) = ipost(1) - FDTDNoOfPoints

                    tempArray(0) = tempArray(0) + YParametersRange(j, 1, 1) * deviceObject.PortV_Delay(ipost(0), 0) + _
                    YParametersRange(j, 1, 2) * deviceObject.PortV_Delay(ipost(1), 1)

                    tempArray(1) = tempArray(1) + YParametersRange(j, 2, 1) * deviceObject.PortV_Delay(ipost(0), 0) + _
                    YParametersRange(j, 2, 2) * deviceObject.PortV_Delay(ipost(1), 1)
                Next

                ' Each convolution result is halved and negated before being injected as a
                ' current.
                tempArray(0) = -tempArray(0) / 2
                tempArray(1) = -tempArray(1) / 2

                gamma = -(0.01 * vArray(0) - 0.01 * vArray(1))
                gamma = -(-0.01 * vArray(0) + 0.01 * vArray(1))

                UpdateCurrentSource2(tempArray(0), left.sourcePositionIn)
                UpdateCurrentSource2(tempArray(1), left.sourcePositionOut)
                ' i advances only for device and subcircuit parts. The deviceArray index
                ' is therefore the part's device order.
                i += 1
            End If
            Next


    End Sub
    ''' <summary>
    ''' Rebuilds one time sample for each of two ports from a spectrum. It takes the real DC term
    ''' plus the bins 1 to FFTNumberOfPoints/2, each multiplied by jExp of the negated phase for
    ''' steps, and scales the real part by 2/FFTNumberOfPoints, so 8 points divide by 4.
    ''' deviceNumber is never assigned, so it stays 0.
    ''' </summary>
    Public Function FFTInverseFourier(ByRef V(,,) As ComplexNumber, ByRef steps As Integer) As Single()

        'indexes for loops
        Dim i As Integer
        Dim j As Integer
        Dim deviceNumber As Integer
        Dim vTemp As ComplexNumber
        Dim vFFT(1) As ComplexNumber
        Dim result(1) As Single


        'go through each port vFFT is an array of 2
        j = 0
        Do
            With vFFT(j)
                ' Only the real part of the DC bin is kept, and it is scaled by 2/N along with the
                ' other bins.
                .re = V(deviceNumber, 0, j).re

                For i = 1 To FFTNumberOfPoints / 2
                    'take the complex exponential and multiply the forward component by it
                    vTemp = jExp(-FFTFourierConstants(i).constant * (steps))
                    vFFT(j) = ComplexAdd(vFFT(j), ComplexMult(V(deviceNumber, i, j), vTemp))
                Next i

            End With
            j = j + 1
        Loop Until j > 1

        j = 0
        Do
            result(j) = (vFFT(j).re / FFTNumberOfPoints * 2)
            j = j + 1
        Loop Until j > 1

        FFTInverseFourier = result

    End Function

    ''' <summary>
    ''' Like FFTInverseFourier, but it reads device 0 over bins 1 to noOfPoints using
    ''' Frmmain.fourierConstants, and divides by noOfPoints without the factor of 2.
    ''' </summary>
    Public Function InverseFourier(ByRef V(,,) As ComplexNumber, ByRef steps As Integer) As Single()

        'indexes for loops
        Dim i As Integer
        Dim j As Integer
        Dim vTemp As ComplexNumber
        Dim vFFT(1) As ComplexNumber
        Dim result(1) As Single

        'go through each port vFFT is an array of 2
        j = 0
        Do
            With vFFT(j)
                .re = V(0, 0, j).re

                For i = 1 To noOfPoints
                    vTemp = jExp(-Frmmain.fourierConstants(i).constant * (steps))
                    vFFT(j) = ComplexAdd(vFFT(j), ComplexMult(V(0, i, j), vTemp))

                Next i

            End With
            j = j + 1
        Loop Until j > 1

        j = 0
        Do
            result(j) = (vFFT(j).re / noOfPoints)
            j = j + 1
        Loop Until j > 1

        InverseFourier = result

    End Function

    ''' <summary>
    ''' Sine burst that is zero from activeTime on; for example, 1 GHz with activeTime 5 ns gives
    ''' five full cycles.
    ''' </summary>
    Public Function Sineusoid(ByVal time As Single, ByVal frequency As Single, ByVal activeTime As Single) As Single
        If time < activeTime Then
            Sineusoid = Math.Sin(2 * Math.PI * time * frequency)

        Else
            Sineusoid = 0
        End If

    End Function

    ''' <summary>
    ''' Peaks at 1 when t = t0 and falls to 1/e at t0 ± tw; the ByRef arguments are only read.
    ''' </summary>
    Public Function Gauss(ByRef t As Single, ByRef t0 As Single, ByRef tw As Single) As Single
        Gauss = Math.Exp(-((t - t0) / tw) ^ 2)
    End Function

    ''' <summary>
    ''' Ricker wavelet centred at 1/peakFrequency and cut to zero from 2/peakFrequency on. At 1 GHz
    ''' it peaks at 1 ns, and just before 2 ns temp is about 9.87, giving roughly -0.00097, so the
    ''' cut leaves only a tiny step.
    ''' </summary>
    Public Function Ricket(ByRef time As Single, ByRef peakFrequency As Single) As Single

        If time < 2 / peakFrequency Then
            Dim temp As Single
            temp = Math.PI * peakFrequency * (time - 1 / peakFrequency)

            temp = temp * temp
            Ricket = (1 - 2 * temp) * Math.Exp(-temp)
        Else
            Ricket = 0
        End If

    End Function


End Class
End Namespace
