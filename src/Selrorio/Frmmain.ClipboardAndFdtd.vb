' Holds the main form's handlers for printing, layout clipboard work and control of the FDTD field
' simulation. Cut and copy reset the shared cursor and selection state. Paste then works out each
' selected item's offset from a reference point, so the group can be placed relative to the
' cursor. InitialiseFDTD builds the simulation from the board's copper pours, parts and ports; the
' FDTD mode toggle, the CPML toggle and both join toggles all lead back to it. The remaining
' handlers set shared flags and keep groups of menu check marks exclusive for the drawing code to
' read.
Option Compare Text

Imports System.Math
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Deployment.Application
Imports PartLayout

Namespace Selrorio
Partial Public Class Frmmain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Pressing Enter in MindBTextBox moves focus to partsListBox, and the key press is suppressed
    ''' so the text box never receives the Enter.
    ''' </summary>
    Private Sub PartsListBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MindBTextBox.KeyDown
        If e.KeyData = Keys.Enter Then
            partsListBox.Select()
            e.SuppressKeyPress = True
        End If
    End Sub

    ''' <summary>
    ''' PrintDocument1's printer settings are handed to the dialog first so it opens on the current
    ''' choice; they are copied back and printing starts only when the user confirms with OK, so
    ''' Cancel leaves the document unchanged.
    ''' </summary>
    Private Sub ShowPrintDialog(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CircuitToolStripMenuItem1.Click
        Try

            PrintDialog1.Document = PrintDocument1 ' As PrintDocument
            PrintDialog1.PrinterSettings = PrintDocument1.PrinterSettings
            PrintDialog1.AllowSomePages = True

            ' Call ShowDialog() on the PrintDialog to get the PrinterSettings.
            If (PrintDialog1.ShowDialog() = Windows.Forms.DialogResult.OK) Then

                ' Set the PrinterSettings of the PrintDocument using the PrinterSettings 
                ' selected on the PrintDialog.
                PrintDocument1.PrinterSettings = PrintDialog1.PrinterSettings
                PrintDocument1.Print()
            End If
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("PrintToolStripMenuItem_Click error: ", ex)

        End Try
    End Sub
    ''' <summary>
    ''' A closed modeless preview window is disposed, so a disposed or missing dialog is replaced by
    ''' a new one before it is reused; an existing live window is only re-pointed at PrintDocument1
    ''' and brought forward.
    ''' </summary>
    Private Sub ShowPrintPreview(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CircuitPreviewToolStripMenuItem1.Click
        Try
            If Not IsNothing(PrintPreviewDialog1) Then
                Select Case PrintPreviewDialog1.IsDisposed
                    Case False
                    Case True
                        PrintPreviewDialog1 = New System.Windows.Forms.PrintPreviewDialog()
                End Select
            Else
                PrintPreviewDialog1 = New System.Windows.Forms.PrintPreviewDialog()
            End If
            PrintPreviewDialog1.Document = PrintDocument1
            ' Show, not ShowDialog, keeps the preview modeless, so the main form stays usable
            ' while it is open.
            PrintPreviewDialog1.Show()
            PrintPreviewDialog1.Activate()
            PrintPreviewDialog1.BringToFront()
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("PrintPreviewToolStripMenuItem1_Click error: ", ex)

        End Try
    End Sub
    ''' <summary>
    ''' Page and printer settings go both ways: the dialog is loaded from PrintDocument1 and writes
    ''' back only on OK, so the preview and print handlers pick up the new layout.
    ''' </summary>
    Private Sub ShowPageSetup(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PageSetupToolStripMenuItem1.Click
        Try

            ' Set up the dialog with the PrintDocument.
            PageSetupDialog1.Document = PrintDocument1 ' As PrintDocument
            PageSetupDialog1.PageSettings = PrintDocument1.DefaultPageSettings
            PageSetupDialog1.PrinterSettings = PrintDocument1.PrinterSettings

            ' Show the dialog. Let the user make adjustments, or cancel.
            If (PageSetupDialog1.ShowDialog() = Windows.Forms.DialogResult.OK) Then
                ' Get the page settings from the dialog.
                PrintDocument1.DefaultPageSettings = PageSetupDialog1.PageSettings
                PrintDocument1.PrinterSettings = PageSetupDialog1.PrinterSettings
            End If
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("CircuitPageSetupToolStripMenuItem11_Click error: ", ex)


        End Try
    End Sub

    ''' <summary>
    ''' The menu item's own Checked state is the only state this toggle changes; nothing else is
    ''' updated here.
    ''' </summary>
    Private Sub ToggleMirror(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MirrorToolStripMenuItem.Click
        MirrorToolStripMenuItem.Checked = Not MirrorToolStripMenuItem.Checked
    End Sub

    Private Sub ToggleNegative(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NegativeToolStripMenuItem.Click
        NegativeToolStripMenuItem.Checked = Not NegativeToolStripMenuItem.Checked

    End Sub

    ''' <summary>
    ''' Both cut and copy set the same cursor, menu and selection state, and they differ only in the
    ''' copyCut value stored. They also reset PasteCounter to 0, so a later paste indexes the first
    ''' item of the new selection.
    ''' </summary>
    Private Sub CutSelection(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CutToolStripButton.Click
        LayoutBoxMain.picboxCursor = False
        Me.OffToolStripMenuItem1.Checked = True
        Me.OnToolStripMenuItem1.Checked = False
        cursorMode = cursorType.CursorOff
        copyCut = CopyCutEnum.cut
        cutCopyFirstClick = True
        PasteCounter = 0

        ' Emptying the part and pad lists drops any earlier selection before the new cut begins,
        ' and the refresh redraws the picture box without it.
        currentpartObject.multipleDevice.partArray.Clear()
        currentpartObject.multipleDevice.padArray.padArrayList.Clear()
        Me.PictureBox1.Refresh()
    End Sub

    ''' <summary>
    ''' Same reset as CutSelection except that copyCut records a copy.
    ''' </summary>
    Private Sub CopySelection(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyToolStripButton.Click
        LayoutBoxMain.picboxCursor = False
        Me.OffToolStripMenuItem1.Checked = True
        Me.OnToolStripMenuItem1.Checked = False
        cursorMode = cursorType.CursorOff
        copyCut = CopyCutEnum.copy
        cutCopyFirstClick = True
        PasteCounter = 0
        currentpartObject.multipleDevice.partArray.Clear()
        currentpartObject.multipleDevice.padArray.padArrayList.Clear()
        Me.PictureBox1.Refresh()

    End Sub

    ''' <summary>
    ''' Prepares a paste. Every item in the selection gets offsets measured from one reference
    ''' point, so the whole group can follow the cursor and keep its shape. Nothing happens when the
    ''' part list is empty, and an exception such as PasteCounter falling outside the list is
    ''' reported through ShowErrorMessage.
    ''' </summary>
    Public Sub PasteToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PasteToolStripButton.Click
        Try
            ' The cursor is switched on at the start and set again at the end of a successful
            ' paste set-up.
            LayoutBoxMain.picboxCursor = True ' temporary turn on cursor to pick up from clipboard 
            deviceSubCircuitFlag = False

            Dim tempData As partObjectClass

            Dim pointF1 As PointF
            Dim k As Integer
            ' paste so make it so can get data back into the original undoObject!
            If openAsDeviceFlag = False And openAsClipBoardFlag = False Then
                currentpartObject = clipBoard.Clone
            End If

            If currentpartObject.multipleDevice.partArray.Count <> 0 Then 'paste from external file
                ' The item at PasteCounter supplies the reference point pointF1 that all offsets
                ' below are measured from.
                tempData = currentpartObject.multipleDevice.partArray.Item(PasteCounter)
                ' put it in as the first selected part
                Dim singlePad As PadClass
                ' A device or antenna with a footprint is anchored at the corner of its first pad
                ' rectangle, and any other part at its own position. A footprint with no pads
                ' makes Item(0) throw, which is caught below.
                If (tempData.part.partType = Devicee Or tempData.part.partType = Antennaa) And tempData.part.footPrintFlag = True Then
                    singlePad = tempData.multipleDevice.padArray.padArrayList.Item(0)
                    pointF1.X = singlePad.rectangle.X
                    pointF1.Y = singlePad.rectangle.Y

                Else
                    pointF1.X = tempData.part.positionX
                    pointF1.Y = tempData.part.positionY

                End If


                For k = 0 To currentpartObject.multipleDevice.partArray.Count - 1 'startoffset calculated wrt
                    tempData = currentpartObject.multipleDevice.partArray.Item(k)
                    If (tempData.part.partType = Devicee Or tempData.part.partType = Antennaa) And tempData.part.footPrintFlag = True Then
                        ' Pad offsets are scaled down by 10 and Y is inverted. For example, with
                        ' reference (100,200) and a pad rectangle at (130,180), rectangleOffset
                        ' becomes ((130-100)/10, (200-180)/10) = (3, 2).
                        For j As Integer = 0 To tempData.multipleDevice.padArray.padArrayList.Count - 1
                            singlePad = tempData.multipleDevice.padArray.padArrayList.Item(j)
                            singlePad.rectangleOffset.X = (singlePad.rectangle.X - pointF1.X) / 10.0!
                            singlePad.rectangleOffset.Y = (pointF1.Y - singlePad.rectangle.Y) / 10.0!
                            singlePad.portNamePosOffset.X = (singlePad.portNamePos.X - pointF1.X) / 10.0!
                            singlePad.portNamePosOffset.Y = (pointF1.Y - singlePad.portNamePos.Y) / 10.0!
                            singlePad.connectionPointOffset.X = (singlePad.connectionPoint.X - pointF1.X) / 10.0!
                            singlePad.connectionPointOffset.Y = (pointF1.Y - singlePad.connectionPoint.Y) / 10.0!
                            singlePad.nodeColour = connectingCrossesInactive
                            ' The pad is written back into its list so the updated offsets are
                            ' kept even if PadClass is a value type and singlePad is a copy.
                            tempData.multipleDevice.padArray.padArrayList.Item(j) = singlePad
                        Next
                    Else
                        ' Other parts keep unscaled offsets with Y not inverted. For example, a
                        ' part at (150,250) with reference (100,200) gets offsetPosition (50,50).
                        ' All four node positions are shifted the same way.
                        tempData.part.offsetPosition.X = (tempData.part.positionX - pointF1.X)
                        tempData.part.offsetPosition.Y = (tempData.part.positionY - pointF1.Y)

                        tempData.part.offsetNodePosition1.X = (tempData.part.nodePosition1.X - pointF1.X)
                        tempData.part.offsetNodePosition1.Y = (tempData.part.nodePosition1.Y - pointF1.Y)
                        tempData.part.offsetNodePosition2.X = (tempData.part.nodePosition2.X - pointF1.X)
                        tempData.part.offsetNodePosition2.Y = (tempData.part.nodePosition2.Y - pointF1.Y)
                        tempData.part.offsetNodePosition3.X = (tempData.part.nodePosition3.X - pointF1.X)
                        tempData.part.offsetNodePosition3.Y = (tempData.part.nodePosition3.Y - pointF1.Y)
                        tempData.part.offsetNodePosition4.X = (tempData.part.nodePosition4.X - pointF1.X)
                        tempData.part.offsetNodePosition4.Y = (tempData.part.nodePosition4.Y - pointF1.Y)

                        ' All node markers are reset to the inactive colour so the pasted group
                        ' does not show live connections.
                        tempData.part.nodeColour1 = connectingCrossesInactive
                        tempData.part.nodeColour2 = connectingCrossesInactive
                        tempData.part.nodeColour3 = connectingCrossesInactive
                        tempData.part.nodeColour4 = connectingCrossesInactive
                    End If
                    ' Storing tempData back keeps the offsets whether the list holds a value or a
                    ' reference.
                    currentpartObject.multipleDevice.partArray.Item(k) = tempData
                Next


                ' A pasted subcircuit also carries copper pour. Every polygon in the copper and
                ' board lists is treated as eight points, indices 0 to 7, and its offset copy is
                ' filled point by point from the matching entry in offsetCopperPour, so both pour
                ' structures need the same number of entries.
                If currentpartObject.part.partType = Subcircuitt Then
                    For j As Integer = 0 To currentpartObject.copperPour.copperArrayList.Count - 1
                        Dim tempOffsetDrawingPoints(7) As PointF
                        Dim tempDrawingPoints(7) As PointF
                        tempDrawingPoints = currentpartObject.copperPour.copperArrayList.Item(j)
                        tempOffsetDrawingPoints = currentpartObject.offsetCopperPour.copperArrayList.Item(j)
                        For i As Integer = 0 To 7
                            ' Pour points use the same unscaled, non-inverted offset as ordinary
                            ' parts. A point at (120,210) with reference (100,200) becomes
                            ' (20,10).
                            tempOffsetDrawingPoints(i).X = tempDrawingPoints(i).X - pointF1.X
                            tempOffsetDrawingPoints(i).Y = tempDrawingPoints(i).Y - pointF1.Y
                        Next
                        currentpartObject.offsetCopperPour.copperArrayList.Item(j) = tempOffsetDrawingPoints
                    Next

                    For j As Integer = 0 To currentpartObject.copperPour.boardArrayList.Count - 1
                        Dim tempOffsetDrawingPoints(7) As PointF
                        Dim tempDrawingPoints(7) As PointF
                        tempDrawingPoints = currentpartObject.copperPour.boardArrayList.Item(j)
                        tempOffsetDrawingPoints = currentpartObject.offsetCopperPour.boardArrayList.Item(j)
                        For i As Integer = 0 To 7
                            tempOffsetDrawingPoints(i).X = tempDrawingPoints(i).X - pointF1.X
                            tempOffsetDrawingPoints(i).Y = tempDrawingPoints(i).Y - pointF1.Y
                        Next
                        currentpartObject.offsetCopperPour.boardArrayList.Item(j) = tempOffsetDrawingPoints
                    Next

                    ' Each via only needs its position offset, stored under the same index in
                    ' offsetCopperPour.viasArraylist.
                    For i As Integer = 0 To currentpartObject.copperPour.viasArraylist.Count - 1 'startoffset calculated wrt
                        tempData = currentpartObject.copperPour.viasArraylist.Item(i)
                        tempData.part.offsetPosition.X = tempData.part.positionX - pointF1.X
                        tempData.part.offsetPosition.Y = tempData.part.positionY - pointF1.Y
                        currentpartObject.offsetCopperPour.viasArraylist.Item(i) = tempData
                    Next
                End If

                ' Only after every offset is filled does the state switch to paste with the cursor
                ' on, so the cursor never moves a group with part of its offsets missing.
                copyCut = CopyCutEnum.paste
                cursorMode = cursorType.CursorOn
                LayoutBoxMain.picboxCursor = True ' temporary turn on cursor to pick up from clipboard 
            End If
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("PasteToolStripButton_Click error: ", ex)

        End Try
    End Sub

    ''' <summary>
    ''' Builds the FDTD simulation from the current board. bodeFlag is cleared during set-up and
    ''' restored only on the path where Initialise returns False; when Initialise returns True,
    ''' bodeFlag stays False and none of the remaining set-up runs.
    ''' </summary>
    Sub InitialiseFDTD()
        Try
            Dim tempBodeFlag As Boolean = bodeFlag
            bodeFlag = False
            ' The far-field arrays are sized from the point count typed in NoOfPointsTextBox, the
            ' number of angles and a fixed third size of 2.
            Redim_Farfield(BoardOperations.ParseIntOrZero(NoOfPointsTextBox.Text), noOfAngles, 2)
            ' The tool strip label follows the antenna flag: antennas are simulated for radiation
            ' and everything else for scattering.
            If fdtdAntennaFlag = True Then
                ScatteringToolStripLabel.Text = "Radiation"
            Else
                ScatteringToolStripLabel.Text = "Scattering"
            End If

            ' PML_Depth is passed here, so a CPML toggle must call this method again for the new
            ' depth to take effect.
            deviceFlag = fdtd.Initialise(FDTDzHeight, boardThickness, circuitBoardWidth, circuitBoardHeight, fdtdXpoints, _
                    fdtdYpoints, fdtdZpoints, copperThickness, PML_Depth, 0.0, Permittivity, 1.0, True, fdtdAntennaFlag, boardComponentsTop)



            ' The rest of the setup runs only when Initialise returns False. The order is:
            ' optional CPML, port count, bottom pour (layer 0), top pour (layer 1), parts, ports,
            ' the joined gaps, and finally node positions.
            If deviceFlag = False Then
                If FDTDPMLFlag = True Then
                    fdtd.Initialise_CPML2() ' cpml - uses PML_depth
                End If
                fdtd.GetTheNumberOfPorts(boardComponentsTop)


                fdtd.AddCopperPour(copperPourBottom.copperArrayList, copperPourBottom.boardArrayList, copperPourBottom.viasArraylist, 0)
                fdtd.AddCopperPour(copperPourTop.copperArrayList, copperPourTop.boardArrayList, copperPourTop.viasArraylist, 1)

                If containscopperPourFlagTop = True Then
                    ' When the top layer has copper pour, parts are added once more with False as
                    ' the second argument before the normal pass with True; the True pass of
                    ' AddParts and AddPorts always runs.
                    fdtd.AddParts(boardComponentsTop, False, fdtdAntennaFlag, 1, 0)
                End If
                fdtd.AddParts(boardComponentsTop, True, fdtdAntennaFlag, 1, 0)
                fdtd.AddPorts(boardComponentsTop, True, fdtdAntennaFlag, 1, 0)
                fdtd.FillInTheGaps()
                fdtd.NodePositions()

                ' showMetalFlag is set only after a full set-up; the FDTD mode toggle clears it
                ' again when the mode is turned off.
                showMetalFlag = True
                bodeFlag = tempBodeFlag
            End If


        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("InitialiseSimulation_Click error: ", ex)

        End Try

    End Sub
    ''' <summary>
    ''' Each tick advances the displayed step and wraps it. With displayCounterTotal 3 the sequence
    ''' is 0,1,2,3,0, so the total itself is shown before the wrap. When stopSimulation is set, the
    ''' timer is disabled, but this tick still advances and redraws once.
    ''' </summary>
    Private Sub AdvanceStepOnTick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Try
            If stopSimulation = True Then
                Timer1.Enabled = False
            End If
            fdtd.displayCounter += 1
            If fdtd.displayCounter > fdtd.displayCounterTotal Then
                fdtd.displayCounter = 0
            End If

            StepToolStripTextBox.Text = CStr(fdtd.displayCounter)
            PictureBox1.Refresh()
            PictureBox3.Refresh()

        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("Timer1_Tick error: ", ex)

        End Try
    End Sub
    ''' <summary>
    ''' The three sweep options each set both axis labels, the button text and sweepVariableString,
    ''' which takes the values "am", "r" or "th".
    ''' </summary>
    Private Sub UseSweepOption1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles XSweepToolStripMenuItem.Click
        Sweep1ToolStripLabel.Text = "X Sweep(am)"
        Sweep2ToolStripLabel.Text = "Y Sweep(r)"
        sweepVariableString = "am"
        SweepToolStripSplitButton.Text = "X Sweep (-am)"

    End Sub
    Private Sub UseSweepOption2(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles YSweepToolStripMenuItem.Click
        Sweep1ToolStripLabel.Text = "Z Sweep(th)"
        Sweep2ToolStripLabel.Text = "Y Sweep(r)"
        sweepVariableString = "r"
        SweepToolStripSplitButton.Text = "Y Sweep (-r)"
    End Sub
    Private Sub UseSweepOption3(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZSweepToolStripMenuItem.Click

        Sweep1ToolStripLabel.Text = "Z Sweep(th)"
        Sweep2ToolStripLabel.Text = "X Sweep(am)"
        sweepVariableString = "th"
        SweepToolStripSplitButton.Text = "Z Sweep (-th)"
    End Sub
    ''' <summary>
    ''' Enter jumps the display straight to the typed step and redraws both views. Text that CInt
    ''' cannot convert throws, and the error is shown through ShowErrorMessage without the counter
    ''' changing.
    ''' </summary>
    Private Sub StepTextBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles StepToolStripTextBox.KeyDown

        Try
            If e.KeyCode = Windows.Forms.Keys.Enter Then
                fdtd.displayCounter = CInt(StepToolStripTextBox.Text)
                PictureBox1.Refresh()
                PictureBox3.Refresh()
                e.SuppressKeyPress = False
            End If
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("StepToolStripTextBox_KeyDown  error: ", ex)

        End Try
    End Sub

    ''' <summary>
    ''' Log and linear plotting form a pair: logPlotFlag holds the choice and exactly one of the two
    ''' menu items is checked.
    ''' </summary>
    Private Sub SetLogPlot(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LogPlotToolStripMenuItem.Click
        logPlotFlag = True
        Me.LogPlotToolStripMenuItem.Checked = True
        Me.LinearPlotToolStripMenuItem.Checked = False
    End Sub

    Private Sub SetLinearPlot(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LinearPlotToolStripMenuItem.Click
        logPlotFlag = False
        Me.LogPlotToolStripMenuItem.Checked = False
        Me.LinearPlotToolStripMenuItem.Checked = True

    End Sub



    ''' <summary>
    ''' Reuses FDTDForm unless it is missing or was disposed when closed, then shows it modeless in
    ''' front, in the same way as the print preview handler.
    ''' </summary>
    Private Sub ShowFdtdForm(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FDTDSettingsToolStripMenuItem.Click
        Try
            If Not IsNothing(My.Forms.FDTDForm) Then
                Select Case My.Forms.FDTDForm.IsDisposed
                    Case False
                    Case True
                        My.Forms.FDTDForm = New FDTDForm
                End Select
            Else
                My.Forms.FDTDForm = New FDTDForm
            End If
            My.Forms.FDTDForm.Show()
            My.Forms.FDTDForm.Activate()
            My.Forms.FDTDForm.BringToFront()
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("FDTDSettingsToolStripMenuItem_Click error: ", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Toggles FDTD mode. Turning it on rebuilds the simulation and then displays its data. Turning
    ''' it off resets the step and scattering labels and clears showMetalFlag. In both cases all
    ''' three picture boxes are redrawn.
    ''' </summary>
    Sub FDTDToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FDTDToolStripMenuItem2.Click
        Try
            FDTDModeFlag = Not FDTDModeFlag
            FDTDToolStripMenuItem2.Checked = FDTDModeFlag

            If FDTDModeFlag = True Then
                'initialise pml here
                InitialiseFDTD()
                DisplayFDTDData()
            Else
                StepToolStripLabel.Text = "Step(0)"
                ScatteringToolStripLabel.Text = "Scattering"
                showMetalFlag = False ' reset antenna flag

            End If

            PictureBox1.Refresh()
            PictureBox3.Refresh()
            SmithPictureBox.Refresh()
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("FDTDToolStripMenuItem2_Click  error: ", ex)

        End Try
    End Sub


    ''' <summary>
    ''' CPML on sets PML_Depth to FDTDPMLNo and off sets it to 0. The simulation is rebuilt here
    ''' whether or not FDTD mode is on, because Initialise reads PML_Depth and only calls
    ''' Initialise_CPML2 while FDTDPMLFlag is set.
    ''' </summary>
    Private Sub ToggleFdtdCpml(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FDTDCPMLToolStripMenuItem.Click
        FDTDPMLFlag = Not FDTDPMLFlag
        FDTDCPMLToolStripMenuItem.Checked = FDTDPMLFlag
        If FDTDCPMLToolStripMenuItem.Checked = True Then
            PML_Depth = FDTDPMLNo
        Else
            PML_Depth = 0
        End If
        InitialiseFDTD() ' initialise pml here
        PictureBox1.Refresh()
    End Sub

    ''' <summary>
    ''' The join flag is changed, then FDTDModeFlag is flipped so that the simulated click flips it
    ''' straight back. If the mode was on, the click rebuilds the simulation with the new joining;
    ''' if it was off, it only resets the labels and leaves the mode off.
    ''' </summary>
    Private Sub ToggleJoinHorizontal(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles JoinHorizontalToolStripMenuItem.Click
        JoinHorizontalFlag = Not JoinHorizontalFlag
        JoinHorizontalToolStripMenuItem.Checked = JoinHorizontalFlag
        'pictureboxes so turn on or off
        FDTDModeFlag = Not FDTDModeFlag '  2 therefore nothing changes
        FDTDToolStripMenuItem2.PerformClick() ' reset simulation
    End Sub

    ''' <summary>
    ''' Same flip-then-click sequence as the horizontal join, so FDTD mode keeps its value and an
    ''' active simulation is rebuilt.
    ''' </summary>
    Private Sub ToggleJoinVertical(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles JoinVerticalToolStripMenuItem.Click
        JoinVerticalFlag = Not JoinVerticalFlag
        JoinVerticalToolStripMenuItem.Checked = JoinVerticalFlag
        'pictureboxes so turn on or off
        FDTDModeFlag = Not FDTDModeFlag '  2 therefore nothing changes
        FDTDToolStripMenuItem2.PerformClick()

    End Sub


#Region "field"
    ''' <summary>
    ''' The six field-component handlers set viewField and check only their own menu item, so
    ''' exactly one of Ex, Ey, Ez, Hx, Hy and Hz is ever ticked.
    ''' </summary>
    Private Sub SetViewFieldEx(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExToolStripMenuItem.Click
        viewField = viewFieldEnum.Ex
        Me.ExToolStripMenuItem.Checked = True
        Me.EyToolStripMenuItem.Checked = False
        Me.EzToolStripMenuItem.Checked = False
        Me.HxToolStripMenuItem.Checked = False
        Me.HyToolStripMenuItem.Checked = False
        Me.HzToolStripMenuItem.Checked = False
    End Sub

    Private Sub SetViewFieldEy(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EyToolStripMenuItem.Click
        viewField = viewFieldEnum.Ey
        Me.ExToolStripMenuItem.Checked = False
        Me.EyToolStripMenuItem.Checked = True
        Me.EzToolStripMenuItem.Checked = False
        Me.HxToolStripMenuItem.Checked = False
        Me.HyToolStripMenuItem.Checked = False
        Me.HzToolStripMenuItem.Checked = False

    End Sub

    Private Sub SetViewFieldEz(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EzToolStripMenuItem.Click
        viewField = viewFieldEnum.Ez

        Me.ExToolStripMenuItem.Checked = False
        Me.EyToolStripMenuItem.Checked = False
        Me.EzToolStripMenuItem.Checked = True
        Me.HxToolStripMenuItem.Checked = False
        Me.HyToolStripMenuItem.Checked = False
        Me.HzToolStripMenuItem.Checked = False

    End Sub
    Private Sub SetViewFieldHx(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HxToolStripMenuItem.Click
        viewField = viewFieldEnum.Hx
        Me.ExToolStripMenuItem.Checked = False
        Me.EyToolStripMenuItem.Checked = False
        Me.EzToolStripMenuItem.Checked = False
        Me.HxToolStripMenuItem.Checked = True
        Me.HyToolStripMenuItem.Checked = False
        Me.HzToolStripMenuItem.Checked = False
    End Sub
    Private Sub SetViewFieldHy(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HyToolStripMenuItem.Click
        viewField = viewFieldEnum.Hy
        Me.ExToolStripMenuItem.Checked = False
        Me.EyToolStripMenuItem.Checked = False
        Me.EzToolStripMenuItem.Checked = False
        Me.HxToolStripMenuItem.Checked = False
        Me.HyToolStripMenuItem.Checked = True
        Me.HzToolStripMenuItem.Checked = False
    End Sub
    Private Sub SetViewFieldHz(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HzToolStripMenuItem.Click
        viewField = viewFieldEnum.Hz

        Me.ExToolStripMenuItem.Checked = False
        Me.EyToolStripMenuItem.Checked = False
        Me.EzToolStripMenuItem.Checked = False
        Me.HxToolStripMenuItem.Checked = False
        Me.HyToolStripMenuItem.Checked = False
        Me.HzToolStripMenuItem.Checked = True
    End Sub
#End Region


#Region "Menu"
    ''' <summary>
    ''' FDTDModeDisplay chooses between S-parameter and wave display, and the two menu items are
    ''' kept as an exclusive pair.
    ''' </summary>
    Private Sub SetSParameterDisplay(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SParametersToolStripMenuItem.Click
        FDTDModeDisplay = SPar_Wave.SParameters
        Me.SParametersToolStripMenuItem.Checked = True
        Me.WaveToolStripMenuItem.Checked = False
    End Sub
    Private Sub SetWaveDisplay(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WaveToolStripMenuItem.Click

        FDTDModeDisplay = SPar_Wave.wave

        Me.SParametersToolStripMenuItem.Checked = False
        Me.WaveToolStripMenuItem.Checked = True

    End Sub

#End Region


End Class


End Namespace
