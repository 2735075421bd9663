#Region "Imports"
Imports LogicNP
Imports System.IO
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D
Imports Selrorio.RW.Evmetra.EE.ReadWriteCsv
Imports System.Math
Imports PartLayout
#End Region

Namespace Selrorio
Partial Public Class Frmmain
    Inherits System.Windows.Forms.Form

#Region "FirstUse"
    'The below variables, methods etc are used to implement FDTD

    Public Sub BootUp(ByVal openFlag As Boolean)
        'this subroutine is called from both load and immediately after a file has been opened but before any components are added.
        Try
            'This subroutine is run on program boot up and each time a new file is opened.
            Dim ee As New Object
            ' Dummy sender and arguments exist only so the menu click handler below can be called
            ' directly.
            Dim e As New EventArgs
            TopLayerFlag = True
            LayerToolStripLabel.Text = "Top"
            partsFrm.LengthTextBox.Text = "0.00254"
            partsFrm.WidthTextBox.Text = "0.00254"
            My.Forms.FilterCalculator.LengthTextBox.Text = "0.00254"
            My.Forms.FilterCalculator.WidthTextBox.Text = "0.00254"
            backColour = System.Drawing.Color.FromArgb(240, 240, 240)
            PictureBox1mode = PictureBoxMode.none
            'On start-up pass the numerical and circuitBoard dimensions to the graphics class
            'in order to carry out the transformation in realtime
            LayoutBoxMain.circuitBoardHeight = circuitBoardHeight
            LayoutBoxMain.circuitBoardWidth = circuitBoardWidth
            LayoutBoxMain.CBHeight = circuitBoardHeight
            LayoutBoxMain.CBWidth = circuitBoardWidth
            ' Must be set before SetUpLayOutScreen, which scales it by zoom to get the display
            ' width. 2 * 251 is 502 pixels at zoom 1.
            visibleBoardArea = 2 * 251
            SetUpLayOutScreen()
            'On start-up retain details of original picture box derounded width and height...
            checkListPictureBoxMinSize = CheckListPictureBox.Size

            'for the default start-up carry out Frequency Sweep
            If ColouredCheckGraphics IsNot Nothing Then ColouredCheckGraphics.Dispose()
            ColouredCheckGraphics = CheckListPictureBox.CreateGraphics()
            'Set the most recent edit part port to the Start / End CheckBox (green / amber dots)
            FrequencySweepToolStripMenuItem_Click(ee, e)
            ' Assigned after the sweep handler has run, so these defaults hold whatever that
            ' handler did to the current part.
            currentpartObject.part.nodeColour1 = connectingCrossesInactive
            currentpartObject.part.nodeColour2 = connectingCrossesInactive
            currentpartObject.part.nodeColour3 = connectingCrossesInactive
            currentpartObject.part.nodeColour4 = connectingCrossesInactive
            currentpartObject.part.orientationVertical = True
            currentpartObject.part.inOutPort = False
            currentpartObject.part.rotation = 1
            currentpartObject.part.drawImage = blankImage
            currentpartObject.part.drawImageFlag = False
            currentpartObject.part.footPrint = ""
            currentpartObject.part.drawStringFont = font1

            'resize the cartesianPictureBox3 to match the currentSize of PictureBox3
            cartesianPictureBox3.Height = PictureBox3.Height
            cartesianPictureBox3.Width = PictureBox3.Width
            'set the PictureBox3 x and y Max and Min values on both graphics and text box
            maxMin.maxFrequency = BoardOperations.ParseFloatOrZero(StopFrequencyTextBox.Text) * 1000000000.0
            maxMin.minFrequency = BoardOperations.ParseFloatOrZero(StartFrequencyTextBox.Text) * 1000000000.0
            maxMin.maxYMag = 0.0F
            maxMin.minYMag = -40.0F
            maxMin.maxYAng = 180.0F
            maxMin.minYAng = -180.0F

            'set flag for first time opening program
            firstSimulationFlag = False
            newFlag = True

            'PictureBox3 is set to Smith Chart by default
            smithFlag = True
            admittanceFlag = False

            'settings which need to be carried out on start-up and each time a new file is opened
            deviceNumber = 0
            componentSweepFlag = False
            Hue = 0
            saturation = 0.5
            intensity = 0.5
            startComponentSweep = 0
            stopComponentSweep = 180
            noOfPointsComponentSweep = 180
            startFrequency = 0
            stopFrequency = 10
            portNumber = 1 'set the port number default to the first port
            NoOfPoints = 40
            SNoOfPOints = CInt(NoOfPoints)
            FDTDNoOfPoints = CInt(NoOfPoints) 'This is a varible which will vary with changes in the time-step.
            loadedFlag = True
            NoOfPointsTextBox.Text = CStr(NoOfPoints)
            StartFrequencyTextBox.Text = CStr(startFrequency)
            StopFrequencyTextBox.Text = CStr(stopFrequency)
            FDTDModeFlag = False
            FDTDToolStripMenuItem2.Checked = FDTDModeFlag

            fdtdAntennaFlag = False
            AntennaModeToolStripMenuItem.Checked = fdtdAntennaFlag

            'Assignment of grid spacing...
            CellSizeX = circuitBoardWidth / fdtdXpoints / 1000
            CellSizeY = circuitBoardHeight / fdtdYpoints / 1000
            CellSizeZ = FDTDzHeight / fdtdZpoints / 1000
            fdtdRunFlag = False
            PictureBox1mode = PictureBoxMode.none
            showConnectedNodesFlag = False
            lineStretchFlag = False
            lineStretchNodeFlag = False
            copperPourFlagTop = False
            copperPourFlagBottom = False
            'As each file is opened the printing offset is set to 10 mm=> Top, 70 mm=> Bottom
            printingOriginOffsetTop.X = 10
            printingOriginOffsetTop.Y = 10
            printingOriginOffsetBottom.X = 70
            printingOriginOffsetBottom.Y = 10
            lumpedTextBoxText = "lumped"
            deviceTextBoxText = "Device 0"
            ' Counter and list are reset together for each board.
            undoCounter = 0
            'Clear the undo redo list....
            undoArraylist.Clear()
            containscopperPourFlag = False
            containscopperPourFlagTop = False
            containsCopperPourFlagBottom = False
            ' The top pour becomes the current one, matching TopLayerFlag being set to True above.
            copperPour = copperPourTop
            copperPour.copperColourDrawFlag = CopperPourClass.copperColourDrawFlagEnum.CopperPour
            CopperPourReset()
            copyCut = CopyCutEnum.none
            fdtd.emptyFlag = True
            sweepVariable1 = 10
            sweepVariable2 = 3
            Sweep1ToolStripTextBox.Text = CStr(sweepVariable1)
            Sweep2ToolStripTextBox.Text = CStr(sweepVariable2)
            sweepVariableString = "Freq"
            showMetalFlag = False
            magAngCSVFlag = True
            realImaginaryCSVFlag = False
            logCSVFlag = False
            lossTangentMultiplier = 1000000000
            lossTangentMultiplierString = "GHz"
            smithAdmittanceFlag = True
            SmithToolStripMenuItem.Checked = True
            AdmittanceToolStripMenuItem.Checked = False
            viewPartNumbersFlag = False
            PartNumbersToolStripMenuItem.Checked = False
            ' PerformClick raises each item's Click event, so any flags those handlers set
            ' override the values assigned above.
            RealImaginaryToolStripMenuItem.PerformClick()
            LogPlotToolStripMenuItem.PerformClick()
            ExToolStripMenuItem.PerformClick()
            SParametersToolStripMenuItem.PerformClick()
            SpecificGainCircleToolStripMenuItem.Checked = False
            specificGainFlag = False
            InputStabilityCircleToolStripMenuItem.Checked = False
            inputStabilityCircleFlag = False
            OutputStabilityCircleToolStripMenuItem.Checked = False
            outputStabilityCircleFlag = False
            TRLineFlag = False
            numberOfNodes = 0
            savedFlag = True
            'As each file is opened make sure the via flags are off
            viasFlag = False
            viasMultipleFlag = False
            'as each file is opened set the viasSeparation to 1
            viasSeparation.X = 1
            viasSeparation.Y = 1
            ReadyToolStripStatusLabel.Text = "Ready"
            openAsClipBoardFlag = False
            openAsDeviceFlag = False

            'these lines initialise the arrays and allocate dimensions depending upon...
            'for the first time the program is opened and for each file opened
            If loadedFlag = False Then
                Redim_Farfield(FDTDNoOfPoints, noOfAngles, 2)

                'initialise the arrays which are associated with the electric/magnetic
                'displacement field and auxilliary fields
                fdtd.Initialise_NF_FF_Arrays(NoOfAntennaFrequencies, _sizeOfX, _sizeOfY, _sizeOfZ, loadedFlag)
            End If

            ' Bottom copper pour is filled only on start-up or a new board, not after a file has
            ' been opened.
            If openFlag = False Then
                BoardOperations.FillBottomCopperPour()
            End If

        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("Frmmain BootUp", ex)
        End Try

    End Sub
    'Method of interacting with the Farfield arrays...
    Public Sub Redim_Farfield(ByVal noOfPoints As Integer, ByVal noOfAngles As Integer, ByVal d As Integer)
        '2nd dimension is Ez(0) Hphi(1) Etheta(2) or G-theta;G-phi
        ReDim farfield_D_Theta(noOfPoints, noOfAngles, d)
        ReDim farfield_D_Phi(noOfPoints, noOfAngles, d)

        ' The angle arrays have no frequency-point dimension.
        ReDim farfield_theta(noOfAngles, d)
        ReDim farfield_phi(noOfAngles, d)

        'Redim angular variables associated with the Far field time dependent arrays
        fdtd.CalculateAngles(noOfPoints, noOfAngles)

    End Sub
    ''' <summary>
    ''' Entries are appended in the order 0-9, A-Z, a-z. If the lists start empty, each character's
    ''' position is its index, and a second call appends a second set.
    ''' </summary>
    Private Sub LoadGerberCharacterCounts()
        'Obtains the arrary values of the gerberfile components....
        Try

            Dim numberGerberArrayIndex0 As Integer = numberGerber.Add(numberGerber0)
            Dim numberGerberArrayIndex1 As Integer = numberGerber.Add(numberGerber1)
            Dim numberGerberArrayIndex2 As Integer = numberGerber.Add(numberGerber2)
            Dim numberGerberArrayIndex3 As Integer = numberGerber.Add(numberGerber3)
            Dim numberGerberArrayIndex4 As Integer = numberGerber.Add(numberGerber4)
            Dim numberGerberArrayIndex5 As Integer = numberGerber.Add(numberGerber5)
            Dim numberGerberArrayIndex6 As Integer = numberGerber.Add(numberGerber6)
            Dim numberGerberArrayIndex7 As Integer = numberGerber.Add(numberGerber7)
            Dim numberGerberArrayIndex8 As Integer = numberGerber.Add(numberGerber8)
            Dim numberGerberArrayIndex9 As Integer = numberGerber.Add(numberGerber9)

            Dim upperCaseGerberIndexA As Integer = upperCaseGerber.Add(upperCaseA)
            Dim upperCaseGerberIndexB As Integer = upperCaseGerber.Add(upperCaseB)
            Dim upperCaseGerberIndexC As Integer = upperCaseGerber.Add(upperCaseC)
            Dim upperCaseGerberIndexD As Integer = upperCaseGerber.Add(upperCaseD)
            Dim upperCaseGerberIndexE As Integer = upperCaseGerber.Add(upperCaseE)
            Dim upperCaseGerberIndexF As Integer = upperCaseGerber.Add(upperCaseF)
            Dim upperCaseGerberIndexG As Integer = upperCaseGerber.Add(upperCaseG)
            Dim upperCaseGerberIndexH As Integer = upperCaseGerber.Add(upperCaseH)
            Dim upperCaseGerberIndexI As Integer = upperCaseGerber.Add(upperCaseI)
            Dim upperCaseGerberIndexJ As Integer = upperCaseGerber.Add(upperCaseJ)
            Dim upperCaseGerberIndexK As Integer = upperCaseGerber.Add(upperCaseK)
            Dim upperCaseGerberIndexL As Integer = upperCaseGerber.Add(upperCaseL)
            Dim upperCaseGerberIndexM As Integer = upperCaseGerber.Add(upperCaseM)
            Dim upperCaseGerberIndexN As Integer = upperCaseGerber.Add(upperCaseN)
            Dim upperCaseGerberIndexO As Integer = upperCaseGerber.Add(upperCaseO)
            Dim upperCaseGerberIndexP As Integer = upperCaseGerber.Add(upperCaseP)
            Dim upperCaseGerberIndexQ As Integer = upperCaseGerber.Add(upperCaseQ)
            Dim upperCaseGerberIndexR As Integer = upperCaseGerber.Add(upperCaseR)
            Dim upperCaseGerberIndexS As Integer = upperCaseGerber.Add(upperCaseS)
            Dim upperCaseGerberIndexT As Integer = upperCaseGerber.Add(upperCaseT)
            Dim upperCaseGerberIndexU As Integer = upperCaseGerber.Add(upperCaseU)
            Dim upperCaseGerberIndexV As Integer = upperCaseGerber.Add(upperCaseV)
            Dim upperCaseGerberIndexW As Integer = upperCaseGerber.Add(upperCaseW)
            Dim upperCaseGerberIndexX As Integer = upperCaseGerber.Add(upperCaseX)
            Dim upperCaseGerberIndexY As Integer = upperCaseGerber.Add(upperCaseY)
            Dim upperCaseGerberIndexZ As Integer = upperCaseGerber.Add(upperCaseZ)


            Dim lowerCaseGerberIndex_a As Integer = lowerCaseGerber.Add(lowerCasea)
            Dim lowerCaseGerberIndex_b As Integer = lowerCaseGerber.Add(lowerCaseb)
            Dim lowerCaseGerberIndex_c As Integer = lowerCaseGerber.Add(lowerCasec)
            Dim lowerCaseGerberIndex_d As Integer = lowerCaseGerber.Add(lowerCased)
            Dim lowerCaseGerberIndex_e As Integer = lowerCaseGerber.Add(lowerCasee)
            Dim lowerCaseGerberIndex_f As Integer = lowerCaseGerber.Add(lowerCasef)
            Dim lowerCaseGerberIndex_g As Integer = lowerCaseGerber.Add(lowerCaseg)
            Dim lowerCaseGerberIndex_h As Integer = lowerCaseGerber.Add(lowerCaseh)
            Dim lowerCaseGerberIndex_i As Integer = lowerCaseGerber.Add(lowerCasei)
            Dim lowerCaseGerberIndex_j As Integer = lowerCaseGerber.Add(lowerCasej)
            Dim lowerCaseGerberIndex_k As Integer = lowerCaseGerber.Add(lowerCasek)
            Dim lowerCaseGerberIndex_l As Integer = lowerCaseGerber.Add(lowerCasel)
            Dim lowerCaseGerberIndex_m As Integer = lowerCaseGerber.Add(lowerCasem)
            Dim lowerCaseGerberIndex_n As Integer = lowerCaseGerber.Add(lowerCasen)
            Dim lowerCaseGerberIndex_o As Integer = lowerCaseGerber.Add(lowerCaseo)
            Dim lowerCaseGerberIndex_p As Integer = lowerCaseGerber.Add(lowerCasep)
            Dim lowerCaseGerberIndex_q As Integer = lowerCaseGerber.Add(lowerCaseq)
            Dim lowerCaseGerberIndex_r As Integer = lowerCaseGerber.Add(lowerCaser)
            Dim lowerCaseGerberIndex_s As Integer = lowerCaseGerber.Add(lowerCases)
            Dim lowerCaseGerberIndex_t As Integer = lowerCaseGerber.Add(lowerCaset)
            Dim lowerCaseGerberIndex_u As Integer = lowerCaseGerber.Add(lowerCaseu)
            Dim lowerCaseGerberIndex_v As Integer = lowerCaseGerber.Add(lowerCasev)
            Dim lowerCaseGerberIndex_w As Integer = lowerCaseGerber.Add(lowerCasew)
            Dim lowerCaseGerberIndex_x As Integer = lowerCaseGerber.Add(lowerCasex)
            Dim lowerCaseGerberIndex_y As Integer = lowerCaseGerber.Add(lowerCasey)
            Dim lowerCaseGerberIndex_z As Integer = lowerCaseGerber.Add(lowerCasez)

        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("Frmmain LoadGerberCharacterCounts", ex)
        End Try


    End Sub

