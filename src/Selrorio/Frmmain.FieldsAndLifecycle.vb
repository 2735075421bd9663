Option Compare Text
Imports System.IO
Imports PartLayout
Namespace Selrorio
Partial Public Class Frmmain
    Inherits Form

#Region "Class variables"
#Region "Setup Instances"
    ''' <summary>
    ''' One device object serves the whole main window.
    ''' </summary>
    Public multipleDevice As New MultipleDeviceClass
#End Region
    '---------------------------------------------------------------------------------------------------------------------------------
#Region "Forms Instances"
    ''' <summary>
    ''' The child forms are created along with the main window. ClearAllArrays1 checks partsFrm for
    ''' disposal because it can be closed on its own.
    ''' </summary>
    Public partsFrm As New partsForm
    Public propertiesDataForm As New PropertiesData
    Public BoardSizeForm As New BoardSizeForm
    Public SettingsForm As New SettingsForm
    Public footPrintForm As New FootPrintForm
    Public NumberOfAnglesFrm As New NumberOfAnglesFrm
    Public PatchAntennaForm As New PatchAntennaCalculator
    Public fdtd As New FDTDClass
    Public AmpFrm As New AmplifierForm
    Public BiasFrm As New BiasCalculatorForm
    Public NewFileSystem As New NewFileSystem
    Public RectanglePositionForm As New RectanglePositionForm
    Public AntennaFrequenciesForm As New AntennaFrequenciesForm
    Public QfactorFrm As New QFactorForm1
#End Region
    '---------------------------------------------------------------------------------------------------------------------------------
#Region "Port Arrays"
    ''' <summary>
    ''' Each counter is kept beside its list of polar or rectangular S-parameter data.
    ''' </summary>
    Public sArrayListPolar As New ArrayList
    Public sArrayListRect As New ArrayList
    Public sArrayListPolarCounter As Integer = 0
    Public sArrayListRectCounter As Integer = 0

#End Region

#Region "Part data arrays"
    Public partsArray As New ArrayList
#End Region
#Region "Workspace Variables"

    Public cartesianPictureBox3 As New CartesianPlot

#End Region

#Region "Pens and brushes"
    'Pen object defined to be used to draw a line trough points and paintbrush objects
    Public bs11 As New Pen(Color.Blue, 2)
    Public bs21 As New Pen(Color.Red, 2)
    Public bs12 As New Pen(Color.SaddleBrown, 2)
    Public bs22 As New Pen(Color.Green, 2)
    Public bs11a As New Pen(Color.LightSkyBlue, 2)
    Public bs21a As New Pen(Color.Orange, 2)
    Public bs12a As New Pen(Color.Magenta, 2)
    Public bs22a As New Pen(Color.DarkSlateBlue, 2)
    ''' <summary>
    ''' Each brush matches the colour of the pen with the same suffix, so markers and lines of one
    ''' trace share a colour.
    ''' </summary>
    Public brushbs11 As New SolidBrush(Color.Blue)
    Public brushbs21 As New SolidBrush(Color.Red)
    Public brushbs12 As New SolidBrush(Color.SaddleBrown)
    Public brushbs22 As New SolidBrush(Color.Green)
    Public brushbs11a As New SolidBrush(Color.LightSkyBlue)
    Public brushbs21a As New SolidBrush(Color.Orange)
    Public brushbs12a As New SolidBrush(Color.Magenta)
    Public brushbs22a As New SolidBrush(Color.DarkSlateBlue)
    ''' <summary>
    ''' Cleared when a new project starts, along with the parts list.
    ''' </summary>
    Public plotBrush As New ArrayList
#End Region

#Region "Component arrays"
    Public lumpedResistorArray As New ArrayList
    Public lumpedCapacitorArray As New ArrayList
    Public lumpedInductorArray As New ArrayList
    Public microStripLArray As New ArrayList
    Public microCoupArray As New ArrayList
    Public radialStubArray As New ArrayList
    Public newComponents As New ArrayList
    Public nodeAnalysisComponents As New ArrayList
    Public microStripLine As New Microstrip
    Public microCoupled As New MicrostripCoupled
    Public openC As New OpenClass
    Public closedC As New ClosedCircuit
    Public port As New MeasurmentPort
    Public radialStub As New RadialStubClass
    Public vias As New ViasClass
    Public diagonalMicrostripline As New DiagonalMicrostripClass
    Public label As New LabelClass
    Public collisionList As New ArrayList
    ''' <summary>
    ''' Node numbering starts at 1, while portNodeCounter starts at 0.
    ''' </summary>
    Public nodeCounter As Integer = 1
    Public listBoxFlag As Boolean = False
    Public mouseDownLeftFlag As Boolean = False
    Public mouseDownFirst As Boolean = True
    Public mouseLeaveFlag As Boolean = False
    Public rotationFlag As Boolean = False
    Public graphicsRotation As Integer = 0
#End Region

