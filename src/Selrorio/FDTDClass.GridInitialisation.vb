' Sets up one finite-difference time-domain run from board dimensions and UI settings. It resets
' counters, works out cell sizes and a time step held to the Courant limit, then sizes a 3D grid
' from the board, the port extensions, the absorbing-layer depth and the margins on each side.
' CalculatePortFDTD and PortOffBoardCalculate run before the grid extents are summed, because the
' port offsets they set are part of those sums. Results are kept in this class's fields and in
' shared Frmmain fields. The field, coefficient and material arrays are built only when neither
' the device check nor the wire-height check fails, and the function returns True in either
' failing case, so True means no grid was built.
Option Compare Text
Imports System.Math
Imports LogicNP.CryptoLicensing
Imports System.Deployment.Application
Imports PartLayout
Namespace Selrorio
Partial Public Class FDTDClass

    ''' <summary>
    ''' Several parameters are ByRef, and substrateConductivity is set to 0 inside, so the caller's
    ''' variable changes too. The other dimensions are read and divided by 1000 into fields, and the
    ''' arguments themselves are not changed.
    ''' </summary>
    Public Function Initialise(ByRef airHeight As Single, ByRef substrateHeight As Single, ByRef width As Single, ByRef height As Single, ByRef xPoints As Integer, ByRef yPoints As Integer, ByRef zPoints As Integer, ByRef copperThickness As Single, ByRef CFS_PML_Depth As Integer, ByRef substrateConductivity As Single, ByRef Er As Single, ByRef mu As Single, ByRef preserveSParameterDataFlag As Boolean, ByVal fdtdAntennaFlag As Boolean, ByVal boardcomponentsTop As ArrayList) As Boolean
        portCounter = 0
        deviceCounter = 0
        ' The four port extents start at zero because CalculatePortFDTD fills them in, and the
        ' grid sizes below add them to the board width and height.
        Frmmain.portdxLeft = 0
        Frmmain.portdxRight = 0
        Frmmain.portdyTop = 0
        Frmmain.portdyBottom = 0
        Dim ix As Integer, iy As Integer, iz As Integer
        Dim temppart As partObjectClass
        Dim wireHeightFlag As Boolean = False

        maxDisplayViewGrid = 0
        minDisplayViewGrid = 0
        maxDisplayPlotGrid = 0
        minDisplayPlotGrid = 0

        ' The inductor list is emptied so that a repeated call does not keep entries from the run
        ' before.
        inductorArrayList.Clear()
        _substrateHeight = substrateHeight / 1000
        _airHeight = airHeight / 1000
        _width = width / 1000
        _height = height / 1000
        ' Cell sizes are the scaled lengths divided by point counts; for example a width of 50
        ' with 100 x points gives 50/1000/100 = 0.0005 per cell.
        Frmmain.CellSizeX = _width / xPoints
        Frmmain.CellSizeY = _height / yPoints
        Frmmain.CellSizeZ = _airHeight / zPoints
        devicePartHalfHeight = zPoints / 2
        ' Wire height is converted into a whole number of z cells, using the same divide by 1000
        ' as the other lengths.
        wireHeightFdtd = Frmmain.wireHeight / Frmmain.CellSizeZ / 1000
        'test wire height
        If Frmmain.wireHeight > airHeight Then
            Dim dialogResult As System.Windows.Forms.DialogResult
            dialogResult = MessageBox.Show("The height of the wires is greater than the air height")
            wireHeightFlag = True
        End If
        ' The step is courantFactor over c times sqrt(1/dx²+1/dy²+1/dz²). With dx=dy=dz=1e-4 the
        ' root is about 1.732e4, so the step is about 1.93e-13 times courantFactor.
        Frmmain.TimeStep = Frmmain.courantFactor / (299792448.0 * Sqrt(1 / (Frmmain.CellSizeX ^ 2) + 1 / (Frmmain.CellSizeY ^ 2) + 1 / (Frmmain.CellSizeZ ^ 2)))
        Frmmain.fdtdPortLengthX = Frmmain.portLength
        Frmmain.fdtdPortLengthY = Frmmain.portLength
        _time = Frmmain.steps * Frmmain.TimeStep
        ' The z extent is the substrate plus one air layer above it and one below it.
        _zHeight = _substrateHeight + 2 * _airHeight
        ' The substrate thickness is stored in cells. It sets the height of the substrate block
        ' and the place of the metal layer.
        _sizeOfSubstrate = _substrateHeight / Frmmain.CellSizeZ
        _copperThickness = copperThickness / 1000
        If Frmmain.FDTDPMLFlag = True Then
            ' With PML turned off the depth is zero, so every later sum that adds 2 × depth leaves
            ' out the absorbing layer.
            _CFS_PML_Depth = CFS_PML_Depth
        Else
            _CFS_PML_Depth = 0
        End If
        CalculatePortFDTD(boardcomponentsTop)
        'calculate the ports that are off board
        PortOffBoardCalculate()
        ' A non-numeric entry in the text box gives 0 points here.
        noOfPoints = BoardOperations.ParseIntOrZero(MainForm.NoOfPointsTextBox.Text) 'number of S parameter points, old S Parameter dialog on old system
        Frmmain.FDTDNoOfPoints = noOfPoints
        If fdtdAntennaFlag = True Then
            ' Each axis is the board cells plus the port extensions plus PML and margin on both
            ' sides; for example 100 board cells, ports of 5 and 5, depth 10 and margin 8 give
            ' 100+10+20+16 = 146. Both branches compute the same sizes, and only the second one
            ' also sets antenna.Depth.
            Frmmain._sizeOfX = _width / Frmmain.CellSizeX + Frmmain.portdxLeft + Frmmain.portdxRight + _CFS_PML_Depth * 2 + Frmmain.FDTDmarginX * 2
            Frmmain._sizeOfY = _height / Frmmain.CellSizeY + Frmmain.portdyBottom + Frmmain.portdyTop + _CFS_PML_Depth * 2 + Frmmain.FDTDmarginY * 2
            Frmmain._sizeOfZ = _zHeight / Frmmain.CellSizeZ + _CFS_PML_Depth * 2 + Frmmain.FDTDmarginZ * 2
        Else
            Frmmain.antenna.Depth = (Frmmain.FDTDmarginX + Frmmain.FDTDmarginY + Frmmain.FDTDmarginZ) / 6
            Frmmain._sizeOfX = _width / Frmmain.CellSizeX + Frmmain.portdxLeft + Frmmain.portdxRight + _CFS_PML_Depth * 2 + Frmmain.FDTDmarginX * 2
            Frmmain._sizeOfY = _height / Frmmain.CellSizeY + Frmmain.portdyBottom + Frmmain.portdyTop + _CFS_PML_Depth * 2 + Frmmain.FDTDmarginY * 2
            Frmmain._sizeOfZ = _zHeight / Frmmain.CellSizeZ + _CFS_PML_Depth * 2 + Frmmain.FDTDmarginZ * 2
        End If
        MainForm.CalculateBorder(Frmmain.FDTDAntennaCenter, _CFS_PML_Depth)
        Dim starti As Integer
        ' The board region starts just inside the PML and margin. Since starti and stopi are
        ' Integers, the cell counts made from Single values are rounded.
        starti = _CFS_PML_Depth + Frmmain.FDTDmarginX
        Dim stopi As Integer
        stopi = starti + Frmmain.portdxLeft + _width / Frmmain.CellSizeX + Frmmain.portdxRight
        Dim startj As Integer
        startj = _CFS_PML_Depth + Frmmain.FDTDmarginY
        Dim stopj As Integer
        stopj = startj + Frmmain.portdyBottom + _height / Frmmain.CellSizeY + Frmmain.portdyTop
        ' The metal layer sits above PML, margin, the lower air and the substrate. With depth 10,
        ' marginZ 8, 20 air cells and 4 substrate cells it is 43, so the top layer is 42, the
        ' bottom layer is 38 and metalLayerBottom is 37.
        metalLayer = _sizeOfSubstrate + 1 + _CFS_PML_Depth + Frmmain.FDTDmarginZ + _airHeight / Frmmain.CellSizeZ
        Frmmain.topLayer = metalLayer - 1
        Frmmain.bottomLayer = Frmmain.topLayer - _sizeOfSubstrate
        metalLayerBottom = Frmmain.bottomLayer - 1
        MainForm.ZViewCellToolStripTextBox.Text = metalLayer
        ' Metal conductivity is the reciprocal of the copper resistance setting.
        _metalConductivity = 1 / Frmmain.copperResistance
        RelativePermittivity = Er
        _permeability = mu
        ' The pulse width is 2/(π·fmax); a stop value of 10 scaled to 1e10 gives about 6.37e-11.
        maxFrequency = CSng(MainForm.StopFrequencyTextBox.Text) * Frmmain.frequencyRange
        PulseTimeWidth = 2 / (PI * maxFrequency)
        emptyFlag = True
        ' Because _time is steps times TimeStep, this total comes back to the step count.
        displayCounterTotal = _time / Frmmain.TimeStep
        sourceInjectPointX = 12
        substrateConductivity = 0
        Frmmain.startFrequency = BoardOperations.ParseFloatOrZero(MainForm.StartFrequencyTextBox.Text)
        Frmmain.stopFrequency = BoardOperations.ParseFloatOrZero(MainForm.StopFrequencyTextBox.Text)
        ' The step is the span divided by the point count. Single division by zero points gives
        ' infinity or NaN, not an exception.
        Frmmain.stepFrequency = (Frmmain.stopFrequency - Frmmain.startFrequency) / (Frmmain.FDTDNoOfPoints)
        ' Near-field and far-field arrays are made only for an antenna run that is actually
        ' running, and they use the grid sizes just computed.
        If fdtdAntennaFlag = True And Frmmain.fdtdRunFlag = True Then
            Initialise_NF_FF_Arrays(Frmmain.NoOfAntennaFrequencies, Frmmain._sizeOfX, Frmmain._sizeOfY, Frmmain._sizeOfZ, Frmmain.loadedFlag)
        End If
        _frequencyStep.re = Frmmain.stepFrequency * Frmmain.frequencyRange
        _frequencyStep.im = 0
        ' The angular step is 2π times the scaled frequency step, to go with the complex step
        ' above.
        _angularStep = 2 * Math.PI * Frmmain.stepFrequency * Frmmain.frequencyRange
        numberOfPorts = NetlistOperations.CountPorts(boardcomponentsTop)
        ReDim previousI(numberOfPorts)
        deviceCounter = 0

        ' Devices are counted at top level and one level inside each subcircuit. Devices in a
        ' subcircuit nested inside another subcircuit are not counted.
        For Each temppart In boardcomponentsTop
            If (temppart.part.partType = Frmmain.Devicee) Then
                deviceCounter = deviceCounter + 1
            ElseIf (temppart.part.partType = Frmmain.Subcircuitt) Then
                For Each TempPart2 As partObjectClass In temppart.multipleDevice.partArray
                    If (TempPart2.part.partType = Frmmain.Devicee) Then
                        deviceCounter = deviceCounter + 1
                    End If
                Next
            End If
        Next

        ' ReDim bounds are inclusive, so each device and point array gets one more slot than the
        ' count.
        ReDim VinOld(deviceCounter, 3)
        ReDim EStore(deviceCounter, Frmmain.FDTDNoOfPoints, 2)
        ReDim HistoryField(deviceCounter, Frmmain.FDTDNoOfPoints, 1, 1)
        'fourier transforms

        Dim portnumbers(numberOfPorts - 1) As Frmmain.PortNode

        ReDim ports(numberOfPorts)

        ' The second dimension fits every port pair plus one; with 2 ports that is 5, so indices
        ' run 0 to 5.
        ReDim sParameters(Frmmain.FDTDNoOfPoints, (numberOfPorts ^ 2 + 1))

        ReDim Frmmain.fourierConstants(Frmmain.FDTDNoOfPoints)
        ReDim Frmmain.inverseFourierConstants(Frmmain.FDTDNoOfPoints)
        ReDim result(numberOfPorts - 1, numberOfPorts - 1)
        ReDim Vmeasure(numberOfPorts) 'measured waveform at the port
        ReDim Imeasure(numberOfPorts) 'measured current at the port
        ReDim vSource(Frmmain.FDTDNoOfPoints)
        ReDim iSource(Frmmain.FDTDNoOfPoints)
        ReDim portVFFT(Frmmain.FDTDNoOfPoints, numberOfPorts)
        ReDim portIFFT(Frmmain.FDTDNoOfPoints, numberOfPorts)
        Dim i As Integer
        ' When there are zero ports, portnumbers has an upper bound of -1, so this loop and the
        ' copy back both run no times.
        For i = 0 To Min(Frmmain.FDTDPortnumbers.GetUpperBound(0), portnumbers.GetUpperBound(0))
            portnumbers(i).arrayPosition = Frmmain.FDTDPortnumbers(i).arrayPosition
            portnumbers(i).node = Frmmain.FDTDPortnumbers(i).node
            portnumbers(i).portNo = Frmmain.FDTDPortnumbers(i).portNo
        Next
        ' ReDim without Preserve clears the array, so the port data is copied out before it and
        ' back in after it. The size comes from this run's port count, which noOfSParameters is
        ' set to below. Entries past the shorter length keep default
        ' values.
        ReDim Frmmain.FDTDPortnumbers(numberOfPorts)
        For i = 0 To Min(Frmmain.FDTDPortnumbers.GetUpperBound(0), portnumbers.GetUpperBound(0))
            Frmmain.FDTDPortnumbers(i).arrayPosition = portnumbers(i).arrayPosition
            Frmmain.FDTDPortnumbers(i).node = portnumbers(i).node
            Frmmain.FDTDPortnumbers(i).portNo = portnumbers(i).portNo
        Next

        Frmmain.FDTDSParameterData.noOfPoints = noOfPoints
        Frmmain.FDTDSParameterData.noOfSParameters = numberOfPorts
        ' preserveSParameterDataFlag is passed on, so the caller decides if earlier S-parameter
        ' results are kept through the resize.
        Frmmain.FDTDSParameterData.Redimention(noOfPoints, numberOfPorts, True, preserveSParameterDataFlag)
        'FDTD sparameter limits
        Frmmain.FDTDSParameterData.sMax(0).mag = Frmmain.stopFrequency * Frmmain.frequencyRange
        Frmmain.FDTDSParameterData.sMax(0).ang = 0
        ' Slot 0 of sMax and sMin holds the frequency span scaled by frequencyRange, with the
        ' angle set to zero.
        Frmmain.FDTDSParameterData.sMin(0).mag = Frmmain.startFrequency * Frmmain.frequencyRange
        Frmmain.FDTDSParameterData.sMin(0).ang = 0
        Frmmain.FDTDSParameterData.sNames(0, 0) = "FDTD S Parameter data"
        CalculateFourierConstants()
        ' InitialiseDevice2 returning True is treated as a failure: the grids are not allocated
        ' and the UI goes back to S-parameter mode.
        FDTDdeviceFlag = InitialiseDevice2(deviceCounter)
        If FDTDdeviceFlag = False And wireHeightFlag = False Then
            ' The material, coefficient and helper arrays share the cell dimensions.
            ReDim partsGrid(Frmmain._sizeOfX, Frmmain._sizeOfY, Frmmain._sizeOfZ)
            ReDim metalGrid(Frmmain._sizeOfX, Frmmain._sizeOfY, Frmmain._sizeOfZ)
            ReDim edgeGrid(Frmmain._sizeOfX, Frmmain._sizeOfY, Frmmain._sizeOfZ)
            ' Each magnetic component gets one extra index along its own axis, and each electric
            ' component gets one extra along the other two axes, to fit the staggered field
            ' positions.
            ReDim MagneticFieldX(Frmmain._sizeOfX + 1, Frmmain._sizeOfY, Frmmain._sizeOfZ)
            ReDim MagneticFieldY(Frmmain._sizeOfX, Frmmain._sizeOfY + 1, Frmmain._sizeOfZ)
            ReDim MagneticFieldZ(Frmmain._sizeOfX, Frmmain._sizeOfY, Frmmain._sizeOfZ + 1)
            ReDim ElectricFieldX(Frmmain._sizeOfX, Frmmain._sizeOfY + 1, Frmmain._sizeOfZ + 1)
            ReDim ElectricFieldY(Frmmain._sizeOfX + 1, Frmmain._sizeOfY, Frmmain._sizeOfZ + 1)
            ReDim ElectricFieldZ(Frmmain._sizeOfX + 1, Frmmain._sizeOfY + 1, Frmmain._sizeOfZ)
            ReDim CurrentDensity(Frmmain._sizeOfX, Frmmain._sizeOfY, Frmmain._sizeOfZ)
            ReDim Cexe(Frmmain._sizeOfX, Frmmain._sizeOfY, Frmmain._sizeOfZ)
            ReDim CoeffExFromHz(Frmmain._sizeOfX, Frmmain._sizeOfY, Frmmain._sizeOfZ)
            ReDim Cexhy(Frmmain._sizeOfX, Frmmain._sizeOfY, Frmmain._sizeOfZ)
            ReDim Cexj(Frmmain._sizeOfX, Frmmain._sizeOfY, Frmmain._sizeOfZ)
            ReDim Ceye(Frmmain._sizeOfX, Frmmain._sizeOfY, Frmmain._sizeOfZ)
            ReDim CoeffEyFromHx(Frmmain._sizeOfX, Frmmain._sizeOfY, Frmmain._sizeOfZ)
            ReDim CoeffEyFromHz(Frmmain._sizeOfX, Frmmain._sizeOfY, Frmmain._sizeOfZ)
            ReDim ElectricYCurrentCoef(Frmmain._sizeOfX, Frmmain._sizeOfY, Frmmain._sizeOfZ)
            ReDim Ceze(Frmmain._sizeOfX, Frmmain._sizeOfY, Frmmain._sizeOfZ)
            ReDim Cezhy(Frmmain._sizeOfX, Frmmain._sizeOfY, Frmmain._sizeOfZ)
            ReDim CezhxCoefficient(Frmmain._sizeOfX, Frmmain._sizeOfY, Frmmain._sizeOfZ)
            ReDim CezjCoefficient(Frmmain._sizeOfX, Frmmain._sizeOfY, Frmmain._sizeOfZ)
            ReDim CoeffHxH(Frmmain._sizeOfX, Frmmain._sizeOfY, Frmmain._sizeOfZ)
            ReDim Chxey(Frmmain._sizeOfX, Frmmain._sizeOfY, Frmmain._sizeOfZ)
            ReDim CoeffHxEz(Frmmain._sizeOfX, Frmmain._sizeOfY, Frmmain._sizeOfZ)
            ReDim MagneticXMagCoef(Frmmain._sizeOfX, Frmmain._sizeOfY, Frmmain._sizeOfZ)
            ReDim Chyh(Frmmain._sizeOfX, Frmmain._sizeOfY, Frmmain._sizeOfZ)
            ReDim Chyez(Frmmain._sizeOfX, Frmmain._sizeOfY, Frmmain._sizeOfZ)
            ReDim Chyex(Frmmain._sizeOfX, Frmmain._sizeOfY, Frmmain._sizeOfZ)
            ReDim Chym(Frmmain._sizeOfX, Frmmain._sizeOfY, Frmmain._sizeOfZ)
            ReDim CoeffHzH(Frmmain._sizeOfX, Frmmain._sizeOfY, Frmmain._sizeOfZ)
            ReDim Chzex(Frmmain._sizeOfX, Frmmain._sizeOfY, Frmmain._sizeOfZ)
            ReDim Chzey(Frmmain._sizeOfX, Frmmain._sizeOfY, Frmmain._sizeOfZ)
            ReDim MagneticZMagCoef(Frmmain._sizeOfX, Frmmain._sizeOfY, Frmmain._sizeOfZ)
            'each index has a specific Er value
            ReDim ErX(Frmmain._sizeOfX, Frmmain._sizeOfY, Frmmain._sizeOfZ)
            ' ErX, ErY and ErZ hold absolute permittivity, not relative permittivity, which is why
            ' free space is filled with VacuumPermittivity.
            ReDim ErY(Frmmain._sizeOfX, Frmmain._sizeOfY, Frmmain._sizeOfZ)
            ReDim ErZ(Frmmain._sizeOfX, Frmmain._sizeOfY, Frmmain._sizeOfZ)
            ReDim sigmaex(Frmmain._sizeOfX, Frmmain._sizeOfY, Frmmain._sizeOfZ)
            ReDim sigmaey(Frmmain._sizeOfX, Frmmain._sizeOfY, Frmmain._sizeOfZ)
            ReDim ConductivityZ(Frmmain._sizeOfX, Frmmain._sizeOfY, Frmmain._sizeOfZ)
            ReDim FluxX(Frmmain._sizeOfX, Frmmain._sizeOfY, Frmmain._sizeOfZ)
            ReDim FluxY(Frmmain._sizeOfX, Frmmain._sizeOfY, Frmmain._sizeOfZ)
            ReDim FluxZ(Frmmain._sizeOfX, Frmmain._sizeOfY, Frmmain._sizeOfZ)
            ReDim sigmaUx(Frmmain._sizeOfX, Frmmain._sizeOfY, Frmmain._sizeOfZ)
            ReDim sigmaUy(Frmmain._sizeOfX, Frmmain._sizeOfY, Frmmain._sizeOfZ)
            ReDim sigmaUz(Frmmain._sizeOfX, Frmmain._sizeOfY, Frmmain._sizeOfZ)
            ReDim CezsCoefficient(Frmmain._sizeOfX, Frmmain._sizeOfY, Frmmain._sizeOfZ)
            Dim EsubstrateHalf As Single
            'initialise to free space
            For iz = 0 To Frmmain._sizeOfZ
                ' Every cell starts as vacuum, and the substrate block below overwrites its own
                ' region. Arrays not filled here keep their default of zero.
                For iy = 0 To Frmmain._sizeOfY
                    For ix = 0 To Frmmain._sizeOfX
                        'These are Single field parameter MKS values, in the current 3D view.
                        ErX(ix, iy, iz) = VacuumPermittivity
                        ErY(ix, iy, iz) = VacuumPermittivity
                        ErZ(ix, iy, iz) = VacuumPermittivity
                        FluxX(ix, iy, iz) = Frmmain.u0
                        FluxY(ix, iy, iz) = Frmmain.u0
                        FluxZ(ix, iy, iz) = Frmmain.u0
                    Next
                Next
            Next
            If Frmmain.lossyFlag = True Then
                ' Loss is tanδ·Er·ε0·2πf; with tanδ 0.02, Er 4.4 and f 1e9 it comes to about
                ' 0.0049.
                loss = Frmmain.lossTangent * Er * VacuumPermittivity * 2 * Math.PI * Frmmain.lossTangentFrequency
            Else
                loss = 0
            End If
            ' Despite its name, this value is the full substrate permittivity, Er times ε0.
            EsubstrateHalf = (RelativePermittivity) * (VacuumPermittivity)
            ' The substrate fills bottomLayer to topLayer inclusive, one layer more than
            ' _sizeOfSubstrate, across the whole board and port region.
            For iz = Frmmain.bottomLayer To Frmmain.topLayer
                For iy = startj To stopj
                    For ix = starti To stopi
                        ' Substrate cells are tagged 13 in partsGrid.
                        partsGrid(ix, iy, iz) = 13
                        ErX(ix, iy, iz) = EsubstrateHalf
                        ErY(ix, iy, iz) = EsubstrateHalf
                        ErZ(ix, iy, iz) = EsubstrateHalf
                        sigmaex(ix, iy, iz) = loss
                        sigmaey(ix, iy, iz) = loss
                        ConductivityZ(ix, iy, iz) = loss
                    Next
                Next
            Next
            ' CPML setup runs before its coefficients are filled, and both run only when PML is
            ' enabled.
            If Frmmain.FDTDPMLFlag = True Then

                Initialise_CPML2()
                FillCoefficients_CPML2()
            End If
        Else
            ' This branch runs when either the device check or the wire-height check failed, and
            ' the same message is shown for both.
            Dim dialogResult As System.Windows.Forms.DialogResult
            dialogResult = MessageBox.Show("The model is too large for the FDTD simulation. Reduce the FDTD grid size and increase the cell size. To increase the cell size increase the number of grid points.")
            Frmmain.FDTDModeFlag = False
            MainForm.FDTDToolStripMenuItem2.Checked = Frmmain.FDTDModeFlag
            ' The point count goes back to the S-parameter setting so the non-FDTD display stays
            ' consistent.
            MainForm.NoOfPointsTextBox.Text = CStr(Frmmain.SNoOfPOints)
            noOfPoints = Frmmain.SNoOfPOints
            MainForm.ScatteringToolStripLabel.Text = "S Parameters (GHz)"
            Frmmain.showMetalFlag = False
            MainForm.PictureBox1.Refresh()
            MainForm.PictureBox3.Refresh()
            MainForm.SmithPictureBox.Refresh()
        End If
        ' True means the run cannot go ahead and no grid arrays were allocated.
        Return FDTDdeviceFlag Or wireHeightFlag
    End Function

End Class
End Namespace
