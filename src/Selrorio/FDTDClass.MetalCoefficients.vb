' Paints one z-layer of the FDTD parts grid and fills the grid arrays that describe metal, sources
' and partly covered cells. ShowMetal colours each occupied cell by its part code, draws the
' board, margin and PML outlines, and adds the optional antenna box and plot cursor. The
' coefficient routines store permittivity and lossy update coefficients per cell.
' AddMicrostripline2 records each cell's covered fraction in metalGrid. AddMetal then reads
' metalGrid and partsGrid to find edge cells and scale their conductivity, so coverage fills come
' before it. A Fourier helper adds each time sample into the shared portIFFTDevice sums.
Option Compare Text
Option Strict On
Option Explicit On
Imports System.math
Imports Selrorio.ComplexNumbersModule
Imports System.Drawing.Drawing2D
Namespace Selrorio
Partial Public Class FDTDClass

    'sizeofX, size of Y, sizeofZ have been declared in frmmain

    'fdtd coefficients

    ' coefficients for H and J components Eqn 10.44...10.48 pg 603


    Public Sub ShowMetal(e As System.Windows.Forms.PaintEventArgs, ByVal boardRectangle As System.Drawing.RectangleF)
        Dim countx As Integer
        Dim county As Integer

        Dim drawRectangle As New RectangleF
        ' The brush starts with the copper colour, and any cell code that the Select below doesn't
        ' list keeps whatever colour the brush last held.
        Dim drawSolidBrush As New SolidBrush(frmMain.copperPen.Color)


        Dim foregroundPen As New Pen(Color.White)

        ' One cell in pixels is the board size divided by the number of cells across the board.
        ' For example, a 400 px wide board with _width / CellSizeX = 100 gives 4 px per cell.
        drawRectangle.Width = boardRectangle.Width / (_width / CellSizeX)
        drawRectangle.Height = boardRectangle.Height / (_height / CellSizeY)

        Dim k As Integer

        ' The text box is used only when it holds a layer index inside the grid. The parsed value
        ' also sets zLevel for the rest of the form.
        Dim parsedLevel As Integer
        If Integer.TryParse(MainForm.ZViewCellToolStripTextBox.Text, parsedLevel) AndAlso parsedLevel >= 0 AndAlso parsedLevel <= partsGrid.GetUpperBound(2) Then zLevel = parsedLevel
        ' If the text box isn't a valid layer, zLevel keeps its previous value, so the last good
        ' layer is drawn again.
        k = zLevel

        For county = 0 To _sizeOfY - 1
            For countx = 0 To _sizeOfX - 1

                ' Negative codes mark empty cells, which are not painted.
                If (partsGrid(countx, county, k) > -1) Then
                    ' Grid index 0 sits left of the board by the margin, PML depth and left port
                    ' offset, so index FDTDmarginX + _CFS_PML_Depth + portdxLeft lands on
                    ' boardRectangle.X. With 5, 8 and 2 cells at 4 px each, index 0 is drawn 60 px
                    ' left of the board.
                    drawRectangle.X = boardRectangle.X - (FDTDmarginX + _CFS_PML_Depth + portdxLeft) * drawRectangle.Width + countx * drawRectangle.Width
                    drawRectangle.Y = boardRectangle.Y - (FDTDmarginY + _CFS_PML_Depth + portdyTop) * drawRectangle.Height + county * drawRectangle.Height


                    ' Code 16 is what AddMetal gives to full-metal cells on an edge, so edge metal
                    ' shows grey and interior metal black.
                    Select Case partsGrid(countx, county, k)
                        Case 0
                            drawSolidBrush.Color = removeMetalPen.Color
                        Case 1
                            drawSolidBrush.Color = Color.Black
                        Case 16
                            drawSolidBrush.Color = Color.Gray
                        Case 2 'measurment
                            drawSolidBrush.Color = measurmentPen.Color
                        Case 3 'source
                            drawSolidBrush.Color = sourcePen.Color
                        Case 4 'via
                            drawSolidBrush.Color = viasPen.Color
                        Case 5 'resistor
                            drawSolidBrush.Color = resistorPen.Color
                        Case 6 'capacitor
                            drawSolidBrush.Color = capacitorPen.Color
                        Case 7 'inductor
                            drawSolidBrush.Color = inductorPen.Color
                        Case 8 'device
                            drawSolidBrush.Color = devicePen.Color
                        Case 9
                            drawSolidBrush.Color = deviceMeasurmentSourceInPen.Color
                        Case 10
                            drawSolidBrush.Color = deviceMeasurmentSourceOutPen.Color
                        Case 11
                            drawSolidBrush.Color = wirePen.Color
                        Case 12
                            drawSolidBrush.Color = deviceMeasurmentSourceOutPen2.Color
                        Case 13
                            drawSolidBrush.Color = eRPen.Color
                        Case 14
                            drawSolidBrush.Color = CPMLPen.Color
                        Case 15 ' S parameters
                            drawSolidBrush.Color = measurmentPen.Color
                    End Select

                    e.Graphics.FillRectangle(drawSolidBrush, drawRectangle)
                End If
            Next
        Next


        ' now draw the port box
        Dim portRectangle As New Rectangle
        ' The first outline is the board itself.
        portRectangle.Width = CInt(boardRectangle.Width)
        portRectangle.Height = CInt(boardRectangle.Height)
        portRectangle.X = CInt(boardRectangle.X)
        portRectangle.Y = CInt(boardRectangle.Y)



        e.Graphics.DrawRectangle(Pens.Black, portRectangle)

        ' The red outline grows the board by the margin and port offsets on each side.
        portRectangle.X = CInt(boardRectangle.X - (FDTDmarginX + portdxLeft) * drawRectangle.Width)
        portRectangle.Y = CInt(boardRectangle.Y - (FDTDmarginY + portdyTop) * drawRectangle.Height)
        portRectangle.Width = CInt((2 * FDTDmarginX + portdxLeft + portdxRight) * drawRectangle.Width + boardRectangle.Width)
        portRectangle.Height = CInt((2 * FDTDmarginY + portdyTop + portdyBottom) * drawRectangle.Height + boardRectangle.Height)
        e.Graphics.DrawRectangle(Pens.Red, portRectangle)

        ' The purple outline adds the PML depth on both sides as well, so it frames the whole
        ' drawn grid.
        portRectangle.X = CInt(boardRectangle.X - (_CFS_PML_Depth + FDTDmarginX + portdxLeft) * drawRectangle.Width)
        portRectangle.Y = CInt(boardRectangle.Y - (_CFS_PML_Depth + FDTDmarginY + portdyTop) * drawRectangle.Height)
        portRectangle.Width = CInt((2 * FDTDmarginX + 2 * _CFS_PML_Depth + portdxLeft + portdxRight) * drawRectangle.Width + boardRectangle.Width)
        portRectangle.Height = CInt((2 * FDTDmarginY + 2 * _CFS_PML_Depth + portdyTop + portdyBottom) * drawRectangle.Height + boardRectangle.Height)
        e.Graphics.DrawRectangle(Pens.Purple, portRectangle)
        Dim linestart As Point
        Dim lineEnd As Point

        If (fdtdAntennaFlag = True) Then


            Dim linex As Single
            Dim liney As Single

            ' The antenna centre is scaled by 10 and converted to picture coordinates, with Y
            ' measured from the bottom of the picture box. The two lines below draw a 50 px cross
            ' at that point.
            liney = MainForm.PictureBox1.Height - LayoutBoxMain.convertBoardToMouseY(FDTDAntennaCenter.y * 10)

            linex = LayoutBoxMain.convertBoardToMouseX(FDTDAntennaCenter.x * 10)
            linestart.X = CInt(linex - 25)
            linestart.Y = CInt(liney)
            lineEnd.X = CInt(linex + 25)
            lineEnd.Y = CInt(liney)
            e.Graphics.DrawLine(Pens.Green, linestart, lineEnd)
            linestart.X = CInt(linex)
            linestart.Y = CInt(liney - 25)
            lineEnd.X = CInt(linex)
            lineEnd.Y = CInt(liney + 25)
            e.Graphics.DrawLine(Pens.Green, linestart, lineEnd)
            drawSolidBrush.Color = Color.Blue

            ' Layers strictly between the antenna's start and end k show only the four sides of
            ' its box. Rows are placed at _sizeOfY - j, mirrored against the parts cells above,
            ' which use the row index directly.
            If (k > antenna.Start_k And k < antenna.End_k) Then
                drawRectangle.Y = boardRectangle.Y - (FDTDmarginY + _CFS_PML_Depth + portdyTop) * drawRectangle.Height + (_sizeOfY - antenna.Start_j) * drawRectangle.Height
                For countx = antenna.Start_i To antenna.End_i
                    drawRectangle.X = boardRectangle.X - (FDTDmarginX + _CFS_PML_Depth + portdxLeft) * drawRectangle.Width + countx * drawRectangle.Width
                    e.Graphics.FillRectangle(drawSolidBrush, drawRectangle)
                Next
                drawRectangle.Y = boardRectangle.Y - (FDTDmarginY + _CFS_PML_Depth + portdyTop) * drawRectangle.Height + (_sizeOfY - antenna.End_j) * drawRectangle.Height
                For countx = antenna.Start_i To antenna.End_i
                    drawRectangle.X = boardRectangle.X - (FDTDmarginX + _CFS_PML_Depth + portdxLeft) * drawRectangle.Width + countx * drawRectangle.Width
                    e.Graphics.FillRectangle(drawSolidBrush, drawRectangle)
                Next
                drawRectangle.X = boardRectangle.X - (FDTDmarginX + _CFS_PML_Depth + portdxLeft) * drawRectangle.Width + antenna.Start_i * drawRectangle.Width
                For county = antenna.Start_j To antenna.End_j
                    drawRectangle.Y = boardRectangle.Y - (FDTDmarginY + _CFS_PML_Depth + portdyTop) * drawRectangle.Height + (_sizeOfY - county) * drawRectangle.Height
                    e.Graphics.FillRectangle(drawSolidBrush, drawRectangle)
                Next
                drawRectangle.X = boardRectangle.X - (FDTDmarginX + _CFS_PML_Depth + portdxLeft) * drawRectangle.Width + antenna.End_i * drawRectangle.Width
                For county = antenna.Start_j To antenna.End_j
                    drawRectangle.Y = boardRectangle.Y - (FDTDmarginY + _CFS_PML_Depth + portdyTop) * drawRectangle.Height + (_sizeOfY - county) * drawRectangle.Height
                    e.Graphics.FillRectangle(drawSolidBrush, drawRectangle)
                Next
            End If
            ' The start and end layers of the antenna are filled over its whole i, j extent.
            If (k = antenna.Start_k Or k = antenna.End_k) Then
                For county = antenna.Start_j To antenna.End_j
                    drawRectangle.Y = boardRectangle.Y - (FDTDmarginY + _CFS_PML_Depth + portdyTop) * drawRectangle.Height + (_sizeOfY - county) * drawRectangle.Height
                    For countx = antenna.Start_i To antenna.End_i
                        drawRectangle.X = boardRectangle.X - (FDTDmarginX + _CFS_PML_Depth + portdxLeft) * drawRectangle.Width + countx * drawRectangle.Width
                        e.Graphics.FillRectangle(drawSolidBrush, drawRectangle)
                    Next
                Next

            End If
        End If

        ' In wave mode, the sweep text (in mm) becomes a cell count. For example, 2 mm with a
        ' 0.0005 cell size gives 2 / 0.0005 / 1000 = 4 cells. CSng raises an InvalidCastException
        ' when the text isn't a number.
        If (FDTDModeDisplay = SPar_Wave.wave) Then
            Dim f As Single
            Select Case sweepVariableString
                Case "Y(mm)"
                    f = CSng(MainForm.Sweep1ToolStripTextBox.Text) / CellSizeY / 1000
                    plotCursorY = CSng(GetYPlotCursor(f))
                Case "X(mm)"
                    f = CSng(MainForm.Sweep1ToolStripTextBox.Text) / CellSizeX / 1000
                    plotCursorX = CSng(GetXPlotCursor(f))
                Case "XY(mm)"
                    f = CSng(MainForm.Sweep1ToolStripTextBox.Text) / CellSizeX / 1000
                    plotCursorX = CSng(GetXPlotCursor(f))
                    f = CSng(MainForm.Sweep1ToolStripTextBox.Text) / CellSizeY / 1000
                    plotCursorY = CSng(GetYPlotCursor(f))
            End Select
            PlotCursor(e, sweepVariableString, "Sparam1")

        End If
        ' The brush and pen are created in this method, so they are released here on each paint.
        drawSolidBrush.Dispose()
        foregroundPen.Dispose()

    End Sub

    ''' <summary>
    ''' Sets all three permittivities to vacuum and builds the lossy update coefficients per axis:
    ''' self term (2ε − Δtσ)/(2ε + Δtσ), curl terms 2Δt/((2ε + Δtσ)·Δ), and current term −2Δt/(2ε +
    ''' Δtσ). With σ = 0 the self term is 1. A large σ pushes it toward −1 and the curl terms toward
    ''' 0.
    ''' </summary>
    Public Sub AddMetalCoefficientsForViasAndWireZ(ByRef i As Integer, ByRef j As Integer, ByRef k As Integer, ByRef conductivity As Single, ByRef type As ElementType, ByVal layerNumber As Integer)
        partsGrid(i, j, k) = CInt(type)
        ' we have not added the tensor stuff here yet

        ErX(i, j, k) = CSng((VacuumPermittivity))
        ErY(i, j, k) = CSng((VacuumPermittivity))
        ErZ(i, j, k) = CSng((VacuumPermittivity))
        Dim denominator As Single


        ' This one denominator is shared by the self, curl and current coefficients of Ex, so all
        ' of them use the same ε and σ.
        denominator = 2.0F * ErX(i, j, k) + TimeStep * conductivity


        Cexe(i, j, k) = (2.0F * ErX(i, j, k) - TimeStep * conductivity) / denominator
        ' Signs follow the curl: Ex takes +Hz/dy and −Hy/dz, Ey takes +Hx/dz and −Hz/dx, and Ez
        ' takes −Hx/dy and +Hy/dx.
        CoeffExFromHz(i, j, k) = (CSng(2.0F * TimeStep / denominator / CellSizeY))
        Cexhy(i, j, k) = (CSng(-2.0F * TimeStep / denominator / CellSizeZ))
        Cexj(i, j, k) = (CSng(-2.0F * TimeStep / denominator))


        denominator = 2.0F * ErY(i, j, k) + TimeStep * conductivity
        Ceye(i, j, k) = (2.0F * ErY(i, j, k) - TimeStep * conductivity) / denominator
        CoeffEyFromHx(i, j, k) = (CSng(2.0F * TimeStep / denominator / CellSizeZ))
        CoeffEyFromHz(i, j, k) = (CSng(-2.0F * TimeStep / denominator / CellSizeX))
        ElectricYCurrentCoef(i, j, k) = (CSng(-2.0F * TimeStep / denominator))

        denominator = 2.0F * ErZ(i, j, k) + TimeStep * conductivity
        Ceze(i, j, k) = (2.0F * ErZ(i, j, k) - TimeStep * conductivity) / denominator
        CezhxCoefficient(i, j, k) = (CSng(-2.0F * TimeStep / denominator / CellSizeY))
        Cezhy(i, j, k) = (CSng(2.0F * TimeStep / denominator / CellSizeX))
        CezjCoefficient(i, j, k) = (CSng(-2.0F * TimeStep / denominator))
    End Sub

    ''' <summary>
    ''' A vertical source runs along x on row j = y1, and a horizontal one runs along y on column i
    ''' = x1. Both set εr·ε0 on the metal layer and then rewrite the Ez coefficients of each cell in
    ''' the z range.
    ''' </summary>
    Public Sub AddHardVoltageSourceCoefficients(ByRef rect As RectangleF, ByRef metalLayer As Integer, ByRef orientationVertical As Boolean, ByVal type As ElementType)
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim x1 As Single
        Dim y1 As Single
        Dim z1 As Single
        Dim x2 As Single
        Dim y2 As Single
        Dim z2 As Single

        x1 = rect.X
        y1 = rect.Y
        x2 = rect.X + rect.Width
        y2 = rect.Y + rect.Height

        If (orientationVertical = True) Then

            j = CInt(y1)
            k = metalLayer

            For i = CInt(x1) To CInt(x2)
                'has to have full 3 components
                ErX(i, j, k) = CSng((RelativePermittivity * VacuumPermittivity))
                ErY(i, j, k) = CSng((RelativePermittivity * VacuumPermittivity))
                ErZ(i, j, k) = CSng((RelativePermittivity * VacuumPermittivity))

            Next

            For k = CInt(z1) To CInt(z2)

                For i = CInt(x1) To CInt(x2)

                    partsGrid(i, j, k) = CInt(type)
                    ' A self term of −1 with both curl coefficients at zero removes the H
                    ' contributions from this cell's Ez coefficient set, leaving the source
                    ' coefficient to drive it.
                    Ceze(i, j, k) = -1
                    Cezhy(i, j, k) = 0.0
                    CezhxCoefficient(i, j, k) = 0.0
                    CezsCoefficient(i, j, k) = -2.0F / CellSizeZ  ' HS-FDTD


                Next

            Next
            ' Leaving here keeps the horizontal branch below from also writing the same region.
            Exit Sub
        End If
        ' we have not added the tensor stuff here yet
        'Voltage parts

        i = CInt(x1)
        k = metalLayer


        For j = CInt(y1) To CInt(y2)
            'has to have full 3 components
            ErX(i, j, k) = CSng((RelativePermittivity * VacuumPermittivity))
            ErY(i, j, k) = CSng((RelativePermittivity * VacuumPermittivity))
            ErZ(i, j, k) = CSng((RelativePermittivity * VacuumPermittivity))
        Next

        For k = CInt(z1) To CInt(z2)

            For j = CInt(y1) To CInt(y2)

                partsGrid(i, j, k) = CInt(type)
                Ceze(i, j, k) = -1
                Cezhy(i, j, k) = 0.0
                CezhxCoefficient(i, j, k) = 0.0
                CezsCoefficient(i, j, k) = -2.0F / CellSizeZ  ' HS-FDTD


            Next

        Next
    End Sub

    ''' <summary>
    ''' Unlike the via routine, Ez uses ε0·Permittivity and the cell's own ConductivityZ, so the
    ''' conductivity argument reaches only the Ex and Ey coefficients. Scaling it, as AddMetal does
    ''' for edges, changes only those two axes.
    ''' </summary>
    Public Sub AddMetalCoefficients2(ByRef i As Integer, ByRef j As Integer, ByRef k As Integer, ByRef conductivity As Single, ByVal type As ElementType)
        partsGrid(i, j, k) = CInt(type)
        ' we have not added the tensor stuff here yet

        ErX(i, j, k) = CSng((VacuumPermittivity))
        ErY(i, j, k) = CSng((VacuumPermittivity))
        ErZ(i, j, k) = CSng((VacuumPermittivity * Permittivity))
        Dim denominator As Single
        denominator = 2.0F * ErX(i, j, k) + TimeStep * conductivity

        Cexe(i, j, k) = (2.0F * ErX(i, j, k) - TimeStep * conductivity) / denominator
        CoeffExFromHz(i, j, k) = (CSng(2.0F * TimeStep / denominator / CellSizeY))
        Cexhy(i, j, k) = (CSng(-2.0F * TimeStep / denominator / CellSizeZ))
        Cexj(i, j, k) = (CSng(-2.0F * TimeStep / denominator))


        denominator = 2.0F * ErY(i, j, k) + TimeStep * conductivity
        Ceye(i, j, k) = (2.0F * ErY(i, j, k) - TimeStep * conductivity) / denominator
        CoeffEyFromHx(i, j, k) = (CSng(2.0F * TimeStep / denominator / CellSizeZ))
        CoeffEyFromHz(i, j, k) = (CSng(-2.0F * TimeStep / denominator / CellSizeX))
        ElectricYCurrentCoef(i, j, k) = (CSng(-2.0F * TimeStep / denominator))

        denominator = 2.0F * ErZ(i, j, k) + TimeStep * ConductivityZ(i, j, k)
        Ceze(i, j, k) = (2.0F * ErZ(i, j, k) - TimeStep * ConductivityZ(i, j, k)) / denominator
        CezhxCoefficient(i, j, k) = (CSng(-2.0F * TimeStep / denominator / CellSizeY))
        Cezhy(i, j, k) = (CSng(2.0F * TimeStep / denominator / CellSizeX))
        CezjCoefficient(i, j, k) = (CSng(-2.0F * TimeStep / denominator))

    End Sub
    ''' <summary>
    ''' Fills every whole cell from CInt of the start to CInt of the end, inclusive, with full metal
    ''' coefficients. CInt rounds halves to even: X = 2.5 with Width = 3 gives cells 2 to 6, which
    ''' is five cells.
    ''' </summary>
    Public Sub AddMicrostripline(ByRef rect As RectangleF, ByRef conductivity As Single, ByRef type As ElementType, ByRef metalLayer As Integer, ByVal layerNumber As Integer)
        Dim countx As Integer
        Dim county As Integer

        For county = CInt(rect.Y) To CInt(rect.Y + rect.Height)
            For countx = CInt(rect.X) To CInt(rect.X + rect.Width)
                AddMetalCoefficients2(countx, county, metalLayer, conductivity, type)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Records coverage instead of coefficients: each touched cell gets its covered area fraction
    ''' in metalGrid. partsGrid gets the type only when metalLayer isn't 0. conductivity is not used
    ''' here.
    ''' </summary>
    Public Sub AddMicrostripline2(ByRef rect As RectangleF, ByRef conductivity As Single, ByRef type As ElementType, ByRef metalLayer As Integer, ByVal layerNumber As Integer)
        Dim blockAreaFraction As Single
        Dim widthY As Single
        Dim widthX As Single
        Dim y1 As Single
        Dim y2 As Single
        Dim widthY1 As Single
        Dim widthX1 As Single
        Dim x2 As Single
        Dim countx As Single
        Dim county As Single

        ' y1 is the floor of the start row. After each row it becomes that row's position, so
        ' every middle row gets a height of 1.
        y1 = Int(rect.Y)

        y2 = rect.Y + rect.Height

        ' The loop variables are Single and step by 1 from the fractional start, so every visit
        ' keeps the start's fraction. Each cell's value is its covered width times its covered
        ' height. The first row and the first column count the part after the start edge.
        For county = rect.Y To y2
            widthY1 = county - y1
            If (county = y1) Then widthY1 = 1
            ' The first row counts only the part after the start edge. For example, Y = 1.2 gives
            ' a height of 2 − 1.2 = 0.8.
            If (county = rect.Y) Then widthY1 = y1 + 1 - county
            x2 = Int(rect.X)
            ' With rect.X = 2.3 and Width = 1.5, this visits 2.3 and 3.3 with widths 0.7 and 1. It
            ' exits with countx = 4.3, which is used for the trailing cell.
            For countx = rect.X To rect.X + rect.Width
                widthX1 = countx - x2
                If (countx = x2) Then widthX1 = 1
                If (countx = rect.X) Then widthX1 = x2 + 1 - countx
                blockAreaFraction = widthX1 * widthY1 'caculating area of first part
                ' Cells are indexed with CInt of the fractional position, so the position is
                ' rounded to the nearest cell, not truncated.
                If (metalLayer <> 0) Then partsGrid(CInt(countx), CInt(county), metalLayer) = CInt(type)
                metalGrid(CInt(countx), CInt(county), metalLayer) = blockAreaFraction
                ' continue loop until off metal
                x2 = countx
            Next
            ' that loop ends when x2 is larger than or equal to the position off the element
            widthX = countx - Int(countx)   ' width of last part
            ' this next thing is tricky so read it carefully.
            ' we set widthX to one if x2 = x2 because at endof loop
            ' if x2 = x2 the thing only used up one cell sooo the
            ' width X =1 , but width X will alway be the remainder
            ' in countx - int(countx)
            If (countx = x2) Then widthX = 1
            ' In the example above, this trailing write goes to cell CInt(4.3) = 4 with width 0.3.
            ' It is skipped only for a zero-width measurement.
            If (type <> ElementType.measurement Or rect.Width <> 0) Then
                blockAreaFraction = widthX * widthY1
                If (metalLayer <> 0) Then partsGrid(CInt(countx), CInt(county), metalLayer) = CInt(type)
                metalGrid(CInt(countx), CInt(county), metalLayer) = blockAreaFraction
            End If
            ' Storing the visited row makes the next row's height county − y1 = 1.
            y1 = county
        Next
        ' The row loop exits one step past its last visit, and that exit position is used for a
        ' final row. For example, Y = 1.2 and Height = 1.5 visit 1.2 and 2.2 and exit at 3.2. The
        ' final row CInt(3.2) = 3 gets height 2.7 − 2.2 = 0.5.
        widthY = rect.Y + rect.Height - y1
        If (county = y1) Then widthY = 1
        x2 = Int(rect.X)
        For countx = rect.X To rect.X + rect.Width
            widthX1 = countx - x2
            If (countx = x2) Then widthX1 = 1
            If (countx = rect.X) Then widthX1 = x2 + 1 - countx
            blockAreaFraction = widthX1 * widthY
            If (metalLayer <> 0) Then partsGrid(CInt(countx), CInt(county), metalLayer) = CInt(type)
            metalGrid(CInt(countx), CInt(county), metalLayer) = blockAreaFraction
            x2 = countx
        Next
        widthX = rect.X + rect.Width - x2
        ' For a zero-width measurement, the last cell is the last visited x, not the exit
        ' position, and its width is measured from that cell's floor.
        If (type = ElementType.measurement And rect.Width = 0) Then
            countx = x2
            widthX = rect.X + rect.Width - Int(x2)
        End If
        blockAreaFraction = widthX * widthY
        If (metalLayer <> 0) Then partsGrid(CInt(countx), CInt(county), metalLayer) = CInt(type)
        metalGrid(CInt(countx), CInt(county), metalLayer) = blockAreaFraction
    End Sub
    ''' <summary>
    ''' Runs in two passes. The first marks metal cells (code 1 or 2) that touch any of eight
    ''' neighbours with zero coverage. The second gives covered interior metal the full conductivity
    ''' and edge metal conductivity scaled by coverage. For example, coverage 0.5 with conductivity
    ''' 1000 gives 500.
    ''' </summary>
    Public Sub AddMetal(ByRef conductivity As Single)
        ' checks if grid is metal, if it is then the point is set to
        ' metal
        ' the coefficients above which define the medium are calculated here
        ' visually this means that all metal will be set to to black
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer

        For k = 0 To _sizeOfZ
            For j = 1 To (_sizeOfY - 1)
                For i = 1 To (_sizeOfX - 1)
                    ' Only cells 1 to size − 1 in x and y are cleared and tested, which keeps the
                    ' i ± 1 and j ± 1 neighbour reads inside the grid. Border cells keep their
                    ' earlier edgeGrid values.
                    edgeGrid(i, j, k) = False
                    ' below routine will detect edges
                    If (partsGrid(i, j, k) = 1 Or partsGrid(i, j, k) = 2) Then
                        If (metalGrid(i - 1, j, k) = 0) Then edgeGrid(i, j, k) = True
                        If (metalGrid(i + 1, j, k) = 0) Then edgeGrid(i, j, k) = True
                        If (metalGrid(i, j - 1, k) = 0) Then edgeGrid(i, j, k) = True
                        If (metalGrid(i, j + 1, k) = 0) Then edgeGrid(i, j, k) = True

                        If (metalGrid(i - 1, j - 1, k) = 0) Then edgeGrid(i, j, k) = True
                        If (metalGrid(i - 1, j + 1, k) = 0) Then edgeGrid(i, j, k) = True
                        If (metalGrid(i + 1, j - 1, k) = 0) Then edgeGrid(i, j, k) = True
                        If (metalGrid(i + 1, j + 1, k) = 0) Then edgeGrid(i, j, k) = True

                    End If


                Next

            Next
        Next

        ' This pass covers indices 0 to size inclusive, including the border cells that the edge
        ' pass left alone.
        For k = 0 To _sizeOfZ
            For j = 0 To _sizeOfY
                For i = 0 To _sizeOfX
                    If (edgeGrid(i, j, k) = False) Then
                        If ((metalGrid(i, j, k) > 0) And (partsGrid(i, j, k) = 1 Or partsGrid(i, j, k) = 2)) Then
                            AddMetalCoefficients2(i, j, k, conductivity, CType(partsGrid(i, j, k), ElementType))
                        End If
                    ElseIf (metalGrid(i, j, k) > 0 And (partsGrid(i, j, k) = 1 Or partsGrid(i, j, k) = 2)) Then
                        ' Edge metal becomes code 16 (drawn grey), while code 2 keeps its code. A
                        ' later AddMetal call no longer treats a code 16 cell as metal, because
                        ' the test accepts only 1 or 2.
                        If (partsGrid(i, j, k) = 1) Then partsGrid(i, j, k) = 16
                        AddMetalCoefficients2(i, j, k, metalGrid(i, j, k) * conductivity, CType(partsGrid(i, j, k), ElementType))
                    End If
                Next
            Next
        Next
    End Sub

    ''' <summary>
    ''' Turns a layout coordinate into a grid index by dividing by the cell size and 10000 and
    ''' adding the PML, port and margin offsets. For example, X = 50 with CellSizeX = 0.001 gives 5,
    ''' and offsets 8 + 2 + 5 make index 20.
    ''' </summary>
    Public Function ConvertPointFToPoint(ByVal position As PointF, ByVal pointf As PointF) As Point
        ConvertPointFToPoint.X = CInt(pointf.X / CellSizeX / 10000 + _CFS_PML_Depth + portdxLeft + FDTDmarginX)
        ConvertPointFToPoint.Y = CInt(pointf.Y / CellSizeY / 10000 + _CFS_PML_Depth + portdyTop + FDTDmarginY)
        Return ConvertPointFToPoint
    End Function


    ''' <summary>
    ''' Converts to fractional cell units, keeping fractions for AddMicrostripline2. Size has 1
    ''' subtracted because the fill loops are inclusive: a 5-cell width becomes 4, and X to X + 4
    ''' visits 5 cells.
    ''' </summary>
    Public Function ConvertRectangleFToRectangle(ByRef rectf As RectangleF) As RectangleF

        ConvertRectangleFToRectangle.Width = CSng((rectf.Width / CellSizeX / 1000 - 1))
        ConvertRectangleFToRectangle.Height = CSng(rectf.Height / CellSizeY / 1000 - 1)

        ConvertRectangleFToRectangle.X = CSng(rectf.X / CellSizeX / 1000 + _CFS_PML_Depth + portdxLeft + FDTDmarginX)
        ConvertRectangleFToRectangle.Y = CSng(rectf.Y / CellSizeY / 1000 + _CFS_PML_Depth + portdyTop + FDTDmarginY)


    End Function
    Public Sub PrintOut(ByRef s As String, ByRef p(,) As ComplexNumber)
        Dim q As Integer
        q = CInt(p.GetUpperBound(0))
        For i = 0 To p.GetUpperBound(1) - 1
            For j = 0 To q
            Next
        Next
    End Sub
    ''' <summary>
    ''' Adds the two current samples I(0) and I(1), times the jExp factor for each frequency
    ''' constant at this step, into the portIFFTDevice sums. Repeated calls with increasing steps
    ''' build the running transform. The returned array holds the sums as they stand after this
    ''' call.
    ''' </summary>
    Public Function DoFourierI(ByRef I() As Single, ByRef steps As Integer, ByRef counter As Integer) As ComplexNumber(,)
        Dim counter2 As Integer
        Dim counter3 As Integer
        Dim cI As ComplexNumber

        ' Bounds are inclusive, so the array has noOfPoints·2 + 1 frequency rows by 2 sample
        ' columns, matching the loops below.
        Dim constants(noOfPoints * 2, 1) As ComplexNumber

        ' The samples are real, so the imaginary part stays 0 and only re changes per sample.
        cI.im = 0

        For counter2 = 0 To 1
            cI.re = I(counter2)

            For counter3 = 0 To noOfPoints * 2
                ' The sums live in row 0 of the shared portIFFTDevice, so they persist across
                ' calls until that array is reset elsewhere.
                portIFFTDevice(0, counter3, counter2) = (ComplexAdd(portIFFTDevice(0, counter3, counter2), ComplexMult(jExp(fourierConstants(counter3).constant * steps), cI)))
            Next

        Next

        Dim d As ComplexNumber
        d.re = TimeStep
        d.im = 0

        For counter2 = 0 To 1
            For counter3 = 0 To noOfPoints * 2
                constants(counter3, counter2) = portIFFTDevice(0, counter3, counter2)
            Next
        Next

        Return constants

    End Function

End Class
End Namespace