#Region "Part images"
    ''' <summary>
    ''' Each symbol has four images: Up, Right made with a clockwise turn, Down upside down, and
    ''' Left made with an anticlockwise turn.
    ''' </summary>
    Public openImageUp As Bitmap = ImageResources.Open
    Public openImageRight As Bitmap = ImageResources.OpenCWRotate
    Public openImageDown As Bitmap = ImageResources.OpenUpsideDown
    Public openImageLeft As Bitmap = ImageResources.OpenCCWRotate
    Public earthImageUp As Bitmap = ImageResources.Earth
    Public earthImageRight As Bitmap = ImageResources.EarthCWRotate
    Public earthImageDown As Bitmap = ImageResources.EarthUpsideDown
    Public earthImageLeft As Bitmap = ImageResources.EarthCCWRotate
    Public portImageUp As Bitmap = ImageResources.Port
    Public portImageRight As Bitmap = ImageResources.PortCWRotate
    Public portImageDown As Bitmap = ImageResources.PortUpsideDown
    Public portImageLeft As Bitmap = ImageResources.PortCCWRotate
    Public LabelImageUp As Bitmap = ImageResources.Label
    Public LabelImageRight As Bitmap = ImageResources.LabelCWRotate
    Public LabelImageDown As Bitmap = ImageResources.LabelUpsideDown
    Public LabelImageLeft As Bitmap = ImageResources.LabelCCWRotate
    Public deviceImageUp As Bitmap = ImageResources.DeviceUp
    Public deviceImageRight As Bitmap = ImageResources.DeviceCWRotate
    Public deviceImageDown As Bitmap = ImageResources.DeviceUpsideDown
    Public deviceImageLeft As Bitmap = ImageResources.DeviceCCWRotate
    Public blankImage As Bitmap = ImageResources.Blank
#End Region

#Region "S parameter declarations"
    ''' <summary>
    ''' VB array bounds are upper indices, so this holds 22 by 6 values.
    ''' </summary>
    Public sParameters(21, 5) As ComplexNumbersModule.ComplexNumber
    ''' <summary>
    ''' Holds 2 by 2 by 2, which is 8 values.
    ''' </summary>
    Public sMaxMin(1, 1, 1) As ComplexNumbersModule.ComplexNumber
    Public ss As New Object
    Public portNodeCounter As Integer = 0
#End Region

