' Restores a saved layout and simulation project from a binary stream into the shared Frmmain
' state and the main form's controls, reading every field in a fixed order that has to match how
' the file was written. The stream is split into sections, each opened by a text marker string. A
' marker that doesn't match sets a failure flag, but reading carries on. Parts, S-parameter sets,
' copper pours and pens are read through the ReadPartObject, ReadSParameterData, ReadCopperPours,
' ReadPen and ReadSolidBrush helpers. The microstrip port model is then re-synthesised and the
' views repainted, and the caller gets True when loading failed.
Option Compare Text
Imports System
Imports System.Drawing.Drawing2D
Imports System.Collections
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.IO
Imports System.Math
Imports System.Windows.Forms
Imports Selrorio
Namespace PartLayout
Partial Module GerberWriter
    ''' <summary>
    ''' Returns False only when the header and every section marker matched; it returns True on a
    ''' mismatch or on any exception. On success the shared Frmmain fields have been overwritten
    ''' from the stream. Bottom parts go into componentsBottom, sParameterData is resized and
    ''' filled, and fileHeader must already hold the header string read by the caller.
    ''' </summary>
    Public Function LoadProjectFile(ByRef reader As BinaryReader, ByRef componentsTop As ArrayList, ByRef componentsBottom As ArrayList, ByRef sParameterData As SParameterDataClass, fileHeader As Object) As Boolean
        Try
            Dim part As New partObjectClass
            Dim xstring As String
            Dim number As Integer
            Dim ii As Integer
            Dim readFailed As Boolean
            Dim oldData As Frmmain.ListItemData
            readFailed = False
            ' Option Compare Text makes this and every later marker comparison case-insensitive. A
            ' header that doesn't match skips the whole body, but the port synthesis and repaint
            ' below still run on the current values.
            If fileHeader = ResourceStrings.GetString(58197) Then
                ' These ten singles, ten booleans, ten integers and eleven strings are read only
                ' to move the stream past them, so their count and types must stay exactly as
                ' written. That is 40 + 10 + 40 bytes plus the length-prefixed strings.
                Dim gdd As Single = reader.ReadSingle
                Dim hdd As Single = reader.ReadSingle
                Dim idd As Single = reader.ReadSingle
                Dim jdd As Single = reader.ReadSingle
                Dim kdd As Single = reader.ReadSingle
                Dim ldd As Single = reader.ReadSingle
                Dim mdd As Single = reader.ReadSingle
                Dim ndd As Single = reader.ReadSingle
                Dim odd As Single = reader.ReadSingle
                Dim pdd As Single = reader.ReadSingle
                Dim qdd As Boolean = reader.ReadBoolean
                Dim rdd As Boolean = reader.ReadBoolean
                Dim sdd As Boolean = reader.ReadBoolean
                Dim tdd As Boolean = reader.ReadBoolean
                Dim udd As Boolean = reader.ReadBoolean
                Dim vdd As Boolean = reader.ReadBoolean
                Dim wdd As Boolean = reader.ReadBoolean
                Dim xdd As Boolean = reader.ReadBoolean
                Dim ydd As Boolean = reader.ReadBoolean
                Dim zdd As Boolean = reader.ReadBoolean
                Dim aee As Integer = reader.ReadInt32
                Dim bee As Integer = reader.ReadInt32
                Dim cee As Integer = reader.ReadInt32
                Dim dee As Integer = reader.ReadInt32
                Dim eee As Integer = reader.ReadInt32
                Dim fee As Integer = reader.ReadInt32
                Dim gee As Integer = reader.ReadInt32
                Dim hee As Integer = reader.ReadInt32
                Dim iee As Integer = reader.ReadInt32
                Dim jee As Integer = reader.ReadInt32
                xstring = reader.ReadString
                xstring = reader.ReadString
                xstring = reader.ReadString
                xstring = reader.ReadString
                xstring = reader.ReadString
                xstring = reader.ReadString
                xstring = reader.ReadString
                xstring = reader.ReadString
                xstring = reader.ReadString
                xstring = reader.ReadString
                xstring = reader.ReadString
                ' Only the eleventh string counts, and it has to be the top copper pour marker.
                If xstring <> "COPPER POUR TOP" Then
                    readFailed = True
                End If

                ' Integer and Single values are assigned straight to Text properties throughout,
                ' which depends on implicit conversion to strings.
                Frmmain.zLevel = reader.ReadInt32
                My.Forms.MainForm.ZViewCellToolStripTextBox.Text = Frmmain.zLevel
                Frmmain.AntennaLogFlag = reader.ReadBoolean
                If Frmmain.AntennaLogFlag = True Then
                    My.Forms.AntennaData.LinearDisplayToolStripMenuItem.Checked = False
                    My.Forms.AntennaData.LogDisplayToolStripMenuItem.Checked = True
                Else
                    My.Forms.AntennaData.LinearDisplayToolStripMenuItem.Checked = True
                    My.Forms.AntennaData.LogDisplayToolStripMenuItem.Checked = False
                End If

                Frmmain.FDTDAntennaCenter.x = reader.ReadSingle
                Frmmain.FDTDAntennaCenter.y = reader.ReadSingle
                Frmmain.FDTDAntennaCenter.z = reader.ReadSingle
                Frmmain.antennaFrequencyNumber = reader.ReadInt32
                Frmmain.courantFactor = reader.ReadSingle
                My.Forms.MainForm.Sweep1ToolStripTextBox.Text = reader.ReadString
                My.Forms.MainForm.Sweep2ToolStripTextBox.Text = reader.ReadString
                Frmmain.noOfAngles = reader.ReadInt32
                Frmmain.displayTimeSteps = reader.ReadInt32
                Frmmain.FDTDPMLFlag = reader.ReadBoolean
                My.Forms.MainForm.FDTDCPMLToolStripMenuItem.Checked = Frmmain.FDTDPMLFlag
                Frmmain.FDTDPMLNo = reader.ReadInt32
                Frmmain.PML_Depth = Frmmain.FDTDPMLNo
                Frmmain.connectingCrosses = reader.ReadInt32
                ' Fields are read in file order, so each brush or pen must come from the stream
                ' exactly where it was written.
                Frmmain.boardBrush = ReadSolidBrush(reader)
                ' This pen has no destination but still has to be read to keep the stream aligned,
                ' so it is disposed at once to free its GDI handle.
                ReadPen(reader).Dispose()
                Frmmain.lumpedPen = ReadPen(reader)
                Frmmain.copperPen = ReadPen(reader)
                Frmmain.selectedPen = ReadPen(reader)
                Frmmain.connectingCrossesInactive = ReadPen(reader)
                Frmmain.connectingCrossesActive = ReadPen(reader)
                Frmmain.circuitBoardWidth = reader.ReadSingle
                Frmmain.circuitBoardHeight = reader.ReadSingle
                Frmmain.lossyFlag = reader.ReadBoolean
                My.Forms.MainForm.portNodeCounter = reader.ReadInt32
                My.Forms.MainForm.pointNumber = reader.ReadInt32
                Frmmain.containscopperPourFlagTop = reader.ReadBoolean
                ' The copper pour display flags simply follow whether the file says a pour exists
                ' on that side.
                If Frmmain.containscopperPourFlagTop = True Then
                    Frmmain.copperPourFlagTop = True
                Else
                    Frmmain.copperPourFlagTop = False
                End If

                Frmmain.containsCopperPourFlagBottom = reader.ReadBoolean
                If Frmmain.containsCopperPourFlagBottom = True Then
                    Frmmain.copperPourFlagBottom = True
                Else
                    Frmmain.copperPourFlagBottom = False
                End If

                ' The start and stop frequencies pass through the text boxes and back into the
                ' Single fields.
                My.Forms.MainForm.StartFrequencyTextBox.Text = reader.ReadSingle
                Frmmain.startFrequency = My.Forms.MainForm.StartFrequencyTextBox.Text
                My.Forms.MainForm.StopFrequencyTextBox.Text = reader.ReadSingle
                Frmmain.stopFrequency = My.Forms.MainForm.StopFrequencyTextBox.Text
                ' The stored values are in GHz, so a stop value of 2.5 gives a maxFrequency of
                ' 2.5e9 Hz.
                Frmmain.maxMin.maxFrequency = CSng(My.Forms.MainForm.StopFrequencyTextBox.Text) * 1000000000.0#
                Frmmain.maxMin.minFrequency = CSng(My.Forms.MainForm.StartFrequencyTextBox.Text) * 1000000000.0#
                Frmmain.NoOfPoints = reader.ReadSingle
                ' Both component-sweep bounds are read again further down, and those later values
                ' replace these.
                Frmmain.startComponentSweep = reader.ReadSingle
                Frmmain.stopComponentSweep = reader.ReadSingle
                Frmmain.loadedFlag = True
                My.Forms.MainForm.NoOfPointsTextBox.Text = Frmmain.NoOfPoints
                My.Forms.MainForm.MaxdBTextBox.Text = reader.ReadSingle
                My.Forms.MainForm.MindBTextBox.Text = reader.ReadSingle
                Frmmain.CharacteristicImpedance = reader.ReadSingle
                My.Forms.MainForm.partsFrm.CharacteristicImpedanceTextBox.Text = Frmmain.CharacteristicImpedance
                Frmmain.Permittivity = reader.ReadSingle
                My.Forms.MainForm.partsFrm.ErTextBox.Text = Frmmain.Permittivity
                My.Forms.MainForm.partsFrm.hTextBox.Text = reader.ReadSingle
                Frmmain.boardThickness = My.Forms.MainForm.partsFrm.hTextBox.Text
                My.Forms.MainForm.partsFrm.DesignFrequencyTextBox.Text = reader.ReadSingle
                Frmmain.lossTangent = reader.ReadSingle
                My.Forms.MainForm.partsFrm.LossTangentTextBox.Text = Frmmain.lossTangent
                Frmmain.lossTangentFrequency = reader.ReadSingle
                Frmmain.lossTangentMultiplier = reader.ReadSingle
                Frmmain.lossTangentMultiplierString = reader.ReadString
                Frmmain.copperThickness = reader.ReadSingle
                My.Forms.MainForm.partsFrm.ThicknessTextBox.Text = Frmmain.copperThickness
                Frmmain.copperResistance = reader.ReadSingle
                My.Forms.MainForm.partsFrm.ResistanceTextBox.Text = Frmmain.copperResistance
                Frmmain.fdtdXpoints = reader.ReadInt32
                Frmmain.fdtdYpoints = reader.ReadInt32
                Frmmain.fdtdZpoints = reader.ReadInt32
                Frmmain.CellSizeX = reader.ReadSingle
                Frmmain.CellSizeY = reader.ReadSingle
                Frmmain.CellSizeZ = reader.ReadSingle
                Frmmain.startComponentSweep = reader.ReadSingle
                Frmmain.stopComponentSweep = reader.ReadSingle
                Frmmain.noOfPointsComponentSweep = reader.ReadSingle
                Frmmain.componentSweepFlag = reader.ReadBoolean
                Frmmain.frequencyRange = reader.ReadSingle
                Frmmain.frequencyRangeString = reader.ReadString
                My.Forms.MainForm.MHzGHzToolStripComboBox.Text = Frmmain.frequencyRangeString
                ' The lossy flag read earlier now sets the menu check and the status label text
                ' together.
                If Frmmain.lossyFlag = True Then
                    My.Forms.MainForm.LossyTransmisionLinesToolStripMenuItem.Checked = True
                    My.Forms.MainForm.LossyLabel.Text = "Using Lossy Transmission Lines"
                Else
                    My.Forms.MainForm.LossyTransmisionLinesToolStripMenuItem.Checked = False
                    My.Forms.MainForm.LossyLabel.Text = "Nonlossy Transmision Lines"
                End If

                ' The fileHeader parameter is reused to hold later markers. It is passed ByVal, so
                ' the caller's value is not changed.
                fileHeader = reader.ReadString
                If fileHeader <> "PARTS" Then
                    readFailed = True
                End If

                ' The part count is followed by that many serialized parts. They are appended to
                ' the top list without clearing it first, and a count of zero or less reads
                ' nothing.
                number = reader.ReadInt32
                For ii = 1 To number
                    part = ReadPartObject(reader)
                    Frmmain.boardComponentsTop.Add(part)
                Next

                fileHeader = reader.ReadString
                If fileHeader <> "COPPER POUR BOTTOM" Then
                    readFailed = True
                End If

                number = reader.ReadInt32
                ' Bottom parts go into the componentsBottom list that the caller passes in.
                For ii = 1 To number
                    part = ReadPartObject(reader)
                    componentsBottom.Add(part)
                Next

                xstring = reader.ReadString
                If xstring <> "COMPONENTS LIST BOX" Then
                    readFailed = True
                End If

                ' Each part name is added to the main list box, and to the parts form's list box
                ' only while that form exists and hasn't been disposed.
                number = reader.ReadInt32
                For ii = 0 To number - 1
                    xstring = reader.ReadString
                    My.Forms.MainForm.partsListBox.Items.Add(xstring)
                    If Not IsNothing(My.Forms.MainForm.partsFrm) Then
                        If Not My.Forms.MainForm.partsFrm.IsDisposed Then
                            My.Forms.MainForm.partsFrm.partsListBox.Items.Add(xstring)
                        End If
                    End If
                Next

                xstring = reader.ReadString
                If xstring <> "PORT NUMBER" Then
                    readFailed = True
                End If

                ' The numbering counters are restored so that parts, nodes and ports added after
                ' loading continue from the saved numbers instead of reusing them.
                Frmmain.portNumber = reader.ReadInt32
                Frmmain.scrollPosition.X = reader.ReadInt32
                Frmmain.scrollPosition.Y = reader.ReadInt32
                Frmmain.TRLineFlag = reader.ReadBoolean
                Frmmain.bodeFlag = reader.ReadBoolean
                Frmmain.partNumber = reader.ReadInt32
                Frmmain.nextpartNumber = reader.ReadInt32
                Frmmain.nodeNumber = reader.ReadInt32
                Frmmain.nextNodeNo = reader.ReadInt32
                Frmmain.pNumber = reader.ReadInt32
                Frmmain.pNumberOld = reader.ReadInt32
                My.Forms.MainForm.portNodeCounter = reader.ReadInt32
                Frmmain.oldPortNodeCounter = reader.ReadInt32
                Frmmain.borderX = reader.ReadInt32
                Frmmain.borderY = reader.ReadInt32
                Frmmain.borderZ = reader.ReadInt32
                Frmmain.FDTDmarginX = reader.ReadInt32
                Frmmain.FDTDmarginY = reader.ReadInt32
                Frmmain.FDTDmarginZ = reader.ReadInt32
                Frmmain.wireHeight = reader.ReadSingle
                Frmmain.steps = reader.ReadInt32
                Frmmain.portLength = reader.ReadInt32
                xstring = reader.ReadString
                If xstring <> "UNSUED PORT NODE COUNTER ARRAY LIST" Then
                    readFailed = True
                End If

                ' Each free-number list is cleared and then refilled from a count followed by that
                ' many integers.
                Frmmain.unusedPortNodeCounterArrayList.Clear()
                number = reader.ReadInt32
                For ii = 0 To number - 1
                    Frmmain.unusedPortNodeCounterArrayList.Add(reader.ReadInt32)
                Next

                Frmmain.unUsedNodeNo.Clear()
                number = reader.ReadInt32
                For ii = 0 To number - 1
                    Frmmain.unUsedNodeNo.Add(reader.ReadInt32)
                Next

                Frmmain.unusedNumber.Clear()
                number = reader.ReadInt32
                For ii = 0 To number - 1
                    Frmmain.unusedNumber.Add(reader.ReadInt32)
                Next

                ' The port node counters and the unused port node list are stored a second time.
                ' These reads replace the values taken above, so both copies must stay in the
                ' stream.
                My.Forms.MainForm.portNodeCounter = reader.ReadInt32
                Frmmain.oldPortNodeCounter = reader.ReadInt32
                number = reader.ReadInt32
                Frmmain.unusedPortNodeCounterArrayList.Clear()
                For ii = 0 To number - 1
                    Frmmain.unusedPortNodeCounterArrayList.Add(reader.ReadInt32)
                Next

                xstring = reader.ReadString
                If xstring <> "PORT NODE ARRAY LIST" Then
                    readFailed = True
                End If

                ' Each port node record is four integers, read into a fresh PortNode: array
                ' position, list position, node and port number.
                Frmmain.portNodeData.Clear()
                number = reader.ReadInt32
                For ii = 0 To number - 1
                    Dim fdata As New Frmmain.PortNode
                    fdata.arrayPosition = reader.ReadInt32
                    fdata.listPosition = reader.ReadInt32
                    fdata.node = reader.ReadInt32
                    fdata.portNo = reader.ReadInt32
                    Frmmain.portNodeData.Add(fdata)
                Next

                xstring = reader.ReadString
                If xstring <> "ARRAY LIST" Then
                    readFailed = True
                End If

                Frmmain.portArrayList.Clear()
                number = reader.ReadInt32
                For ii = 0 To number - 1
                    Frmmain.portArrayList.Add(reader.ReadInt32)
                Next

                fileHeader = reader.ReadString
                If fileHeader <> "S-PARAMETER DATA" Then
                    readFailed = True
                End If

                ' The S-parameter set is resized to the stored point and parameter counts before
                ' ReadSParameterData consumes the values, so the counts and the data stay paired.
                sParameterData.noOfPoints = reader.ReadInt32
                My.Forms.MainForm.NoOfPointsTextBox.Text = sParameterData.noOfPoints
                Frmmain.SNoOfPOints = sParameterData.noOfPoints
                sParameterData.noOfSParameters = reader.ReadInt32
                sParameterData.Redimention(sParameterData.noOfPoints, sParameterData.noOfSParameters, False, False)
                ReadSParameterData(reader, sParameterData)
                fileHeader = reader.ReadString
                If fileHeader <> "FDTD S-PARAMETER DATA" Then
                    readFailed = True
                End If

                ' The FDTD S-parameter set follows the same count, resize, read pattern, and its
                ' point count is kept in FDTDNoOfPoints.
                Frmmain.FDTDSParameterData.noOfPoints = reader.ReadInt32
                Frmmain.FDTDNoOfPoints = Frmmain.FDTDSParameterData.noOfPoints
                Frmmain.FDTDSParameterData.noOfSParameters = reader.ReadInt32
                Frmmain.FDTDSParameterData.Redimention(Frmmain.FDTDSParameterData.noOfPoints, Frmmain.FDTDSParameterData.noOfSParameters, False, False)
                ReadSParameterData(reader, Frmmain.FDTDSParameterData)
                xstring = reader.ReadString
                If xstring <> "TEXT ARRAY" Then
                    readFailed = True
                End If

                ' Each text entry is read into the same oldData variable field by field, ending
                ' with its brush, and then appended to textArray, which is not cleared here.
                number = reader.ReadInt32
                For ii = 0 To number - 1
                    oldData.text = reader.ReadString
                    oldData.height = reader.ReadInt32
                    oldData.checked = reader.ReadBoolean
                    oldData.Port1Number = reader.ReadInt32
                    oldData.Port2Number = reader.ReadInt32
                    oldData.listViewS1 = reader.ReadInt32
                    oldData.listViewS2 = reader.ReadInt32
                    oldData.listViewPosition = reader.ReadInt32
                    oldData.listViewDisplayedPort = reader.ReadInt32
                    oldData.brush = ReadSolidBrush(reader)
                    Frmmain.textArray.Add(oldData)
                Next

                xstring = reader.ReadString
                If xstring <> "PORT NUMBERS" Then
                    readFailed = True
                End If

                ' ReDim sets the upper bound to the count minus one, so a count of 3 gives indices
                ' 0 to 2 and a count of 0 gives an empty array whose loop never runs.
                ReDim Frmmain.portNumbers(reader.ReadInt32 - 1)
                For ii = 0 To Frmmain.portNumbers.Count - 1
                    Frmmain.portNumbers(ii).arrayPosition = reader.ReadInt32
                    Frmmain.portNumbers(ii).node = reader.ReadInt32
                    Frmmain.portNumbers(ii).portNo = reader.ReadInt32
                Next

                ReDim Frmmain.FDTDPortnumbers(reader.ReadInt32 - 1)
                For ii = 0 To Frmmain.FDTDPortnumbers.Count - 1
                    Frmmain.FDTDPortnumbers(ii).arrayPosition = reader.ReadInt32
                    Frmmain.FDTDPortnumbers(ii).node = reader.ReadInt32
                    Frmmain.FDTDPortnumbers(ii).portNo = reader.ReadInt32
                Next

                ' Port number pairs are rebuilt as a list of first and second port numbers.
                Frmmain.portNumbersArrayList.Clear()
                number = reader.ReadInt32
                For ii = 0 To number - 1
                    Dim tmp As New Frmmain.PortNumbers1
                    tmp.FirstPortNumber = reader.ReadInt32
                    tmp.SecondPortNumber = reader.ReadInt32
                    Frmmain.portNumbersArrayList.Add(tmp)
                Next

                Frmmain.loadedFlag = True
                ' When the component sweep flag is set, the text boxes get the frequency sweep
                ' values and the component sweep handler runs. Otherwise they get the component
                ' sweep values and the frequency sweep handler runs. Either way, the handler is
                ' called directly with the main form as sender.
                If Frmmain.componentSweepFlag Then
                    My.Forms.MainForm.StartFrequencyTextBox.Text = Frmmain.startFrequency
                    My.Forms.MainForm.StopFrequencyTextBox.Text = Frmmain.stopFrequency
                    My.Forms.MainForm.NoOfPointsTextBox.Text = Frmmain.NoOfPoints
                    My.Forms.MainForm.ComponentSweepToolStripMenuItem_Click(My.Forms.MainForm, EventArgs.Empty)
                Else
                    My.Forms.MainForm.StartFrequencyTextBox.Text = Frmmain.startComponentSweep
                    My.Forms.MainForm.StopFrequencyTextBox.Text = Frmmain.stopComponentSweep
                    My.Forms.MainForm.NoOfPointsTextBox.Text = Frmmain.noOfPointsComponentSweep
                    My.Forms.MainForm.FrequencySweepToolStripMenuItem_Click(My.Forms.MainForm, EventArgs.Empty)
                End If

                ' One scratch pour object is shared by both ReadCopperPours calls. Top is read
                ' before bottom, matching the file order.
                Dim tempCopper As New CopperPourClass
                xstring = reader.ReadString
                If xstring <> "COPPER POURS" Then
                    readFailed = True
                End If

                ReadCopperPours(reader, Frmmain.copperPourTop, tempCopper)
                ReadCopperPours(reader, Frmmain.copperPourBottom, tempCopper)
                ' This angle count replaces the one read near the start, and it sizes the
                ' far-field arrays below.
                Frmmain.noOfAngles = reader.ReadInt32
                Frmmain.NoOfAntennaFrequencies = reader.ReadInt32
                ' The displayed point count now follows the FDTD set, replacing the S-parameter
                ' count stored earlier.
                Frmmain.SNoOfPOints = Frmmain.FDTDNoOfPoints
                Frmmain.NoOfAntennaFrequenciesArrayList.Clear()
                ' With zero antenna frequencies, no frequency values are read and the list holds a
                ' single 0. With 3 frequencies, three singles are read.
                If Frmmain.NoOfAntennaFrequencies = 0 Then
                    Frmmain.NoOfAntennaFrequenciesArrayList.Add(0)
                Else
                    For ii = 0 To Frmmain.NoOfAntennaFrequencies - 1
                        Frmmain.NoOfAntennaFrequenciesArrayList.Add(reader.ReadSingle)
                    Next

                End If

                ' The far-field arrays are sized before the nested loops index into them.
                My.Forms.MainForm.Redim_Farfield(Frmmain.NoOfAntennaFrequencies, Frmmain.noOfAngles, 2)
                xstring = reader.ReadString
                If xstring <> "FARFIELD_D_THETA" Then
                    readFailed = True
                End If

                ' The loop order must match the file: component k outermost, then angle, then
                ' frequency. The angle loop includes noOfAngles, so 360 angles and 2 frequencies
                ' mean 3 × 361 × 2 = 2166 singles. With zero frequencies the block holds no
                ' values.
                For k As Integer = 0 To 2
                    For ii = 0 To Frmmain.noOfAngles
                        For j As Integer = 0 To Frmmain.NoOfAntennaFrequencies - 1
                            Frmmain.farfield_D_Theta(j, ii, k) = reader.ReadSingle
                        Next

                    Next

                Next

                xstring = reader.ReadString
                If xstring <> "FARFIELD_D_PHI" Then
                    readFailed = True
                End If

                ' The same layout and count as the theta directivity block, written directly after
                ' its marker.
                For k As Integer = 0 To 2
                    For ii = 0 To Frmmain.noOfAngles
                        For j As Integer = 0 To Frmmain.NoOfAntennaFrequencies - 1
                            Frmmain.farfield_D_Phi(j, ii, k) = reader.ReadSingle
                        Next

                    Next

                Next

                xstring = reader.ReadString
                If xstring <> "FARFIELD_THETA" Then
                    readFailed = True
                End If

                ' This block holds one value per angle and component with no frequency axis, so
                ' 360 angles give 3 × 361 = 1083 singles.
                For k As Integer = 0 To 2
                    For ii = 0 To Frmmain.noOfAngles
                        Frmmain.farfield_theta(ii, k) = reader.ReadSingle
                    Next

                Next

                xstring = reader.ReadString
                If xstring <> "FARFIELD_PHI" Then
                    readFailed = True
                End If

                For k As Integer = 0 To 2
                    For ii = 0 To Frmmain.noOfAngles
                        Frmmain.farfield_phi(ii, k) = reader.ReadSingle
                    Next

                Next

                xstring = reader.ReadString
                If xstring <> "ANTENNA PLACEMENT" Then
                    readFailed = True
                End If

                ' These are the grid dimensions, then the antenna's start and end cell indices on
                ' each axis, then its depth.
                Frmmain._sizeOfX = reader.ReadInt32
                Frmmain._sizeOfY = reader.ReadInt32
                Frmmain._sizeOfZ = reader.ReadInt32
                Frmmain.antenna.Start_i = reader.ReadInt32
                Frmmain.antenna.End_i = reader.ReadInt32
                Frmmain.antenna.Start_j = reader.ReadInt32
                Frmmain.antenna.End_j = reader.ReadInt32
                Frmmain.antenna.Start_k = reader.ReadInt32
                Frmmain.antenna.End_k = reader.ReadInt32
                Frmmain.antenna.Depth = reader.ReadInt32
                ' Clearing newFlag marks the current project as one loaded from a file.
                Frmmain.newFlag = False
            Else
                readFailed = True
            End If

            ' The port microstrip is rebuilt from the thickness, impedance and permittivity just
            ' loaded. Zl and frequency come from Frmmain.impedance and Frmmain.componentSweepfreq,
            ' which this function doesn't set, so they keep whatever values they already had.
            Frmmain.fdtdPortMicrostripline.t = Frmmain.copperThickness
            Frmmain.fdtdPortMicrostripline.theta = 360
            Frmmain.fdtdPortMicrostripline.Zo = Frmmain.CharacteristicImpedance
            Frmmain.fdtdPortMicrostripline.Zl = Frmmain.impedance
            Frmmain.fdtdPortMicrostripline.Er = Frmmain.Permittivity
            Frmmain.fdtdPortMicrostripline.d = Frmmain.boardThickness
            Frmmain.fdtdPortMicrostripline.frequency = Frmmain.componentSweepfreq
            Frmmain.fdtdPortMicrostripline.Synthesize()
            ' The picture boxes are refreshed so that they repaint from the restored state.
            My.Forms.MainForm.PictureBox1.Refresh()
            My.Forms.MainForm.PictureBox3.Refresh()
            My.Forms.MainForm.CheckListPictureBox.Refresh()
            My.Forms.MainForm.SmithPictureBox.Refresh()
            ' Because a bad marker doesn't stop reading, later fields may be read from the wrong
            ' offsets. If that runs past the end of the stream, the Catch block below handles it.
            Return readFailed
        Catch ex As Exception
            ' Any exception is reported to the user and counted as a failure. State that was
            ' already assigned before the error is not rolled back.
            ChartUtilities.ShowErrorMessage("READING FILE", ex)
            Return True
        End Try
    End Function

End Module
End Namespace