#End Region

#Region "Force Layout of Componets onto PictureBox1 and only paint when size has changed"
    'this is necessary as both PictureBox1 and PictureBox3 have their size changed every
    'time the frmMain window actual size changes

    Public Sub SetUpLayOutScreen()
        'This subroutine sets the picturebox width and height to that of the Panel1 and then...
        'sets the circuitboard dimensions...
        Try
            Dim circuitBoardRectangle As Rectangle
            Dim screenWidth As Integer
            Dim screenHeight As Integer
            Dim displayWidth As Single
            'To aid productivity greater screen resolutions are essentially highly desirable.
            'PictureBox1 which needs to draw more screen entities...
            'Laptop screen resoultion 1366 X 768
            screenWidth = Screen.PrimaryScreen.Bounds.Width
            screenHeight = Screen.PrimaryScreen.Bounds.Height
            'Generic screenWidth/screenHeight retio...
            screenWidthRatio = screenWidth / 1366
            screenHeightRatio = screenHeight / 768
            'Set the pictureBox1 length...used??
            picBoxSize.Width = CInt(800 * LayoutBoxMain.zoom)
            picBoxSize.Height = picBoxSize.Width
            displayWidth = visibleBoardArea * LayoutBoxMain.zoom
            If picBoxSize.Width < Panel1.Width Then
                picBoxSize.Width = Panel1.Width
                picBoxSize.Height = Panel1.Width
            End If

            'resize the circuitBoard graphic
            'The circuitBoard in its normal state is displayed in 800 pixels,
            'which is displayed at 25 mm
            pixelScale = 25 / circuitBoardWidth
            'Reduce the board size...proportion of the pictureBoxSize
            If circuitBoardHeight > circuitBoardWidth Then
                LayoutBoxMain.picBoxSizetoBoard = displayWidth / circuitBoardHeight
                LayoutBoxMain.graphicScale = circuitBoardWidth / (circuitBoardHeight + 40)
                xScale = circuitBoardHeight / displayWidth
                yScale = xScale
            Else
                LayoutBoxMain.picBoxSizetoBoard = displayWidth / circuitBoardWidth
                LayoutBoxMain.graphicScale = circuitBoardHeight / (circuitBoardWidth + 40)
                xScale = circuitBoardWidth / displayWidth
                yScale = xScale
            End If

            'Layout the screens...
            PictureBox1.Size = picBoxSize
            ' Graphics from CreateGraphics draws straight to the screen, and anything drawn
            ' through it is lost when the control repaints.
            If PicBoxMain IsNot Nothing Then PicBoxMain.Dispose()
            PicBoxMain = PictureBox1.CreateGraphics()
            PicBoxMain.Clear(boardBrush.Color)
            'The section below provides for a more central part
            If PlotPicturebox IsNot Nothing Then PlotPicturebox.Dispose()
            PlotPicturebox = PictureBox3.CreateGraphics()
            ' Half of each Maximum starts the scrolled view near the middle of the enlarged
            ' picture box.
            Panel1.VerticalScroll.Value = CInt(Panel1.VerticalScroll.Maximum / 2)
            Panel1.HorizontalScroll.Value = CInt(Panel1.HorizontalScroll.Maximum / 2)
            Panel1.PerformLayout()
            'boardFrame exactly matches the vertical and horizontal sides of the border
            LayoutBoxMain.centerOfPicBoxX = CSng(PictureBox1.Width / 2)
            LayoutBoxMain.centerOfPicBoxY = CSng(PictureBox1.Height / 2)
            ' Centres the board in PictureBox1. With an 800-wide box and a 251-wide board, X is
            ' 400 - 125.5 = 274.5, which the implicit conversion to Integer rounds to even, giving
            ' 274.
            circuitBoardRectangle.X = LayoutBoxMain.centerOfPicBoxX - ((circuitBoardWidth / xScale) / 2)
            circuitBoardRectangle.Y = LayoutBoxMain.centerOfPicBoxY - ((circuitBoardHeight / yScale) / 2)
            circuitBoardRectangle.Width = CInt(circuitBoardWidth / xScale)
            circuitBoardRectangle.Height = CInt(circuitBoardHeight / yScale)
            LayoutBoxMain.boardRectangle = circuitBoardRectangle
            'if you resize the Form then RefreshAllView is called which calls PaintPicture and PlotPictureBox...
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("Frmmain SetUpLayOutScreen", ex)
        End Try

    End Sub