#Region "Gerber characters"
    ''' <summary>
    ''' Each row is an {x, y} point on a small grid. x runs from 2 to 9, and y runs from 1 to 10 for
    ''' digits and capitals. Points can revisit earlier ones, as E does at {2, 5}, so one point
    ''' sequence can cover strokes that branch.
    ''' </summary>
    Public numberGerber1(,) As Integer = {{3, 8}, {5, 10}, {5, 1}, {3, 1}, {8, 1}}
    Public numberGerber2(,) As Integer = {{2, 8}, {4, 10}, {6, 10}, {9, 8}, {9, 7}, {3, 1}, {9, 1}}
    Public numberGerber3(,) As Integer = {{2, 9}, {3, 10}, {6, 10}, {8, 8}, {8, 7}, {6, 6}, {4, 5}, {8, 5}, {9, 4}, {9, 2}, {7, 1}, {3, 1}, {2, 2}}
    Public numberGerber4(,) As Integer = {{5, 1}, {5, 10}, {2, 4}, {8, 4}}
    Public numberGerber5(,) As Integer = {{3, 1}, {7, 1}, {8, 2}, {8, 4}, {7, 5}, {3, 5}, {3, 10}, {8, 10}}
    Public numberGerber6(,) As Integer = {{8, 10}, {5, 10}, {3, 5}, {3, 3}, {4, 1}, {7, 1}, {8, 2}, {8, 4}, {7, 5}, {4, 5}, {3, 3}}
    Public numberGerber7(,) As Integer = {{4, 1}, {9, 10}, {3, 10}}
    Public numberGerber8(,) As Integer = {{4, 1}, {7, 1}, {8, 2}, {8, 4}, {7, 5}, {4, 5}, {2, 7}, {2, 9}, {3, 10}, {8, 10}, {9, 9}, {9, 7}, {7, 5}, {4, 5}, {2, 4}, {2, 2}, {4, 1}}
    Public numberGerber9(,) As Integer = {{8, 1}, {8, 9}, {7, 10}, {4, 10}, {4, 10}, {3, 8}, {3, 7}, {4, 5}, {7, 5}, {8, 8}}
    Public numberGerber0(,) As Integer = {{5, 1}, {8, 2}, {8, 8}, {5, 10}, {3, 8}, {3, 2}, {5, 1}}
    Public upperCaseA(,) As Integer = {{2, 1}, {5, 10}, {9, 1}, {7, 5}, {4, 5}}
    Public upperCaseB(,) As Integer = {{2, 1}, {2, 10}, {7, 10}, {8, 9}, {8, 7}, {5, 5}, {2, 5}, {5, 5}, {8, 4}, {8, 2}, {7, 1}, {2, 1}}
    Public upperCaseC(,) As Integer = {{8, 2}, {7, 1}, {4, 1}, {2, 2}, {2, 9}, {3, 10}, {7, 10}, {8, 9}}
    Public upperCaseD(,) As Integer = {{2, 1}, {2, 10}, {6, 10}, {8, 7}, {8, 3}, {6, 1}, {2, 1}}
    Public upperCaseE(,) As Integer = {{9, 1}, {2, 1}, {2, 5}, {5, 5}, {2, 5}, {2, 10}, {8, 10}}
    Public upperCaseF(,) As Integer = {{2, 1}, {2, 5}, {5, 5}, {2, 5}, {2, 10}, {8, 10}}
    Public upperCaseG(,) As Integer = {{8, 10}, {4, 10}, {2, 8}, {2, 2}, {3, 1}, {6, 1}, {8, 2}, {8, 4}, {7, 4}, {9, 4}, {8, 4}, {8, 1}}
    Public upperCaseH(,) As Integer = {{2, 1}, {2, 10}, {2, 5}, {8, 5}, {8, 10}, {8, 10}, {8, 1}}
    Public upperCaseI(,) As Integer = {{4, 1}, {7, 1}, {5, 1}, {5, 10}, {4, 10}, {7, 10}}
    Public upperCaseJ(,) As Integer = {{2, 2}, {3, 1}, {4, 1}, {5, 2}, {5, 10}, {4, 10}, {7, 10}}
    Public upperCaseK(,) As Integer = {{2, 1}, {2, 10}, {2, 5}, {8, 10}, {2, 5}, {8, 1}}
    Public upperCaseL(,) As Integer = {{8, 1}, {2, 1}, {2, 10}}
    Public upperCaseM(,) As Integer = {{2, 1}, {2, 10}, {5, 5}, {8, 10}, {8, 1}}
    Public upperCaseN(,) As Integer = {{2, 1}, {2, 10}, {8, 1}, {8, 10}}
    Public upperCaseO(,) As Integer = {{5, 1}, {4, 1}, {3, 2}, {3, 8}, {4, 10}, {6, 10}, {7, 8}, {7, 2}, {6, 1}, {5, 1}}
    Public upperCaseP(,) As Integer = {{2, 1}, {2, 10}, {4, 10}, {9, 9}, {9, 7}, {6, 5}, {2, 5}}
    Public upperCaseQ(,) As Integer = {{8, 2}, {6, 1}, {4, 1}, {2, 2}, {2, 8}, {4, 10}, {6, 10}, {8, 8}, {8, 2}, {9, 1}, {7, 3}}
    Public upperCaseR(,) As Integer = {{2, 1}, {2, 10}, {6, 10}, {8, 8}, {8, 6}, {7, 5}, {2, 5}, {9, 1}}
    Public upperCaseS(,) As Integer = {{2, 1}, {8, 1}, {9, 2}, {9, 4}, {8, 5}, {4, 6}, {2, 8}, {4, 10}, {8, 10}}
    Public upperCaseT(,) As Integer = {{5, 1}, {5, 10}, {2, 10}, {8, 10}}
    Public upperCaseU(,) As Integer = {{2, 10}, {2, 3}, {5, 1}, {8, 3}, {8, 10}}
    Public upperCaseV(,) As Integer = {{2, 10}, {5, 1}, {8, 10}}
    Public upperCaseW(,) As Integer = {{2, 10}, {2, 1}, {5, 5}, {8, 1}, {8, 10}}
    Public upperCaseX(,) As Integer = {{2, 1}, {8, 10}, {5, 5}, {2, 10}, {8, 1}}
    Public upperCaseY(,) As Integer = {{2, 1}, {8, 10}, {5, 5}, {2, 10}}
    Public upperCaseZ(,) As Integer = {{8, 1}, {2, 1}, {8, 10}, {2, 10}}
    ''' <summary>
    ''' Lowercase letters stay low on the same grid, with y mostly from 1 to 7.
    ''' </summary>
    Public lowerCasea(,) As Integer = {{9, 1}, {8, 1}, {8, 4}, {4, 4}, {3, 3}, {2, 2}, {3, 1}, {6, 1}, {8, 2}}
    Public lowerCaseb(,) As Integer = {{3, 1}, {3, 7}, {3, 3}, {4, 4}, {6, 4}, {7, 3}, {7, 2}, {6, 1}, {3, 1}}
    Public lowerCasec(,) As Integer = {{6, 1}, {4, 1}, {3, 2}, {3, 4}, {4, 5}, {6, 5}}
    Public lowerCased(,) As Integer = {{7, 1}, {7, 7}, {7, 3}, {6, 4}, {4, 4}, {3, 3}, {3, 1}, {5, 1}, {7, 3}}
    Public lowerCasee(,) As Integer = {{7, 1}, {6, 1}, {4, 2}, {4, 4}, {5, 6}, {7, 6}, {7, 4}, {4, 4}}
    'Contains the polygon corners for painting the lowercase "f" symbol on the form graphics object
    Public lowerCasef(,) As Integer = {{5, 1}, {5, 3}, {4, 3}, {6, 3}, {5, 3}, {5, 7}, {6, 8}, {7, 7}}
    Public lowerCaseg(,) As Integer = {{4, 1}, {6, 1}, {7, 2}, {7, 4}, {6, 6}, {5, 6}, {4, 5}, {4, 4}, {7, 4}}
    Public lowerCaseh(,) As Integer = {{4, 7}, {4, 1}, {4, 3}, {5, 4}, {6, 5}, {7, 4}, {8, 3}, {8, 1}}
    Public lowerCasei(,) As Integer = {{5, 5}, {5, 2}, {6, 1}, {7, 2}}
    Public lowerCasej(,) As Integer = {{5, 5}, {5, 2}, {4, 1}, {3, 2}}
    Public lowerCasek(,) As Integer = {{5, 1}, {5, 6}, {5, 3}, {8, 6}, {5, 3}, {8, 1}}
    Public lowerCasel(,) As Integer = {{5, 1}, {4, 1}, {6, 1}, {5, 1}, {5, 6}, {6, 6}}
    Public lowerCasem(,) As Integer = {{3, 1}, {3, 5}, {3, 3}, {4, 4}, {5, 4}, {6, 3}, {7, 4}, {8, 3}, {9, 1}}
    Public lowerCasen(,) As Integer = {{4, 1}, {4, 4}, {4, 3}, {6, 4}, {8, 3}, {8, 1}}
    Public lowerCaseo(,) As Integer = {{5, 1}, {4, 2}, {3, 3}, {4, 4}, {5, 5}, {6, 4}, {7, 3}, {6, 2}, {5, 1}}
    Public lowerCasep(,) As Integer = {{3, 1}, {3, 5}, {4, 6}, {5, 7}, {6, 6}, {7, 5}, {6, 4}, {5, 3}, {4, 4}, {3, 5}}
    Public lowerCaseq(,) As Integer = {{8, 3}, {5, 1}, {5, 5}, {4, 6}, {3, 7}, {2, 6}, {3, 5}, {4, 4}, {5, 5}}
    Public lowerCaser(,) As Integer = {{4, 1}, {4, 5}, {4, 4}, {5, 5}, {6, 4}, {7, 3}}
    Public lowerCases(,) As Integer = {{4, 2}, {5, 1}, {6, 2}, {7, 3}, {6, 4}, {5, 5}, {6, 6}, {7, 7}, {8, 6}}
    Public lowerCaset(,) As Integer = {{7, 2}, {6, 1}, {5, 2}, {5, 7}, {5, 5}, {4, 5}, {6, 5}}
    Public lowerCaseu(,) As Integer = {{3, 5}, {3, 3}, {4, 2}, {5, 1}, {6, 2}, {7, 3}, {7, 5}, {7, 2}, {8, 1}}
    Public lowerCasev(,) As Integer = {{2, 5}, {5, 1}, {8, 5}}
    Public lowerCasew(,) As Integer = {{2, 5}, {3, 1}, {5, 3}, {7, 1}, {8, 5}}
    Public lowerCasex(,) As Integer = {{3, 1}, {7, 5}, {5, 3}, {3, 5}, {5, 3}, {7, 1}}
    Public lowerCasey(,) As Integer = {{3, 2}, {4, 1}, {5, 2}, {7, 5}, {5, 3}, {3, 5}}
    Public lowerCasez(,) As Integer = {{3, 5}, {7, 5}, {3, 1}, {7, 1}}
