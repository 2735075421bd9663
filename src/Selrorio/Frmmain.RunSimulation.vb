' Runs the Start button's analysis, choosing between a time-domain FDTD run handed to the fdtd
' object and a frequency-domain network analysis done here. The network path clones the board
' parts and builds a node-numbered netlist from them. For each sweep point it builds the C and Y
' matrices, reduces them to a port-by-port matrix, and stores magnitude, angle, dB and rectangular
' values in SParameterData. The sweep steps either frequency (linear, or logarithmic when bodeFlag
' is set) or the value of one component picked in partsListBox. The form's node and part numbering
' counters and unused-number lists are copied before netlisting and put back afterwards, and a
' resize handler keeps the plot boxes sized and redrawn.
Option Compare Text

Imports System.Math
Imports PartLayout

Namespace Selrorio
Partial Public Class Frmmain
    Inherits Form

    Private Sub RunSimulation(sender As Object, e As EventArgs) Handles StartToolStripButton.Click
        Try
            ' This value is parsed again from the same text box before the sweep uses it, so this
            ' first read only matters on the FDTD path, which does not use it.
            Dim noOfPoints As Integer = BoardOperations.ParseIntOrZero(NoOfPointsTextBox.Text)
            Dim stopFrequencySweep, stepFrequencySweep, start_temp, sweepFrequency, freq_temp As Single
            Dim warningStr As String
            ' The FDTD path is taken when either FDTD flag is set and deviceFlag is False. Every
            ' other case runs the network analysis in the Else branch.
            If (FDTDModeFlag Or fdtdAntennaFlag) And deviceFlag = False Then
                InitialiseFDTD()
                stopSimulation = False
                showMetalFlag = False
                DisplayFDTDData()
                ReadyToolStripStatusLabel.Text = Simulating
                ' fdtdRunFlag is True only for the span of the fdtd.run call and is cleared once
                ' it returns.
                fdtdRunFlag = True
                AntennaDataEraseFlag = True
                fdtd.run(fdtdAntennaFlag, boardComponentsTop)
                fdtdRunFlag = False
                ReadyToolStripStatusLabel.Text = Ready
            Else
                ' BuildCircuitElements fills portNodeArray, and BuildPortNodes turns it into
                ' portNumbers.
                Dim portNodeArray As New ArrayList, no_of_ports, no_of_nodes As Integer
                Dim component_selected_freq As Single
                Dim nodeConnections As New ArrayList
                Dim part_temp As New partObjectClass
                Dim circuit_parts_temp As New ArrayList

                ' This Object is reused for unrelated values in turn: the list box item text, then
                ' an Integer part type number, then a matching part, then entries of
                ' nodeConnections. Its member accesses are resolved at run time against whatever
                ' it holds at that moment.
                Dim component_sweep_component_number As New Object
                Dim backup_unusedNumber As New ArrayList
                Dim backup_unused_node_no As New ArrayList

                ReadyToolStripStatusLabel.Text = Simulating
                MessageRichTextBox.Text = ""
                ' Analysis goes ahead only when SelectUnconnectedParts returns False. Otherwise
                ' everything below, including the counter backup and restore, is skipped.
                If BoardOperations.SelectUnconnectedParts(boardComponentsTop) = False Then
                    Dim undeleteFlag As Boolean = False
                    BoardOperations.ClearPartSelection(boardComponentsTop)
                    warningArrayList.Clear()
                    warningString = ""
                    warningCounter = 1
                    newFlag = False
                    stopSimulation = False
                    gammaMatrixDoneFlag = False

                    ' These counters and the two unused-number lists are restored after the
                    ' analysis, so numbering done while building the netlist does not carry over
                    ' to the board.
                    Dim originalNodeNumber, originalNextNodeNo, originalPartNumber, originalNextPartNumber As Integer
                    ' save unused node nos and unused parts
                    originalNodeNumber = nodeNumber
                    originalNextNodeNo = nextNodeNo
                    ' The entries are copied one by one into a new list rather than keeping a
                    ' reference. The later Clear of unUsedNodeNo then cannot empty the backup.
                    For temp = 0 To unUsedNodeNo.Count - 1
                        backup_unused_node_no.Add(unUsedNodeNo(temp))

                    Next
                    originalPartNumber = partNumber
                    originalNextPartNumber = nextpartNumber
                    For temp = 0 To unusedNumber.Count - 1
                        backup_unusedNumber.Add(unusedNumber(temp))
                    Next


                    ' Netlisting works on clones of each top-level part, expanded by
                    ' FillPartsRecursive, collected in circuit_parts_temp rather than in
                    ' boardComponentsTop.
                    BoardOperations.ResetUnconnectedNodes(boardComponentsTop)
                    For Each part_temp In boardComponentsTop
                        Dim parttemp2 As New partObjectClass
                        parttemp2 = part_temp.Clone
                        Dim selectflag As Boolean = True
                        BoardOperations.FillPartsRecursive(parttemp2, selectflag)
                        circuit_parts_temp.Add(parttemp2)
                    Next
                    BoardOperations.ClearNode5(circuit_parts_temp)
                    ' A circuit with no ports skips straight to the organiseAllComponents message
                    ' in the outer Else.
                    no_of_ports = NetlistOperations.CountPorts(circuit_parts_temp)

                    If no_of_ports <> 0 And stopSimulation = False Then
                        If stopSimulation = False Then
                            ' Each netlist stage runs only while stopSimulation is still False.
                            ' The first failing check (a junction warning here, or a -1 node count
                            ' below) appends its message and blocks every later guarded stage.
                            warningStr = NetlistOperations.CheckJunctions(circuit_parts_temp)
                            If warningStr <> "" Then
                                stopSimulation = True
                                MessageRichTextBox.Text = MessageRichTextBox.Text & warningStr & vbCrLf & simulationStopped
                                Beep()
                            End If
                        End If
                        If stopSimulation = False Then
                            NetlistOperations.AssignFloatingNodes(circuit_parts_temp, nodeConnections)
                        End If

                        If stopSimulation = False Then
                            ' A result of -1 is reported with the pleaseGroundGND message and
                            ' stops the analysis.
                            no_of_nodes = NetlistOperations.AssignNodeNumbers(circuit_parts_temp, circuit_parts_temp, False, False, False, False)
                            If no_of_nodes = -1 Then
                                stopSimulation = True
                                MessageRichTextBox.Text = MessageRichTextBox.Text & " " & pleaseGroundGND
                                Beep()
                            End If
                        End If
                        ' The next two calls run whether or not an earlier stage set
                        ' stopSimulation. The guard at the sweep is what keeps a failed netlist
                        ' from being analysed.
                        warningStr = ""
                        NetlistOperations.BuildCircuitElements(circuit_parts_temp, portNodeArray, nodeConnections, warningStr)
                        ' no_of_nodes is the element row count minus one because VB array bounds
                        ' are upper indices. For example, 5 rows give no_of_nodes = 4, and matrixC
                        ' and matrixY are then 5 by 5 (indices 0 to 4).
                        no_of_nodes = NetlistOperations.NumberElementRows(nodeConnections, warningStr) - 1
                        Dim matrixC(no_of_nodes, no_of_nodes), matrixY(no_of_nodes, no_of_nodes) As ComplexNumbersModule.ComplexNumber

                        ReDim portNumbers(SParameterData.noOfSParameters)

                        ' The array from the ReDim above is replaced by the one BuildPortNodes
                        ' returns.
                        portNumbers = NetlistOperations.BuildPortNodes(portNodeArray, nodeConnections, SParameterData.noOfSParameters)
                        If stopSimulation = False Then
                            Dim dateStartSimulation As DateTime = DateTime.Now
                            SParameterData.ClearNumbers()
                            startFrequency = BoardOperations.ParseFloatOrZero(StartFrequencyTextBox.Text)
                            stopFrequency = BoardOperations.ParseFloatOrZero(StopFrequencyTextBox.Text)


                            If componentSweepFlag = False Then
                                ' Both branches size the results the same way: rows 0 to the point
                                ' count, and columns 0 to n squared plus one, where n is
                                ' noOfSParameters. With 2 parameters and 10 points that is 11 rows
                                ' by 6 columns, and the 11 rows match the inclusive sweep loop.
                                ReDim sParameters(BoardOperations.ParseIntOrZero(NoOfPointsTextBox.Text), CInt((SParameterData.noOfSParameters ^ 2 + 1)))
                                noOfPoints = BoardOperations.ParseIntOrZero(NoOfPointsTextBox.Text)
                                SNoOfPOints = noOfPoints
                                SParameterData.noOfPoints = BoardOperations.ParseIntOrZero(NoOfPointsTextBox.Text)
                                SParameterData.Redimention(BoardOperations.ParseIntOrZero(NoOfPointsTextBox.Text), SParameterData.noOfSParameters, False, False)
                            Else
                                ReDim sParameters(BoardOperations.ParseIntOrZero(NoOfPointsTextBox.Text), CInt((SParameterData.noOfSParameters ^ 2 + 1)))
                                noOfPoints = BoardOperations.ParseIntOrZero(NoOfPointsTextBox.Text)
                                SNoOfPOints = noOfPoints
                                SParameterData.noOfPoints = BoardOperations.ParseIntOrZero(NoOfPointsTextBox.Text)
                                SParameterData.Redimention(BoardOperations.ParseIntOrZero(NoOfPointsTextBox.Text), SParameterData.noOfSParameters, False, False)
                            End If

                            ReDim sMaxMin(1, no_of_ports - 1, no_of_ports - 1)

                            Dim gammaMatrix(no_of_ports - 1, no_of_ports - 1) As ComplexNumbersModule.ComplexNumber
                            pointNumber = 0

                            ' Each port pair is named from its two port numbers, so ports 1 and 2
                            ' give "S12". Entry (0,0) is then overwritten with the x-axis label by
                            ' the branch below.
                            For i = 0 To no_of_ports - 1
                                For j = 0 To no_of_ports - 1
                                    SParameterData.sNames(i, j) = "S" & CStr(portNumbers(i).portNo) & CStr(portNumbers(j).portNo)
                                Next
                            Next

                            If componentSweepFlag = False Then
                                'no component is being swept
                                start_temp = startFrequency
                                stopFrequencySweep = stopFrequency
                                ' The span is divided by noOfPoints and the loop runs 0 To
                                ' noOfPoints, so both ends are sampled. For example, 1 to 3 with 4
                                ' points gives a step of 0.5 and the samples 1, 1.5, 2, 2.5, 3.
                                ' The step is recomputed below from start_temp.
                                stepFrequencySweep = (stopFrequency - startFrequency) / noOfPoints
                                stepFrequency = stepFrequencySweep

                                ' sMax(0) and sMin(0) carry the x-axis bounds, scaled here by
                                ' frequencyRange.
                                SParameterData.sMax(0).mag = stopFrequency * frequencyRange
                                SParameterData.sMax(0).ang = 0
                                ' A zero start is replaced by 1e-9 so the Log10 in the Bode step
                                ' stays finite. The axis minimum is then set to 1 instead of 0.
                                If startFrequency = 0 Then
                                    start_temp = 0.000000001!
                                    SParameterData.sMin(0).mag = 1
                                    SParameterData.sMin(0).ang = 0
                                Else
                                    SParameterData.sMin(0).mag = startFrequency * frequencyRange
                                    SParameterData.sMin(0).ang = 0
                                End If
                                SParameterData.sNames(0, 0) = "Freq"

                                If bodeFlag = False Then
                                    stepFrequencySweep = (stopFrequencySweep - start_temp) / BoardOperations.ParseIntOrZero(NoOfPointsTextBox.Text)
                                Else
                                    ' In Bode mode the step is in decades per point. For example,
                                    ' start 1, stop 1000 and 3 points give a step of 1, so the
                                    ' loop produces 1, 10, 100, 1000 (each times frequencyRange).
                                    stepFrequencySweep = (Log10(stopFrequencySweep) - Log10(start_temp)) / BoardOperations.ParseIntOrZero(NoOfPointsTextBox.Text)
                                End If

                            ElseIf partsListBox.SelectedIndex <> -1 Then
                                'a component is being swept
                                start_temp = startFrequency
                                stopFrequencySweep = stopFrequency
                                stepFrequencySweep = (stopFrequency - startFrequency) / noOfPoints
                                stepFrequency = stepFrequencySweep

                                SParameterData.sMax(0).mag = stopFrequency
                                SParameterData.sMax(0).ang = 0
                                SParameterData.sMin(0).mag = startFrequency
                                SParameterData.sMin(0).ang = 0

                                ' The leading number of the item text, up to the first ':', is
                                ' taken as a partTypeNumber. For example, "3: R1" stops the scan
                                ' at index 2 and Left(..., 1) gives 3. The item is read with the
                                ' partListBoxSelectedIndex field, not partsListBox.SelectedIndex.
                                component_sweep_component_number = partsListBox.Items(partListBoxSelectedIndex)
                                Dim freq_index As Single
                                freq_index = 1
                                While Not Mid(CStr(component_sweep_component_number), freq_index, 1) = ":"
                                    freq_index = freq_index + 1
                                End While

                                component_sweep_component_number = CInt(Strings.Left(CStr(component_sweep_component_number), freq_index - 1))

                                ' The first clone with that partTypeNumber becomes
                                ' componentSweeppart, and its position is kept in
                                ' componentSweeppartIndex.
                                For x = 0 To circuit_parts_temp.Count - 1
                                    part_temp = circuit_parts_temp(x)
                                    If part_temp.part.partTypeNumber = component_sweep_component_number Then

                                        component_sweep_component_number = part_temp
                                        componentSweeppart.part = part_temp.part
                                        componentSweeppartIndex = x
                                        Exit For
                                    End If

                                Next
                                ' The x-axis label is built from the swept part's type. Lumped
                                ' parts use their prefix letter and RCL text instead of a fixed
                                ' label.
                                If componentSweeppart.part.partType = Microstriplinee Then
                                    SParameterData.sNames(0, 0) = comp & Microstriplinee
                                ElseIf componentSweeppart.part.partType = Lumpedd Then
                                    SParameterData.sNames(0, 0) = componentSweeppart.part.prefixLetter & componentSweeppart.part.RCL
                                ElseIf componentSweeppart.part.partType = IdealTransformerr Then
                                    SParameterData.sNames(0, 0) = comp & IdealTransformerr
                                ElseIf componentSweeppart.part.partType = MutualInductorss Then
                                    If selectMutualCoil = 0 Then
                                        SParameterData.sNames(0, 0) = comp & K1
                                    Else
                                        SParameterData.sNames(0, 0) = comp & IdealTransformerr
                                    End If
                                End If

                                ' The netlist element with the same partTypeNumber is located in
                                ' nodeConnections. Its index is used at every sweep point to write
                                ' the new value.
                                For x = 0 To nodeConnections.Count - 1
                                    component_sweep_component_number = nodeConnections(x)
                                    If componentSweeppart.part.partTypeNumber = component_sweep_component_number.part.partTypeNumber Then
                                        partArraySellectedIndex = x
                                        Exit For
                                    End If
                                Next
                                InfoTextBox.Text = ""
                            Else
                                Beep()
                                InfoTextBox.Text = selectYourComponent
                            End If
                            ' Points are computed for a frequency sweep, or for a component sweep
                            ' with a selection whose part is one of the four types handled in the
                            ' loop.
                            If (componentSweepFlag = False) Or ((componentSweepFlag = True) And (partsListBox.SelectedIndex <> -1) And
                            ((componentSweeppart.part.partType = Microstriplinee) Or (componentSweeppart.part.partType = Lumpedd) _
                            Or (componentSweeppart.part.partType = IdealTransformerr) Or (componentSweeppart.part.partType = MutualInductorss))) Then
                                ' The counter is a Single running 0 To noOfPoints, giving
                                ' noOfPoints + 1 points. pointNumber advances alongside it as the
                                ' Integer row index. stopSimulation is checked at the start of
                                ' each point.
                                For frequencyLoopNumber As Single = 0 To noOfPoints
                                    If stopSimulation = True Then Exit For 'stop the analysis
                                    If componentSweepFlag = False Then
                                        If bodeFlag = False Then
                                            component_selected_freq = (start_temp + (frequencyLoopNumber * stepFrequencySweep))
                                            sweepFrequency = component_selected_freq * frequencyRange
                                        Else
                                            If frequencyLoopNumber = 0 Then
                                                sweepFrequency = start_temp * frequencyRange : component_selected_freq = sweepFrequency
                                            Else
                                                ' Point k is start_temp times 10 to the power (step
                                                ' * k), so points are evenly spaced in log scale.
                                                ' Point 0 is handled separately as start_temp
                                                ' itself.
                                                component_selected_freq = 10 ^ (stepFrequencySweep * frequencyLoopNumber)
                                                sweepFrequency = component_selected_freq * start_temp * frequencyRange
                                            End If
                                        End If

                                        ' undeleteFlag limits this status message to the first
                                        ' point of the run.
                                        If undeleteFlag = False Then
                                            MessageRichTextBox.Text = MessageRichTextBox.Text & componentSweepfreq / frequencyRange & frequencyRangeString & completed & vbCr
                                            undeleteFlag = True
                                        End If

                                        freq_temp = sweepFrequency
                                        ' For a frequency sweep the current frequency and the loop
                                        ' counter are passed. The component branch below passes
                                        ' componentSweepfreq and the swept value in these
                                        ' positions instead.
                                        NetlistOperations.UpdateFloatValues(freq_temp, nodeConnections, warningStr, frequencyLoopNumber)
                                    Else
                                        component_selected_freq = (start_temp + (frequencyLoopNumber * stepFrequencySweep))
                                        sweepFrequency = component_selected_freq
                                        If undeleteFlag = False Then
                                            MessageRichTextBox.Text = MessageRichTextBox.Text & componentSweepfreq / 1000000000.0 & growthInThePercent

                                            startComponentSweep = StartFrequencyTextBox.Text
                                            stopComponentSweep = StopFrequencyTextBox.Text
                                            undeleteFlag = True
                                        End If
                                        ' The netlist element is read out, given the value for
                                        ' this point, and written back into nodeConnections before
                                        ' the matrices are built.
                                        component_sweep_component_number = nodeConnections(partArraySellectedIndex)
                                        If component_sweep_component_number.part.partType = Microstriplinee Then
                                            ' Ereff comes from part_temp, which after the search
                                            ' loop is the last clone examined. The line length is
                                            ' then derived from the swept value and
                                            ' componentSweepfreq and stored as an absolute value.
                                            microStripLine.Ereff = part_temp.part.Ereff
                                            freq_temp = start_temp + (frequencyLoopNumber * stepFrequencySweep)
                                            microStripLine.SetLengthOfLine(freq_temp, componentSweepfreq)
                                            component_sweep_component_number.part.length = Abs(microStripLine.length)
                                            component_sweep_component_number.value = component_selected_freq
                                        ElseIf component_sweep_component_number.part.partType = Lumpedd Then
                                            component_sweep_component_number.value = component_selected_freq
                                            component_sweep_component_number.part.Frequency = componentSweepfreq
                                        ElseIf component_sweep_component_number.part.partType = IdealTransformerr Then
                                            ' selectTransformerCoil picks which transformerValue
                                            ' entry is swept. For mutual inductors,
                                            ' selectMutualCoil = 0 sweeps the selectMutualCoupling
                                            ' entry and any other value sweeps that coil entry.
                                            component_sweep_component_number.transformerValue(selectTransformerCoil) = component_selected_freq
                                        ElseIf component_sweep_component_number.part.partType = MutualInductorss Then
                                            If selectMutualCoil = 0 Then
                                                component_sweep_component_number.transformerValue(selectMutualCoupling) = component_selected_freq
                                            Else
                                                component_sweep_component_number.transformerValue(selectMutualCoil) = component_selected_freq
                                            End If
                                        End If
                                        nodeConnections(partArraySellectedIndex) = component_sweep_component_number
                                        freq_temp = start_temp + (frequencyLoopNumber * stepFrequencySweep)
                                        NetlistOperations.UpdateFloatValues(componentSweepfreq, nodeConnections, warningStr, freq_temp)
                                    End If

                                    ' The C and Y matrices are rebuilt from the current element
                                    ' values. PartitionMatrix then reduces them to the no_of_ports
                                    ' square matrix stored for this point.
                                    NetlistOperations.BuildAdmittanceMatrix(matrixC, matrixY, nodeConnections, portNumbers, SParameterData.noOfSParameters, warningStr, frequencyLoopNumber)
                                    gammaMatrix = NetlistOperations.PartitionMatrix(matrixC, matrixY, no_of_ports, no_of_nodes)

                                    ' NaN parts are zeroed so the stored magnitude, angle and dB
                                    ' stay finite. A fully NaN entry is therefore stored as 0
                                    ' magnitude, 0 degrees and 0 dB.
                                    For row = 0 To no_of_ports - 1
                                        For column = 0 To no_of_ports - 1
                                            If Double.IsNaN(gammaMatrix(row, column).re) Then gammaMatrix(row, column).re = 0.0
                                            If Double.IsNaN(gammaMatrix(row, column).im) Then gammaMatrix(row, column).im = 0.0
                                        Next
                                    Next

                                    If stopSimulation = False Then
                                        For row = 0 To no_of_ports - 1
                                            For column = 0 To no_of_ports - 1
                                                ' In a frequency sweep freq_temp is the scaled sweep
                                                ' frequency. In a component sweep it is the swept
                                                ' component value.
                                                SParameterData.sParameters(pointNumber, row, column).frequency = freq_temp
                                                ' Magnitude is sqrt(re² + im²). For example, -0.6 +
                                                ' 0.8i gives 1.0.
                                                SParameterData.sParameters(pointNumber, row, column).mag = CSng(Sqrt(gammaMatrix(row, column).re ^ 2 + gammaMatrix(row, column).im ^ 2))
                                                If (gammaMatrix(row, column).re = 0) And (gammaMatrix(row, column).im = 0) Then
                                                    SParameterData.sParameters(pointNumber, row, column).ang = 0
                                                Else
                                                    ' The reference angle atan(|im|/|re|) lies between 0
                                                    ' and 90 degrees, and the branches below move it
                                                    ' into its quadrant. For example, -0.6 + 0.8i gives
                                                    ' 53.13 and then 180 - 53.13 = 126.87. With re = 0,
                                                    ' the Double division gives Infinity, so the angle
                                                    ' is 90, or -90 when im < 0.
                                                    SParameterData.sParameters(pointNumber, row, column).ang = CSng(Atan(Abs(gammaMatrix(row, column).im) / Abs(gammaMatrix(row, column).re)) * 180 / PI)
                                                End If
                                                ' Points on the axes fall through as follows: re > 0
                                                ' with im = 0 keeps 0 degrees, and re < 0 with im =
                                                ' 0 takes the second branch and becomes 180.
                                                If gammaMatrix(row, column).re > 0 And gammaMatrix(row, column).im > 0 Then
                                                    SParameterData.sParameters(pointNumber, row, column).ang = SParameterData.sParameters(pointNumber, row, column).ang
                                                ElseIf gammaMatrix(row, column).re < 0 And gammaMatrix(row, column).im >= 0 Then
                                                    SParameterData.sParameters(pointNumber, row, column).ang = 180 - SParameterData.sParameters(pointNumber, row, column).ang
                                                ElseIf gammaMatrix(row, column).re < 0 And gammaMatrix(row, column).im < 0 Then
                                                    SParameterData.sParameters(pointNumber, row, column).ang = -180 + SParameterData.sParameters(pointNumber, row, column).ang
                                                ElseIf gammaMatrix(row, column).re >= 0 And gammaMatrix(row, column).im < 0 Then
                                                    SParameterData.sParameters(pointNumber, row, column).ang = -SParameterData.sParameters(pointNumber, row, column).ang
                                                End If
                                                ' dB is 20·log10(mag), so a magnitude of 0.5 gives
                                                ' about -6.02. A zero magnitude is stored as 0 dB
                                                ' rather than negative infinity.
                                                If SParameterData.sParameters(pointNumber, row, column).mag = 0.0! Then
                                                    SParameterData.sParameters(pointNumber, row, column).log = 0.0!
                                                Else
                                                    SParameterData.sParameters(pointNumber, row, column).log = CSng(20.0 * Log10(SParameterData.sParameters(pointNumber, row, column).mag))
                                                End If
                                                SParameterData.sParameters(pointNumber, row, column).real = CSng(gammaMatrix(row, column).re)
                                                SParameterData.sParameters(pointNumber, row, column).imaginary = CSng(gammaMatrix(row, column).im)
                                            Next
                                        Next
                                    End If
                                    pointNumber = pointNumber + 1
                                Next

                                Dim dateStopSimulation As DateTime = DateTime.Now
                                ' DateTime ticks are 100 ns units, so dividing by 10000 gives
                                ' milliseconds. The memory figure is bytes divided by 1048576 and
                                ' converted to Long, without forcing a collection first.
                                Dim difference As Long = dateStopSimulation.Ticks - dateStartSimulation.Ticks
                                Dim totalMemory As Long = System.GC.GetTotalMemory(False) / 1048576.0

                                MessageRichTextBox.Text = MessageRichTextBox.Text & memory & totalMemory & timeTaken & difference / 10000.0 & " ms" & vbCr
                                newFlag = False
                                firstSimulationFlag = True
                            Else
                                InfoTextBox.Text = selectYourComponent
                                Beep()
                            End If
                        End If

                        ' The plot boxes are redrawn whenever the circuit had ports, even if the
                        ' analysis was stopped early.
                        PictureBox1.Refresh()
                        PictureBox3.Refresh()
                        SmithPictureBox.Refresh()
                    Else
                        InfoTextBox.Text = organiseAllComponents
                        Beep()
                    End If
                    ' The numbering counters and unused-number lists are restored from the copies
                    ' taken before netlisting, clearing each list before refilling it.
                    nodeNumber = originalNodeNumber
                    nextNodeNo = originalNextNodeNo
                    unUsedNodeNo.Clear()
                    For temp = 0 To backup_unused_node_no.Count - 1
                        unUsedNodeNo.Add(backup_unused_node_no(temp))
                    Next
                    partNumber = originalPartNumber
                    nextpartNumber = originalNextPartNumber
                    unusedNumber.Clear()
                    For temp = 0 To backup_unusedNumber.Count - 1
                        unusedNumber.Add(backup_unusedNumber(temp))
                    Next
                    ' The temporary clones are dropped once the counters are back in place.
                    circuit_parts_temp.Clear()

                    ReadyToolStripStatusLabel.Text = Ready
                End If
            End If

        Catch ex As Exception
            ' An exception from either path lands here and is reported through ShowErrorMessage,
            ' with thestartbtnclick2 and the exception passed in.
            ChartUtilities.ShowErrorMessage(thestartbtnclick2, ex)
        End Try
    End Sub

    ''' <summary>
    ''' The cartesian box is kept the same size as PictureBox3, the title is rebuilt from Titletext
    ''' and TitleFileText, and both plots are redrawn at the new size.
    ''' </summary>
    Private Sub OnFormResize(sender As Object, e As EventArgs) Handles Me.Resize
        Try
            cartesianPictureBox3.Height = PictureBox3.Height
            cartesianPictureBox3.Width = PictureBox3.Width
            Me.Text = Titletext & " - " & TitleFileText
            PictureBox3.Refresh()
            PictureBox1.Refresh()
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage(therearrowpictureboxclick2, ex)
        End Try
    End Sub

End Class
End Namespace