#End Region

    Private Sub CopperPourMouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseDown
        Dim objectTwo As RectangleF
        Try
            mouseDownFlag = True
            copperPour.mouseDownFlag = True
            ' The probe handed to CollisionDetect is a zero-area rectangle at the click position.
            objectTwo.X = e.X
            objectTwo.Y = e.Y
            objectTwo.Width = 0
            objectTwo.Height = 0
            'Identify the easiest to reach copperPour....
            copperPour.index = copperPour.CollisionDetect(objectTwo)
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("Frmmain CopperPourMouseDown", ex)
        End Try

    End Sub


    Private Sub PictureBox1MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.MouseEnter
        Try
            mouseInPictureBox1Flag = True
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("Frmmain PictureBox1MouseEnter", ex)
        End Try

    End Sub

#Region "ABC Perimeter Antenna"
    ''' <summary>
    ''' Works out the centre cell indices ci, cj and ck and the box around them, with each bound
    ''' limited to 1 through size minus 1. It reads CellSizeX, CellSizeY and CellSizeZ, so BootUp
    ''' must have set them first.
    ''' </summary>
    Public Sub CalculateBorder(ByVal FDTDAntennaCenter As FdtdAntennaCenterData, ByVal PML_Depth As Integer)
        'This subroutine calculates the perimeter (border) of the enclosed antenna...
        ci = FDTDAntennaCenter.x / CellSizeX / 1000 + portdxLeft + PML_Depth + FDTDmarginX
        cj = FDTDAntennaCenter.y / CellSizeY / 1000 + portdyTop + PML_Depth + FDTDmarginY
        ' With CellSizeZ still as set in BootUp, FDTDzHeight / CellSizeZ / 1000 equals
        ' fdtdZpoints, so the z centre sits that many cells above the scaled z position plus
        ' PML_Depth and FDTDmarginZ.
        ck = FDTDAntennaCenter.z / CellSizeZ / 1000 + PML_Depth + FDTDzHeight / CellSizeZ / 1000 + FDTDmarginZ

        ' Depth is half of borderX, so borderX 10 gives 5 and borderX 5 gives 2 after rounding.
        antenna.Depth = CInt(borderX / 2)

        ' CInt rounds halves to even, so 49.5 becomes 50 and 50.5 also becomes 50. The box spans
        ' borderX cells either side of the centre and is clamped to 1 through _sizeOfX - 1.
        antenna.Start_i = CInt(ci - borderX)
        If antenna.Start_i < 1 Then antenna.Start_i = 1
        antenna.End_i = CInt(ci + borderX)
        If antenna.End_i > _sizeOfX - 1 Then antenna.End_i = _sizeOfX - 1

        antenna.Start_j = CInt(cj - borderY)
        If antenna.Start_j < 1 Then antenna.Start_j = 1
        antenna.End_j = CInt(cj + borderY)
        If antenna.End_j > _sizeOfY - 1 Then antenna.End_j = _sizeOfY - 1

        antenna.Start_k = CInt(ck - borderZ)
        If antenna.Start_k < 1 Then antenna.Start_k = 1
        antenna.End_k = CInt(ck + borderZ)
        If antenna.End_k > _sizeOfZ - 1 Then antenna.End_k = _sizeOfZ - 1
    End Sub

    ''' <summary>
    ''' Moves the antenna centre to a mouse position and recomputes the box. Only x and y change, so
    ''' z keeps its last value, and origin is saved in oldOrigin first.
    ''' </summary>
    Public Sub MoveAntennaOrigingAndPerimeter(ByVal mouseX As Integer, ByVal mouseY As Integer)
        oldOrigin = origin
        ' Mouse Y is measured from the top, so it is flipped to count from the bottom of
        ' PictureBox1 before conversion.
        FDTDAntennaCenter.x = convertMouseToBoardPositionX(mouseX) / 10
        FDTDAntennaCenter.y = convertMouseToBoardPositionY(PictureBox1.Height - mouseY) / 10
        ' Without PML the depth passed is 0, so the centre and box use only the port offsets and
        ' margins.
        If FDTDPMLFlag Then
            CalculateBorder(FDTDAntennaCenter, PML_Depth)
        Else
            CalculateBorder(FDTDAntennaCenter, 0)
        End If
    End Sub
#End Region

End Class
End Namespace