#End Region

#Region "SParameter Data"
    ''' <summary>
    ''' This is declared with Dim, so unlike the fields around it, it is private to the form.
    ''' </summary>
    Dim undoArraylist As New ArrayList
    ''' <summary>
    ''' Bound 11 gives 12 entries, indices 0 to 11, in each of these three buffers.
    ''' </summary>
    Public _complexBuffer(11) As ComplexNumbersModule.ComplexNumber
    Public _complexBufferY(11) As ComplexNumbersModule.ComplexNumber
    Public _sampleBuffer(11) As Single
#End Region
#End Region
#Region "Form events"
    '---------------------------------------------------------------------------------------------------------------------------------------
#Region "Main form initialisation"
    'Constructor for the form
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Start-up: the settings file in the user's folder is read where it exists, the drawing,
    ''' board, substrate and FDTD values get their defaults, and BootUp prepares the empty board.
    ''' Nothing else sets these before a project is opened or a dialog is used.
    ''' </summary>
    Private Sub Frmmain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' Drawing: the board in the footprint editor's canvas colour (BlanchedAlmond, which also
            ' hides crosses), copper, selection and node crosses; outlines on the other layer are black.
            boardBrush = New SolidBrush(Color.BlanchedAlmond)
            copperPen = New Pen(Color.Goldenrod)
            selectedPen = New Pen(Color.Red)
            partOutLineColour = New Pen(Color.Black)
            connectingCrossesInactive = New Pen(Color.Gray)
            connectingCrossesActive = New Pen(Color.Green)
            connectingCrosses = 10
            copperPourGap = 2
            alignmentLinesOffset = 1
            ' A 25 mm board, as SetUpLayOutScreen scales it, with 10 mm of air above it for FDTD.
            circuitBoardWidth = 25
            circuitBoardHeight = 25
            FDTDzHeight = 10
            ' Substrate: FR4 (Er 4.4, loss tangent 0.02 at 1 GHz), 1.6 mm thick, 35 um copper
            ' (resistivity 1.72e-8 ohm m), 50 ohm.
            Permittivity = 4.4
            boardThickness = 1.6
            copperThickness = 0.035
            copperResistance = 0.0000000172
            CharacteristicImpedance = 50
            lossTangent = 0.02
            lossTangentFrequency = 1000000000
            componentSweepfreq = 1000000000
            impedance = 50
            angle = 60
            lumpedFootPrint = "50ohm"
            coupling = 15
            ' FDTD: 0.5 mm cells, PML 8 and margins and borders of 10 cells, ports 10 cells long.
            fdtdXpoints = 50
            fdtdYpoints = 50
            fdtdZpoints = 20
            steps = 1000
            FDTDPMLNo = 8
            PML_Depth = 8
            borderX = 10
            borderY = 10
            borderZ = 10
            FDTDmarginX = 10
            FDTDmarginY = 10
            FDTDmarginZ = 10
            courantFactor = 0.9
            portLength = 10
            wireHeight = 1
            displayTimeSteps = 10
            noOfAngles = 360

            setUpPath = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Selrorio") & Path.DirectorySeparatorChar
            setUpFile = "settings.txt"
            Directory.CreateDirectory(setUpPath)
            If File.Exists(setUpPath & setUpFile) Then
                GerberWriter.LoadSettings(setUpPath, setUpFile)
                ' Windows keeps a form at least its MinimumSize; Mono does not, and a smaller size read
                ' from the file leaves a window it cannot paint.
                Size = New Size(Math.Max(Width, MinimumSize.Width), Math.Max(Height, MinimumSize.Height))
            End If

            LoadGerberCharacterCounts()
            BootUp(False)
            Redim_Farfield(FDTDNoOfPoints, noOfAngles, 2)
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("Frmmain Load", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Escape stops a running FDTD simulation (FDTDClass.run) and a paste that waits for a repaint.
    ''' </summary>
    Private Sub Frmmain_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            escapeKeyPressedFlag = True
        End If
    End Sub
    '---------------------------------------------------------------------------------------------------------------------------------------
