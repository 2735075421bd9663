' Toolbar and window handlers for the main layout form share its fields: the properties and parts
' forms, the part-number pool, LayoutBoxMain's zoom and board size, the cursor mode and the
' simulation stop flag. Several methods convert stored layout coordinates for display. They divide
' by ten and measure Y from the bottom by subtracting it from circuitBoardHeight. Window handlers
' reuse an open form and build a new one only when it was never made or has been disposed. Zoom
' handlers save the scroll position as a fraction, rescale the layout and restore that fraction,
' so the view stays over the same area.
Option Compare Text
Imports System.Math
Imports Microsoft.Win32.Registry
Imports System.Threading.Thread
Imports PartLayout
#If FREEBUILD = 0 Then
Imports LogicNP.CryptoLicensing
#End If
Namespace Selrorio
Partial Public Class Frmmain

    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Copies every displayed field of the given part into the properties form's text boxes. The
    ''' form must already exist: ShowPropertiesWindow creates it, and if it is Nothing the resulting
    ''' exception is caught and reported here. For a 50-unit board with pointY = 250, the Y box
    ''' shows 50 - 250/10 = 25.
    ''' </summary>
    Public Sub FillpartDataWindow(ByVal currentpart As partObjectClass, ByVal pointX As Single, ByVal pointY As Single)
        Try
            propertiesDataForm.TopCopperPourCheckBox.Checked = currentpart.part.topCopperPourFlag
            propertiesDataForm.BottomCopperPourCheckBox.Checked = currentpart.part.bottomCopperPourFlag
            propertiesDataForm.XPosTextBox.Text = PartPlacement.RoundToThousandth(pointX / 10).ToString 'point.x
            propertiesDataForm.YPosTextBox.Text = PartPlacement.RoundToThousandth(circuitBoardHeight - (pointY / 10)).ToString 'point.y
            propertiesDataForm.partNumberTextBox.Text = (currentpart.part.partNumber).ToString
            propertiesDataForm.partTypeTextBox.Text = currentpart.part.partType
            propertiesDataForm.partTypeNumberTextBox.Text = currentpart.part.partTypeNumber.ToString
            propertiesDataForm.NumberOfPortsTextBox.Text = currentpart.part.numberOfPorts.ToString
            propertiesDataForm.Node1TextBox.Text = currentpart.part.node1.ToString
            propertiesDataForm.Node2TextBox.Text = currentpart.part.node2.ToString
            propertiesDataForm.Node3TextBox.Text = currentpart.part.node3.ToString
            propertiesDataForm.Node4TextBox.Text = currentpart.part.node4.ToString
            propertiesDataForm.FootprintTextBox.Text = currentpart.part.footPrint
            If currentpart.part.orientationVertical Then
                propertiesDataForm.OrientationTextBox.Text = "Vertical"
            Else
                propertiesDataForm.OrientationTextBox.Text = "Horizontal"
            End If
            ' Width, length and separation are scaled by 1000 and rounded to three decimals, so
            ' 0.00254 displays as 2.54.
            propertiesDataForm.WidthTextBox.Text = PartPlacement.RoundToThousandth(currentpart.part.width * 1000).ToString 'm converted to mm
            propertiesDataForm.LengthTextBox.Text = PartPlacement.RoundToThousandth(currentpart.part.length * 1000).ToString 'm converted to mm
            propertiesDataForm.ThetaTextBox.Text = currentpart.part.theta.ToString
            propertiesDataForm.SeparationTextBox.Text = PartPlacement.RoundToThousandth(currentpart.part.separation * 1000).ToString 'm converted to mm
            propertiesDataForm.CouplingTextBox.Text = currentpart.part.coupling.ToString
            propertiesDataForm.ZoeTextBox.Text = currentpart.part.zoe.ToString
            propertiesDataForm.ZooTextBox.Text = currentpart.part.zoo.ToString
            propertiesDataForm.ValueTextBox.Text = currentpart.part.Value.ToString
            propertiesDataForm.RCLTextBox.Text = currentpart.part.RCL
            propertiesDataForm.PrefixTextBox.Text = currentpart.part.prefix.ToString
            If currentpart.part.inOutPort = True Then
                propertiesDataForm.InOutPortTextBox.Text = "True"
            Else
                propertiesDataForm.InOutPortTextBox.Text = "False"
            End If
            ' Only element 1 of the portNumber array is shown.
            propertiesDataForm.PortNumberTextBox.Text = currentpart.part.portNumber(1).ToString
            If currentpart.part.printGraphic = True Then
                propertiesDataForm.PrintGraphicTextBox.Text = "True"
            Else
                propertiesDataForm.PrintGraphicTextBox.Text = "False"
            End If
            propertiesDataForm.ArrayListPositionTextBox.Text = currentpart.part.arrayListPosition.ToString
            propertiesDataForm.JunctionConnectionsTextBox.Text = currentpart.part.junctionConnections.ToString
            propertiesDataForm.JunctionHeightTextBox.Text = currentpart.part.junctionHeight.ToString
            propertiesDataForm.RotationTextBox.Text = currentpart.part.rotation.ToString
            propertiesDataForm.ErEffTextBox.Text = currentpart.part.Ereff.ToString()
            propertiesDataForm.ErEffEvenTextBox.Text = currentpart.part.EreffEven.ToString()
            propertiesDataForm.ErEffOddTextBox.Text = currentpart.part.EreffOdd.ToString()
            propertiesDataForm.FileNameTextBox.Text = currentpart.part.fileName
            ' Inner and outer radius exist only on the radialStub object, so they are filled for
            ' radial stubs alone; other parts leave those boxes as they were.
            If currentpart.part.partType = Radial_Stubb Then
                propertiesDataForm.RiTextBox.Text = currentpart.radialStub.InnerRadius.ToString
                propertiesDataForm.RoTextBox.Text = currentpart.radialStub.OuterRadius.ToString
                propertiesDataForm.DesignFrequencyTextBox.Text = currentpart.radialStub.designFrequency.ToString()
            End If
            If currentpart.part.discontinuityModelFlag = True Then
                propertiesDataForm.discontinuityModelFlagTextBox.Text = "True"
            ElseIf currentpart.part.discontinuityModelFlag = False Then
                propertiesDataForm.discontinuityModelFlagTextBox.Text = "False"
            End If
            propertiesDataForm.DesignFrequencyTextBox.Text = currentpart.part.designFrequency.ToString()
            ' Each corner point is divided by ten like the position, but Y is not flipped here, so
            ' these values stay in the stored top-down coordinates.
            propertiesDataForm.Point1TextBox.Text = (currentpart.part.point1.X / 10).ToString + "," + (currentpart.part.point1.Y / 10).ToString  'point1.x
            propertiesDataForm.Point2TextBox.Text = (currentpart.part.point2.X / 10).ToString + "," + (currentpart.part.point2.Y / 10).ToString
            propertiesDataForm.Point3TextBox.Text = (currentpart.part.point3.X / 10).ToString + "," + (currentpart.part.point3.Y / 10).ToString
            propertiesDataForm.Point4TextBox.Text = (currentpart.part.point4.X / 10).ToString + "," + (currentpart.part.point4.Y / 10).ToString
            If currentpart.part.diagonalOrTaperFlag = True Then
                propertiesDataForm.DiagonalOrTaperTextBox.Text = "True"
            ElseIf currentpart.part.diagonalOrTaperFlag = False Then
                propertiesDataForm.DiagonalOrTaperTextBox.Text = "False"
            End If
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("Error in part data window. ", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Allocates the next part number into partNumber, using unusedNumber as a pool that always
    ''' keeps at least one spare candidate. Trace from an empty pool with partNumber = 5: it becomes
    ''' 6, and the pool becomes [7]. On the next call the count is 1, so 8 is added, 7 is taken and
    ''' the pool is left as [8]. When the count is above 1, nothing is sorted before index 0 is
    ''' read, so the list must already be sorted for the smallest free number to be chosen.
    ''' </summary>
    Public Sub FindNextNumber()
        Try
            If unusedNumber.Count = 0 Then
                partNumber += 1
                nextpartNumber = partNumber + 1
                unusedNumber.Add(nextpartNumber)
            Else
                If unusedNumber.Count = 1 Then
                    nextpartNumber += 1
                    unusedNumber.Add(nextpartNumber)
                    unusedNumber.Sort()
                End If
                ' The smallest pooled number becomes the part number and is then removed so it
                ' cannot be handed out twice.
                partNumber = CInt(unusedNumber(0))
                unusedNumber.Remove(partNumber)
                unusedNumber.Sort()
            End If
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("Problem Finding Next Part Number. ", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the parts form without modal blocking. Closing a modeless form disposes it, so a
    ''' disposed instance is replaced before Show.
    ''' </summary>
    Private Sub ShowPartsWindow(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewpartToolStripButton.Click
        Try
            If IsNothing(partsFrm) = False Then
                If partsFrm.IsDisposed Then
                    partsFrm = New partsForm
                End If
            Else
                partsFrm = New partsForm
            End If
            ' Activate and BringToFront bring an already open form forward instead of leaving it
            ' behind the main window.
            partsFrm.Show()
            partsFrm.Activate()
            partsFrm.BringToFront()
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("Problem Displaying New Part Option. ", ex)
        End Try
    End Sub

    Private Sub ZoomInClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZoomPlusToolStripButton.Click
        ' scrollMaximum holds the scroll ranges from before the zoom; ScrollVal holds the current
        ' position as a fraction of those ranges.
        Dim scrollMaximum As Point
        Dim ScrollVal As PointF

        Try

            ' calculate percent of the scroll bars
            scrollMaximum.Y = Panel1.VerticalScroll.Maximum
            scrollMaximum.X = Panel1.HorizontalScroll.Maximum

            ' AutoScrollPosition reads back as negative offsets, hence Abs. Worked example: -300
            ' against a maximum of 1200 gives 0.25. If a maximum is 0, the ratio is not finite,
            ' and the later CInt conversion fails into the catch.
            ScrollVal.X = Math.Abs(Panel1.AutoScrollPosition.X) / scrollMaximum.X
            ScrollVal.Y = Math.Abs(Panel1.AutoScrollPosition.Y) / scrollMaximum.Y

            ' Zoom and both board dimensions are scaled by the same factor so they stay
            ' proportional. ZoomOutClick divides by the same 1.5, so an in-then-out pair restores
            ' the values up to floating-point rounding.
            LayoutBoxMain.zoom *= 1.5
            LayoutBoxMain.CBHeight *= 1.5
            LayoutBoxMain.CBWidth *= 1.5
            ' SetUpLayOutScreen must run before the scroll position is restored, because it is
            ' what changes the scroll maximums the saved fraction is applied to.
            SetUpLayOutScreen()

            ' The status bar uses the same divide-by-ten and Y-flip conversion as the properties
            ' window.
            PositionToolStripStatusLabel.Text = "Posn: X: " + PartPlacement.RoundToThousandth(currentpartObject.part.positionX / 10).ToString + " Y: " + PartPlacement.RoundToThousandth(Frmmain.circuitBoardHeight - (currentpartObject.part.positionY / 10)).ToString + " Zoom: " + LayoutBoxMain.zoom.ToString

            ' Applies the saved fraction to the new maximum. In the example, a maximum grown to
            ' 1800 gives 0.25 × 1800 = 450, which keeps the same region in view.
            Panel1.AutoScrollPosition = New Point(CInt(Panel1.HorizontalScroll.Maximum * ScrollVal.X), CInt(Panel1.VerticalScroll.Maximum * ScrollVal.Y))

            PictureBox1.Refresh()

        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("Zoom Out Error.", ex)
        End Try
    End Sub

    Private Sub ZoomOutClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZoomMinusToolStripButton.Click
        Dim scrollMaximum As Point
        Dim ScrollVal As PointF

        Try

            ' calculate percent of the scroll bars
            scrollMaximum.Y = Panel1.VerticalScroll.Maximum
            scrollMaximum.X = Panel1.HorizontalScroll.Maximum

            ' Same fraction capture as ZoomInClick, taken before the layout shrinks.
            ScrollVal.X = Math.Abs(Panel1.AutoScrollPosition.X) / scrollMaximum.X
            ScrollVal.Y = Math.Abs(Panel1.AutoScrollPosition.Y) / scrollMaximum.Y

            ' Inverse of the zoom-in step. Keeping zoom, CBHeight and CBWidth changed together
            ' preserves their ratio.
            LayoutBoxMain.zoom /= 1.5
            LayoutBoxMain.CBHeight /= 1.5
            LayoutBoxMain.CBWidth /= 1.5
            SetUpLayOutScreen()

            PositionToolStripStatusLabel.Text = "Posn: X: " + PartPlacement.RoundToThousandth(currentpartObject.part.positionX / 10).ToString + " Y: " + PartPlacement.RoundToThousandth(Frmmain.circuitBoardHeight - (currentpartObject.part.positionY / 10)).ToString + " Zoom: " + LayoutBoxMain.zoom.ToString
            Panel1.AutoScrollPosition = New Point(CInt(Panel1.HorizontalScroll.Maximum * ScrollVal.X), CInt(Panel1.VerticalScroll.Maximum * ScrollVal.Y))

            PictureBox1.Refresh()
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("Zoom Out Error.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Turns the layout cursor on and keeps the menu's On/Off check items in step with the toolbar.
    ''' Copy/cut mode is set to paste.
    ''' </summary>
    Private Sub CursorOnClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CursorOnToolStripButton.Click
        Try
            LayoutBoxMain.picboxCursor = True
            OffToolStripMenuItem1.Checked = False
            OnToolStripMenuItem1.Checked = True
            cursorMode = cursorType.CursorOn
            copyCut = CopyCutEnum.paste
            ' Refresh repaints the picture box so the cursor change shows at once.
            PictureBox1.Refresh()
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("Cannot Perform Cursor On. ", ex)
        End Try
    End Sub

    Private Sub CursorOffClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CursorOffToolStripButton.Click
        Try
            LayoutBoxMain.picboxCursor = False
            OffToolStripMenuItem1.Checked = True
            OnToolStripMenuItem1.Checked = False
            cursorMode = cursorType.CursorOff
            copyCut = CopyCutEnum.none
            ' The cursor offset is cleared so the next Cursor On starts without a leftover
            ' displacement.
            cursorOffset.X = 0 : cursorOffset.Y = 0
            PictureBox1.Refresh()
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("Cannot Peform Cursor Off. ", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same reuse-or-recreate pattern as ShowPartsWindow, applied to the properties form that
    ''' FillpartDataWindow writes into.
    ''' </summary>
    Private Sub ShowPropertiesWindow(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PropertiesToolStripButton.Click
        Try
            If IsNothing(propertiesDataForm) = False Then
                If propertiesDataForm.IsDisposed Then
                    propertiesDataForm = New PropertiesData
                End If
            Else
                propertiesDataForm = New PropertiesData
            End If
            propertiesDataForm.Show()
            propertiesDataForm.Activate()
            propertiesDataForm.BringToFront()
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("Problem Displaying the Properties Data Form. ", ex)
        End Try
    End Sub

    Private Sub StopSimulationClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StopToolStripButton.Click
        Try
            ' Sets the shared stop flag; this handler only signals and does not wait for the
            ' simulation to end.
            stopSimulation = True
            ' The display total is set to the count already reached, so the display counter is at
            ' its total when the simulation next compares them.
            fdtd.displayCounterTotal = fdtd.displayCounter
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("Problem Executing Stop Button. ", ex)
        End Try
    End Sub


    ''' <summary>
    ''' Builds a plain-text summary of memory use, grid size and FDTD settings and writes it to
    ''' MessageRichTextBox, replacing any earlier text.
    ''' </summary>
    Public Sub DisplayFDTDData()
        Dim mySize As Integer
        Dim totalMemory As Long
        Dim message As String

        ' The cell count is the product of the three grid sizes, held in an Integer. A product
        ' past Integer.MaxValue raises OverflowException, and this method has no Try block to
        ' catch it.
        mySize = _sizeOfX * _sizeOfY * _sizeOfZ
        ' GetTotalMemory(False) returns the bytes currently counted as allocated without forcing a
        ' collection; dividing by 1024 × 1024 gives megabytes, and CLng rounds to a whole number.
        totalMemory = CLng(System.GC.GetTotalMemory(False) / (1024 * 1024)) ' convert to MB

        message = "Total Memory Used (MB): " + totalMemory.ToString + " " _
        + " Number of Cells: " + mySize.ToString + vbCrLf

        message = message + " FDTD Board Parameters --->>  " + vbTab + "Dielectric Constant: " + Permittivity.ToString + vbTab _
        + "Height Above Circuit Board: " + boardThickness.ToString + vbTab + "Radiation Boundary:" + CharacteristicImpedance.ToString _
                                                    + vbCrLf

        message = message + " FDTD Cell Parameters --->>  " + vbTab + vbTab + "PML Depth(number of cells)= " _
            + PML_Depth.ToString + vbTab + "FDTD Margin X(number of cells): " + FDTDmarginX.ToString _
            + vbTab + "FDTD Margin Y(number of cells): " + FDTDmarginY.ToString + vbTab + "FDTD Margin Z(number of cells): " _
            + FDTDmarginZ.ToString + vbTab _
            + "Border X: " + borderX.ToString + vbTab + "Border Y: " + borderY.ToString + vbTab _
            + "Border Z: " + borderZ.ToString + vbTab _
            + "FDTD Steps: " + steps.ToString + vbCrLf _
            + " FDTD Timing Parameters -->>  " + vbTab _
            + "Display Steps: " + displayTimeSteps.ToString + vbTab _
            + "Number Of Angles To Display: " + noOfAngles.ToString + vbTab _
            + "Courant Factor: " + courantFactor.ToString + vbCrLf

        message = message + vbTab _
            + "Flood Fill Data Structure Size(#cells x 2): " + _sizeOfX.ToString _
            + vbTab + vbTab + "Gaussian Pulse Offset(cells): " + _sizeOfY.ToString _
            + vbTab + vbTab + "Reset Threshold (cells): " + _sizeOfZ.ToString + vbCrLf

        ' The time step is shown with twelve fixed decimals. The cell sizes are scaled by 1000,
        ' like the part dimensions in FillpartDataWindow.
        message = message + vbTab + vbTab + "_Dt: " + TimeStep.ToString("0.000000000000") _
            + " _dx: " + (CellSizeX * 1000).ToString _
            + " _dy: " + (CellSizeY * 1000).ToString _
            + " _dz: " + (CellSizeZ * 1000).ToString + vbCrLf

        MessageRichTextBox.Text = message
    End Sub

End Class
End Namespace