#End Region

    '----------------------------------------------------------------------------------------------------------------------------------------------
#Region "New Project Click Event "
    ''' <summary>
    ''' A reset happens in two cases: when the board is marked saved, or when the user answers No to
    ''' the save question. A Yes answer returns with the board unchanged, and this handler does no
    ''' saving itself.
    ''' </summary>
    Public Sub NewToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewToolStripButton.Click
        Try
            'Flags if the project has ever been saved

            'If the board has not been saved in any shape way or form ask the user if he wants to save the previous workspaces before exiting
            If savedFlag = False Then

                'Check if they want to save the current board
                If MessageBox.Show(initialisingVariables.saveBoardQuestion, initialisingVariables.saveBoardErrorTitle, MessageBoxButtons.YesNo) = DialogResult.No Then
                    '---------------------------------------------------------------------------------------------------------------------------------
                    '----------- Clear all arrays -------------------------------------------------------------------------------------------------------
                    '---------------------------------------------------------------------------------------------------------------------------------

                    ClearAllArrays1(False)

                    SParameterData.Redimention(11, 1, False, False)
                    FDTDSParameterData.Redimention(11, 1, False, False)

                    ' currentpartEmpty is reused for every new project. Anything left in its part,
                    ' pad or device lists would carry into the next board.
                    currentpartEmpty.multipleDevice.partArray.Clear()
                    currentpartEmpty.multipleDevice.padArray.padArrayList.Clear()
                    currentpartEmpty.multipleDevice.deviceArray.Clear()
                    'Reset flag.

                    currentpartObject = currentpartEmpty
                    ' Only this branch resets OpenFlag. The branch taken when the board is saved
                    ' leaves it as it was.
                    OpenFlag = False

                    ' BootUp runs after every list has been cleared, so it starts from an empty
                    ' workspace.
                    BootUp(False)

                    '---------------------------------------------------------------------------------------------------------------------------------
                    '----------- New project initialisation ---------------------------------------------------------------------------------------------------
                    '---------------------------------------------------------------------------------------------------------------------------------
                    newFlag = True

                    ' Every view is repainted so none of them still shows the old board.
                    ' Refreshing PictureBox3 raises PlotCartesian.
                    PictureBox1.Refresh()
                    'Refresh the board view picture box.
                    PictureBox3.Refresh()

                    'Refresh the check list view picture box.
                    CheckListPictureBox.Refresh()
                    SmithPictureBox.Refresh()
                End If
            Else
                '---------------------------------------------------------------------------------------------------------------------------------
                '----------- Clear all arrays -------------------------------------------------------------------------------------------------------
                '---------------------------------------------------------------------------------------------------------------------------------
                ClearAllArrays1(False)

                SParameterData.Redimention(11, 1, False, False)
                FDTDSParameterData.Redimention(11, 1, False, False)

                'Create an empty part object for the device array
                currentpartEmpty.multipleDevice.partArray.Clear()
                currentpartEmpty.multipleDevice.padArray.padArrayList.Clear()
                currentpartEmpty.multipleDevice.deviceArray.Clear()
                'Reset flag.

                currentpartObject = currentpartEmpty

                BootUp(False)

                '---------------------------------------------------------------------------------------------------------------------------------
                '----------- New project initialisation ---------------------------------------------------------------------------------------------------
                '---------------------------------------------------------------------------------------------------------------------------------
                newFlag = True

                PictureBox1.Refresh()
                'Refresh the board view picture box.
                PictureBox3.Refresh()
                'Refresh the check list view picture box.
                CheckListPictureBox.Refresh()
                SmithPictureBox.Refresh()
            End If
        Catch ex As Exception
            ' An exception part way through leaves the reset unfinished. Any step after the
            ' failing one has not run.
            ChartUtilities.ShowErrorMessage(initialisingVariables.newButtonClickError1, ex)

        End Try
    End Sub


#End Region
    '---------------------------------------------------------------------------------------------------------------------------------------
#Region "Clear all arrays "
    '----------------------------------------------------------------------------------------------------------------------------------------------
    'When a new project is opened clear all the arrays and classes already instantiated
    '----------------------------------------------------------------------------------------------------------------------------------------------
    'Parameters
    '----------------------------------------------------------------------------------------------------------------------------------------------
    'True if you do not want to clear the parts array list and the part list box
    'This is used when importing a project.txt file so that the parts array list is not removed but it is called.
    '----------------------------------------------------------------------------------------------------------------------------------------------
    Public Sub ClearAllArrays1(ByVal except As Boolean)
        ' With except True, shared lists, counters and copper pour lists are still cleared. Only
        ' the parts, ports, text and device lists are kept.
        Try
            partNameTextBox.Visible = False


            'Remove all polygon, lines, rectangle, circle, text and port objects from the ArrayLists
            portNumbersArrayList.Clear()
            collisionList.Clear()
            'Clear Lumped component array lists.
            lumpedResistorArray.Clear()
            lumpedCapacitorArray.Clear()
            lumpedInductorArray.Clear()
            microStripLArray.Clear()
            microCoupArray.Clear()
            'Clear smith chart array
            boardComponentsTop.Clear()
            'Clear new components array used to add new elments to the analysis.
            newComponents.Clear()
            nodeAnalysisComponents.Clear()
            copperPour.boardArrayList.Clear()
            copperPour.copperArrayList.Clear()
            copperPour.viasArraylist.Clear()
            copperPourTop.boardArrayList.Clear()
            copperPourTop.copperArrayList.Clear()
            copperPourTop.viasArraylist.Clear()
            copperPourBottom.boardArrayList.Clear()
            copperPourBottom.copperArrayList.Clear()
            copperPourBottom.viasArraylist.Clear()
            multipleViasArrayList.Clear()
            NoOfAntennaFrequenciesArrayList.Clear()
            ' The count is set back to zero along with its list, so the two stay in step.
            NoOfAntennaFrequencies = 0
            '------------------------------------------------------------------------------------------------------------------------------------------
            'Clear the parts array list
            '------------------------------------------------------------------------------------------------------------------------------------------
            If except = False Then
                'Clear the text array
                portArrayList.Clear()
                partsArray.Clear()
                partsListBox.Items.Clear()
                plotBrush.Clear()
                textArray.Clear()
                deviceList.Clear()
                ' ReDim (0) leaves one element at index 0, so the array is not empty.
                ReDim portNumbers(0)
                portNodeCounter = 0
                oldPortNodeCounter = 0
                parts.Clear()
                ' The copper pour object itself is cleared here, in addition to its three lists
                ' cleared above.
                copperPour.Clear()
                pNumber = 0
                pNumberOld = 0
                '-------------------------------------------------------------------------------------------------------------------------------------
                'Clear the part manager form array list
                '-------------------------------------------------------------------------------------------------------------------------------------


                If IsNothing(partsFrm) = False Then
                    If partsFrm.IsDisposed = False Then
                        partsFrm.partsListBox.Items.Clear()
                        partsFrm.Refresh()
                    End If
                End If
                'User defined component properties.
                portNodeData.Clear()

            End If
            'clear the array that lists the unused node numbers that can be used
            unUsedNodeNo.Clear()
            unusedNumber.Clear()
            unusedPortNodeCounterArrayList.Clear()
            ' These numbers start again from zero even when except is True, although the parts
            ' list has been kept.
            partNumber = 0
            nodeNumber = 0
            deviceNumber = 0
            cursorOffset.X = 0
            cursorOffset.Y = 0

        Catch ex As Exception
            ' A failure stops the clearing at that point, and any lists after it keep their data.
            ChartUtilities.ShowErrorMessage(initialisingVariables.newButtonClickError2, ex)
        End Try
    End Sub
#End Region
#Region "Cartisian Plot of the SPar data Click Event"
    '----------------------------------------------------------------------------------------------------------------------------------------------
    'Cartisian Plot of the SPar data
    '----------------------------------------------------------------------------------------------------------------------------------------------
    Public Sub PlotCartesian(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox3.Paint
        Try


            ' The plot takes the picture box size on every paint, so it follows any resizing of
            ' the window.
            cartesianPictureBox3.Height = Me.PictureBox3.Height
            cartesianPictureBox3.Width = Me.PictureBox3.Width
            '---------------------------------------------------------------------------------------------------
            'Display either FDTD seperatly or the Swept Frequency Measurments
            '---------------------------------------------------------------------------------------------------
            If (FDTDModeFlag = True) Or (fdtdAntennaFlag = True) Then
                ' Wave display draws the FDTD grid in place of the S-parameter chart.
                If FDTDModeDisplay = SPar_Wave.wave Then
                    fdtd.PlotGrid(e)
                Else
                    cartesianPictureBox3.PlotThePoints(e, FDTDSParameterData, 3)
                End If
            Else
                cartesianPictureBox3.PlotThePoints(e, SParameterData, 3)
            End If
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage(initialisingVariables.plotCartesianError, ex)
        End Try
    End Sub
#End Region
#Region "Plot the image for the electrical design when a part is selected."

    Private Sub PartsListBoxSelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles partsListBox.SelectedIndexChanged
        Try
            Dim current As New partClass
            Dim partNumber As Integer
            Dim partTypeNo As Integer
            ' While partsListBoxDontUpdateFlag is True, changing the selection does nothing here.
            ' This lets code move the list selection without starting a part placement.
            If partsListBoxDontUpdateFlag = False Then
                '-------------------------------------------------------------------------------------------------------------------------------------------
                'Stops editing the property of a part by changing the part number.
                '--------------------------------------------------------------------------------------------------------------------------------------------
                copyCut = CopyCutEnum.none
                rightClickPictureBox1Flag = False
                partNumber = partsListBox.SelectedIndex
                partListBoxSelectedIndex = partNumber
                If partNumber <> -1 Then
                    'When the partTypeList has been populated
                    listBoxString = CStr(partsListBox.SelectedItem)
                    If listBoxString <> "" Then
                        'Gets the part type number from the list box to extract the part object from the array list.
                        partSelected = partsListBox.SelectedIndex
                        Dim x As Integer = 1
                        ' Option Compare Text makes this "M" test case-insensitive, so a lowercase
                        ' "m" also ends the scan. partTypeNo is re-read from the characters before
                        ' the one tested, so it ends up as the number in front of the part name.
                        While Mid(listBoxString, x, 1) <> "M" And x <= listBoxString.Length
                            x = x + 1
                            partTypeNo = CInt(Strings.Left(listBoxString, x - 1))
                        End While
                        'get the part type number.
                        partType = Strings.Right(listBoxString, Len(listBoxString) - 2)
                        'Extract the whole line "1 Microstrip Line" to extract the part number 1
                        LayoutBoxMain.picboxCursor = True

                        'Used to set the part to paste in and place on the board
                        '--------------------------------------------------------------------------------------------------------
                        x = 1
                        ' This is the same scan as above on the same string, so partTypeNo gets
                        ' the same value.
                        While Mid(listBoxString, x, 1) <> "M" And x <= listBoxString.Length
                            x = x + 1
                            partTypeNo = CInt(Strings.Left(listBoxString, x - 1))
                        End While
                    End If
                    partSelected = partNumber 'Part selected via menus.
                    Dim partObject As partObjectClass
                    ' Only the first library entry with a matching type number is taken. If
                    ' nothing matches, currentpartObject keeps the part chosen before, and the
                    ' node and colour resets below are applied to that part.
                    For Each partObject In parts
                        If partObject.part.partTypeNumber = partTypeNo Then
                            ' The new object made here is replaced at once by the result of Clone
                            ' on the next line.
                            currentpartObject = New partObjectClass
                            currentpartObject = partObject.Clone
                            BoardOperations.FillPartsRecursive(currentpartObject, True)
                            'Get the requirerd part.
                            If viasFlag = True Or viasMultipleFlag = True Then
                                ' Both the part and its vias object carry the copper pour flag, so
                                ' whichever one is read later sees the same via mode.
                                currentpartObject.part.copperPourViasFlag = True
                                currentpartObject.vias.copperPourViasFlag = True
                            End If
                            Exit For
                        End If
                    Next 'go through all the parts in the library and get the object that has the part number
                    ' Every node is set back to 0 with the inactive colour, so a part just picked
                    ' from the list starts with no connections.
                    listBoxFlag = False
                    currentpartObject.part.nodeColour1 = connectingCrossesInactive
                    currentpartObject.part.nodeColour2 = connectingCrossesInactive
                    currentpartObject.part.nodeColour3 = connectingCrossesInactive
                    currentpartObject.part.nodeColour4 = connectingCrossesInactive
                    currentpartObject.part.node1 = 0
                    currentpartObject.part.node2 = 0
                    currentpartObject.part.node3 = 0
                    currentpartObject.part.node4 = 0
                    currentpartObject.part.clipBoardCircuitWidth = circuitBoardWidth 'When copy and pasting to updates to the circuitBoardWidth are not made to these copied parts. Mm units
                    currentpartObject.part.clipBoardCircuitHeight = circuitBoardHeight 'When copy and pasting to updates to the circuitBoardHeight are not made to these copied parts. Mm units
                    ' The cursor offset goes back to zero so the new part is not drawn shifted by
                    ' the last part's drag.
                    cursorOffset.X = 0
                    cursorOffset.Y = 0
                    'If statement to say if the part is not constant then do not use the cursor as the picture box will not be used.
                    If partNumber = -1 Then
                        'Turn cursor off
                        cursorMode = cursorType.CursorOff
                        LayoutBoxMain.picboxCursor = False
                    Else
                        'Turn cursor on
                        cursorMode = cursorType.CursorOn
                        LayoutBoxMain.picboxCursor = True
                    End If
                    ' The old discontinuities are cleared before the new part's are set. Reversing
                    ' the two would wipe out the ones just set.
                    ClearDiscontinuities()
                    SetDiscontinuities(currentpartObject)
                    ' These two flags are reset on every selection. That way only a subcircuit,
                    ' set up below, leaves them True.
                    deviceSubCircuitFlag = False
                    openAsClipBoardFlag = False
                    ' A subcircuit is placed through the paste routine. openAsDeviceFlag is True
                    ' only during that call, and afterwards the part stays marked as a clipboard
                    ' subcircuit.
                    If currentpartObject.part.partType = Subcircuitt Then
                        copyCut = CopyCutEnum.paste
                        PasteCounter = 0
                        openAsDeviceFlag = True
                        PasteToolStripButton_Click(sender, e)
                        openAsDeviceFlag = False
                        openAsClipBoardFlag = True
                        deviceSubCircuitFlag = True
                    End If
                    ' The amplifier form is set up again after every selection, so it works from
                    ' the part just chosen.
                    AppAccessors.Forms.Amplifier.AmpInitialise()
                End If
            End If
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage(initialisingVariables.partSelectedError, ex)
        End Try
    End Sub


#End Region

#Region "Form Cloasing Event"
    '---------------------------------------------------------------------------------------------------------------------------------------
    'Form Closing Event 
    '---------------------------------------------------------------------------------------------------------------------------------------
    Private Sub ConfirmSaveOnClose(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Try
            Dim noSaving As Boolean
            If savedFlag = False Then


                ' Yes cancels the close so the board can be saved first. In that case settings are
                ' not written and the license is not released.
                If MessageBox.Show(initialisingVariables.formClosingQuestion, initialisingVariables.formClosingErrorTitle, MessageBoxButtons.YesNo) = DialogResult.Yes Then

                    noSaving = True
                    e.Cancel = True
                End If

            End If
            ' This block runs when the board was already saved, or when the user answered No.
            If noSaving = False Then
                'Try to save board settings
                'New file system class setup to do this
                'Only one instance of the new file system class required therefore only one variable is 
                'required. The reason for this is as the data required to be easily accessed is the settings
                'file location location.
                'Set the filename in anew file system class so that it does not have to asked the next time.
                If File.Exists(setUpPath & setUpFile) Then

                    GerberWriter.SaveSettings(setUpPath, setUpFile)
                Else
                    GerberWriter.SaveSettings(setUpPath, setUpFile)
                    'Save the user defined preferences so that when the form loads the same preferences are loaded.
                End If
                ' The license is released only when this handler has not cancelled the close.
                ReleaseLicense()
            End If

        Catch ex As Exception
            ChartUtilities.ShowErrorMessage(initialisingVariables.closingFormError, ex)
        End Try
    End Sub


#End Region
#End Region
End Class
End Namespace
