' Renders one field component of the 3D grid as a colour map on a chosen z-slice, with a colour
' legend, a step and time readout, and the value under the mouse. It also draws plot cursors,
' rounds numbers to three decimals, and writes rectangles and discs of cells into partsGrid. The
' rest advances the simulation by time-stepping the shared field arrays: E is updated from H, H
' from E, and a CPML correction adjusts Ey and Ez in the two x-boundary layers. Every routine
' reads sizes and settings from Frmmain, and the update routines read and write the class's field,
' coefficient and auxiliary arrays in place.
Option Compare Text
Imports System.Math
Imports System.Array
Imports System.Drawing.Imaging
Imports System.Drawing
Imports System.Timers
Imports System.Drawing.Drawing2D

Namespace Selrorio
Partial Public Class FDTDClass






    ''' <summary>
    ''' Makes two passes over the slice. The first finds the value range and the second colours each
    ''' cell against that range. It then draws the legend, the optional cursor and the mouse
    ''' readout, all on the same Graphics, so later drawing lands on top of the cells.
    ''' </summary>
    Public Sub ViewGrid(ByVal e As System.Windows.Forms.PaintEventArgs, ByVal boardRectangle As RectangleF)
        Try
            ' The metal view replaces the field map entirely. The axis check further down still
            ' runs for both views.
            If Frmmain.showMetalFlag Then
                ShowMetal(e, boardRectangle)
            Else
                ' When emptyFlag is set, no field map, legend or readout is drawn, and only the
                ' axis can appear.
                If emptyFlag = False Then
                    Dim yFDTD As Single
                    Dim hue As Single
                    Dim coll As Frmmain.Col
                    Dim x As Integer
                    Dim y As Integer
                    Dim z As Integer
                    Dim xScale As Single
                    Dim pRectangle As RectangleF
                    Dim mouseRectangle As Rectangle
                    Dim meshString As String
                    Dim meshPoint As Point
                    Dim ScaleMaxString As String
                    Dim zUnit As String
                    Dim DisplayFont As New Font("Times New Roman", 8)
                    Dim _xdir As Single
                    Dim _ydir As Single
                    Dim Pw As Pen
                    Dim MeshBrush As SolidBrush
                    zUnit = ""

                    Pw = Frmmain.copperPen
                    MeshBrush = New SolidBrush(Pw.Color)

                    _xdir = Frmmain._sizeOfX
                    _ydir = Frmmain._sizeOfY
                    z = Frmmain.zLevel

                    ' Clamps the slice index into 0.._sizeOfZ so that the field arrays are never
                    ' indexed with an out-of-range z.
                    If z < 0 Then
                        z = 0
                    End If
                    If z > Frmmain._sizeOfZ Then
                        z = Frmmain._sizeOfZ
                    End If

                    ' Min and max both start at zero, so the range always includes zero. If every
                    ' value in the slice lies between 2 and 6, min stays 0 and max becomes 6,
                    ' giving a range of 6.
                    maxDisplayViewGrid = 0
                    minDisplayViewGrid = 0
                    For y = 0 To _ydir
                        For x = 0 To _xdir

                            Select Case Frmmain.viewField
                                Case Frmmain.viewFieldEnum.Ex
                                    If ElectricFieldX(x, y, z) > maxDisplayViewGrid Then
                                        maxDisplayViewGrid = ElectricFieldX(x, y, z)
                                    End If
                                    If ElectricFieldX(x, y, z) < minDisplayViewGrid Then
                                        minDisplayViewGrid = ElectricFieldX(x, y, z)
                                    End If
                                Case Frmmain.viewFieldEnum.Ey
                                    If ElectricFieldY(x, y, z) > maxDisplayViewGrid Then
                                        maxDisplayViewGrid = ElectricFieldY(x, y, z)
                                    End If
                                    If ElectricFieldY(x, y, z) < minDisplayViewGrid Then
                                        minDisplayViewGrid = ElectricFieldY(x, y, z)
                                    End If
                                Case Frmmain.viewFieldEnum.Ez
                                    If ElectricFieldZ(x, y, z) > maxDisplayViewGrid Then
                                        maxDisplayViewGrid = ElectricFieldZ(x, y, z)
                                    End If
                                    If ElectricFieldZ(x, y, z) < minDisplayViewGrid Then
                                        minDisplayViewGrid = ElectricFieldZ(x, y, z)
                                    End If
                                Case Frmmain.viewFieldEnum.Hx
                                    If MagneticFieldX(x, y, z) > maxDisplayViewGrid Then
                                        maxDisplayViewGrid = MagneticFieldX(x, y, z)
                                    End If
                                    If MagneticFieldX(x, y, z) < minDisplayViewGrid Then
                                        minDisplayViewGrid = MagneticFieldX(x, y, z)
                                    End If
                                Case Frmmain.viewFieldEnum.Hy
                                    If MagneticFieldY(x, y, z) > maxDisplayViewGrid Then
                                        maxDisplayViewGrid = MagneticFieldY(x, y, z)
                                    End If
                                    If MagneticFieldY(x, y, z) < minDisplayViewGrid Then
                                        minDisplayViewGrid = MagneticFieldY(x, y, z)
                                    End If
                                Case Frmmain.viewFieldEnum.Hz
                                    If MagneticFieldZ(x, y, z) > maxDisplayViewGrid Then
                                        maxDisplayViewGrid = MagneticFieldZ(x, y, z)
                                    End If
                                    If MagneticFieldZ(x, y, z) < minDisplayViewGrid Then
                                        minDisplayViewGrid = MagneticFieldZ(x, y, z)
                                    End If
                            End Select

                        Next x
                    Next y
                    ' exScale is reused below for the cell colours, the legend labels and the
                    ' zero-range guard.
                    exScale = maxDisplayViewGrid - minDisplayViewGrid
                    xScale = Frmmain.partScale / 10
                    ' The time shown is displayCounter multiplied by TimeStep. For example, 200
                    ' displays at a time step of 1e-12 shows 2E-10 seconds.
                    ScaleMaxString = "Port: " & CStr(ports(activePort).number) & " Display: " & CStr(displayCounter) & " Total tics: " & CStr(displayCounterTotal) & " Time (seconds): " & CStr(displayCounter * Frmmain.TimeStep) & " sec."
                    Frmmain.InfoTextBox.Text = ScaleMaxString
                    If Frmmain.fdtdAntennaFlag Then
                        DisplayMenu.StepToolStripLabel.Text = ScaleMaxString
                    End If

                    ' Gives the pixel size of one cell. Each cell is drawn as a filled rectangle
                    ' of this size.
                    pRectangle.Width = CSng(Frmmain.CellSizeX / Frmmain.xScale * 1000)
                    pRectangle.Height = CSng(Frmmain.CellSizeY / Frmmain.xScale * 1000)
                    For y = 0 To _ydir
                        For x = 0 To _xdir
                            ' Grid index PML depth + portdxLeft + FDTDmarginX lands on the board's
                            ' left edge. Cells with lower indices, such as PML and margin cells,
                            ' are drawn to the left of the board. The same mapping applies on the
                            ' y axis with portdyTop and FDTDmarginY.
                            pRectangle.X = Frmmain.LayoutBoxMain.boardRectangle.X + (x - _CFS_PML_Depth - Frmmain.portdxLeft - Frmmain.FDTDmarginX) * pRectangle.Width
                            pRectangle.Y = Frmmain.LayoutBoxMain.boardRectangle.Y + (y - _CFS_PML_Depth - Frmmain.portdyTop - Frmmain.FDTDmarginY) * pRectangle.Height
                            Select Case Frmmain.viewField
                                Case Frmmain.viewFieldEnum.Ex
                                    ' Maps the value linearly onto 0..160. With min -2 and max 6
                                    ' (exScale 8), a value of 2 gives (2 + 2) / 8 * 160 = 80, the
                                    ' middle of the scale.
                                    yFDTD = (ElectricFieldX(x, y, z) - minDisplayViewGrid) / exScale * 160
                                Case Frmmain.viewFieldEnum.Ey
                                    yFDTD = (ElectricFieldY(x, y, z) - minDisplayViewGrid) / exScale * 160
                                Case Frmmain.viewFieldEnum.Ez
                                    yFDTD = (ElectricFieldZ(x, y, z) - minDisplayViewGrid) / exScale * 160
                                Case Frmmain.viewFieldEnum.Hx
                                    yFDTD = (MagneticFieldX(x, y, z) - minDisplayViewGrid) / exScale * 160
                                Case Frmmain.viewFieldEnum.Hy
                                    yFDTD = (MagneticFieldY(x, y, z) - minDisplayViewGrid) / exScale * 160
                                Case Frmmain.viewFieldEnum.Hz
                                    yFDTD = (MagneticFieldZ(x, y, z) - minDisplayViewGrid) / exScale * 160
                            End Select

                            ' With a zero range, the Single division above yields NaN or Infinity
                            ' rather than an exception. Resetting to 0 gives every cell the colour
                            ' for the bottom of the scale.
                            If exScale = 0 Then
                                yFDTD = 0
                            End If
                            ' yFDTD is passed as the hue, and the other two arguments are fixed at
                            ' 0.5.
                            coll = Frmmain.partsFrm.GetColour(yFDTD, 0.5, 0.5)
                            MeshBrush.Color = Color.FromArgb(CInt(coll.R), CInt(coll.G), CInt(coll.B))
                            e.Graphics.FillRectangle(MeshBrush, pRectangle)
                        Next
                    Next

                    ' Outlines the board area in black over the cells.
                    mouseRectangle.X = CInt(Frmmain.LayoutBoxMain.boardRectangle.X)
                    mouseRectangle.Y = CInt(Frmmain.LayoutBoxMain.boardRectangle.Y)
                    mouseRectangle.Width = CInt(Frmmain.LayoutBoxMain.boardRectangle.Width)
                    mouseRectangle.Height = CInt(Frmmain.LayoutBoxMain.boardRectangle.Height)
                    e.Graphics.DrawRectangle(Pens.Black, mouseRectangle)

                    'Draw 0 to 100% marker
                    pRectangle.Width = 20
                    ' The legend has 81 bands, each one eightieth of the panel height tall. They
                    ' are offset by the scroll position so the legend stays at the visible
                    ' top-left corner.
                    pRectangle.Height = CSng(Frmmain.Panel1.Height / 80)
                    Dim xOffset As Single
                    Dim yOffset As Single
                    Dim hdispPos As Single
                    xOffset = CSng(Frmmain.Panel1.HorizontalScroll.Value)
                    yOffset = CSng(Frmmain.Panel1.VerticalScroll.Value)
                    Select Case Frmmain.viewField
                        Case Frmmain.viewFieldEnum.Ex, Frmmain.viewFieldEnum.Ey, Frmmain.viewFieldEnum.Ez
                            zUnit = " (V/m)"
                        Case Frmmain.viewFieldEnum.Hx, Frmmain.viewFieldEnum.Hy, Frmmain.viewFieldEnum.Hz
                            zUnit = " (H/m)"
                    End Select
                    ' Band y uses hue 2y, which covers 0..160, the same range as the cell colours.
                    ' So band 80 shows the colour of the slice maximum and band 0 the colour of
                    ' the minimum.
                    For y = 0 To 80
                        pRectangle.X = xOffset
                        pRectangle.Y = yOffset + pRectangle.Height * y
                        hue = y * 2
                        coll = Frmmain.partsFrm.GetColour(hue, 0.5, 0.5)
                        MeshBrush.Color = Color.FromArgb(CInt(coll.R), CInt(coll.G), CInt(coll.B))
                        e.Graphics.FillRectangle(MeshBrush, pRectangle)
                    Next
                    ' Draws eleven labels, one every eight bands. Label y reads min + exScale *
                    ' y / 10, the value drawn in its band's colour, so label 3 sits at band 24 and
                    ' shows min plus 30 percent of the range.
                    For y = 0 To 10
                        hdispPos = exScale * y / 10 + minDisplayViewGrid
                        meshString = hdispPos.ToString("00.00") & zUnit
                        meshPoint.X = CInt(xOffset + pRectangle.Width)
                        meshPoint.Y = CInt(yOffset + pRectangle.Height * y * 8)
                        e.Graphics.DrawString(meshString, DisplayFont, Brushes.Black, meshPoint)
                    Next

                    ' The cursor is drawn only in wave display mode, in white, using the current
                    ' sweep-variable mode.
                    If Frmmain.FDTDModeDisplay = Frmmain.SPar_Wave.wave Then
                        PlotCursor(e, Frmmain.sweepVariableString, "White")
                    End If

                    ' Restores the cell size, because the legend loop reused pRectangle with
                    ' legend dimensions.
                    pRectangle.Width = CSng(Frmmain.CellSizeX / Frmmain.xScale * 1000)
                    pRectangle.Height = CSng(Frmmain.CellSizeY / Frmmain.xScale * 1000)
                    ' Inverse of the cell placement above. Floor keeps the readout on the drawn
                    ' cell that contains the pointer.
                    x = CInt(Floor((Frmmain.LayoutBoxMain.mouseXPos - Frmmain.LayoutBoxMain.boardRectangle.X) / pRectangle.Width + _CFS_PML_Depth + Frmmain.portdxLeft + Frmmain.FDTDmarginX))
                    y = CInt(Floor((Frmmain.LayoutBoxMain.mouseYPos - Frmmain.LayoutBoxMain.boardRectangle.Y) / pRectangle.Height + _CFS_PML_Depth + Frmmain.portdyTop + Frmmain.FDTDmarginY))

                    ' The readout updates only when the pointer maps to a cell inside the grid.
                    ' Otherwise the status label keeps its previous text.
                    If x >= 0 And x <= _xdir And y >= 0 And y <= _ydir Then
                        Select Case Frmmain.viewField
                            Case Frmmain.viewFieldEnum.Ex
                                Frmmain.FDTDMousePositionValue = ElectricFieldX(x, y, z)
                            Case Frmmain.viewFieldEnum.Ey
                                Frmmain.FDTDMousePositionValue = ElectricFieldY(x, y, z)
                            Case Frmmain.viewFieldEnum.Ez
                                Frmmain.FDTDMousePositionValue = ElectricFieldZ(x, y, z)
                            Case Frmmain.viewFieldEnum.Hx
                                Frmmain.FDTDMousePositionValue = MagneticFieldX(x, y, z)
                            Case Frmmain.viewFieldEnum.Hy
                                Frmmain.FDTDMousePositionValue = MagneticFieldY(x, y, z)
                            Case Frmmain.viewFieldEnum.Hz
                                Frmmain.FDTDMousePositionValue = MagneticFieldZ(x, y, z)
                        End Select
                        Frmmain.FDTDValueToolStripStatusLabel.Text = Frmmain.FDTDMousePositionValue.ToString("#0.000") & zUnit
                    End If
                    ' Disposes of the font and brush created for this paint.
                    DisplayFont.Dispose()
                    MeshBrush.Dispose()

                End If
            End If

            ' Runs in both the metal and field views, and also when emptyFlag suppressed the field
            ' map.
            If Frmmain.displayAxisFlag Then
                DrawAxis(e)
            End If

        Catch ex As Exception

        End Try


    End Sub
    ''' <summary>
    ''' Draws one of three cursor shapes at plotCursorX and plotCursorY. Any other mode or colour
    ''' string draws nothing.
    ''' </summary>
    Public Sub PlotCursor(ByVal e As System.Windows.Forms.PaintEventArgs, ByVal sweepVariableString As String, ByVal colour As String)
        ' Under Option Compare Text these string cases match regardless of case, so "GRID" and
        ' "red" also match.
        Select Case sweepVariableString
            Case "Grid"
                Dim p1 As Point
                Dim p2 As Point
                p1.X = 0
                p1.Y = CInt(plotCursorY)
                ' A horizontal line spanning the full width of PictureBox1 at plotCursorY.
                p2.X = Frmmain.PictureBox1.Width
                p2.Y = p1.Y

                Select Case colour
                    Case "Red"
                        e.Graphics.DrawLine(Pens.Red, p1, p2)
                    Case "White"
                        e.Graphics.DrawLine(Pens.White, p1, p2)
                End Select

            Case "x"
                Dim p1 As Point
                Dim p2 As Point
                p1.X = CInt(plotCursorX)
                p1.Y = 0
                p2.X = p1.X
                ' A vertical line spanning the full height of PictureBox1 at plotCursorX.
                p2.Y = Frmmain.PictureBox1.Height
                Select Case colour
                    Case "Red"
                        e.Graphics.DrawLine(Pens.Red, p1, p2)
                    Case "White"
                        e.Graphics.DrawLine(Pens.White, p1, p2)
                End Select
            Case "point"
                Dim r As Rectangle
                r.Width = 4
                r.Height = 4
                ' A 4 by 4 square centred on the cursor point, covering 2 pixels on each side.
                r.X = CInt(plotCursorX - r.Width / 2)
                r.Y = CInt(plotCursorY - r.Height / 2)
                Select Case colour
                    Case "Red"
                        e.Graphics.FillRectangle(Brushes.Red, r)
                    Case "White"
                        e.Graphics.FillRectangle(Brushes.White, r)
                End Select
        End Select

    End Sub
    ''' <summary>
    ''' The multiplier cancels, so the result is Round(n * 1000) / 1000, which is n rounded to three
    ''' decimal places. For 12.34567 the multiplier is 10 and the result is 12.346.
    ''' </summary>
    Public Function ConvertTo3DP(ByVal n As Single) As Single
        'converts an engineering number to a specific number of decimal places.
        Dim y As Single

        Try
            Dim multiplier As Single
            ' Log10 of zero is negative infinity, so zero skips the logarithm and uses a
            ' multiplier of 10^0 = 1.
            If n <> 0 Then
                multiplier = CInt(Log10(Abs(n)))
            Else
                multiplier = 0
            End If

            multiplier = CSng(Pow(10, multiplier))
            ConvertTo3DP = CSng(Round(n / multiplier * 1000 * multiplier) / 1000.0F)
        Catch ex As Exception
            ' If any step throws, the function returns 0 instead of propagating the exception.
            y = 0
            ConvertTo3DP = y
        End Try
    End Function
    ''' <summary>
    ''' Sets every partsGrid cell on the given layer whose index falls inside the rectangle to
    ''' addRemove. Both ends are inclusive.
    ''' </summary>
    Public Sub DrawRectangle(ByRef rectangle As RectangleF, ByRef addRemove As Integer, ByVal layerNumber As Integer)
        Dim x As Integer
        Dim y As Integer
        Dim y0 As Integer
        Dim y1 As Integer
        Dim x0 As Integer
        Dim x1 As Integer

        ' CInt rounds to the nearest integer. A start of 2.4 cells and an end of 5.6 cells give
        ' rows 2 through 6, so a cell partly covered at either edge can be included.
        y0 = CInt(rectangle.Y / Frmmain.CellSizeY / 1000)
        y1 = CInt((rectangle.Y + rectangle.Height) / Frmmain.CellSizeY / 1000)
        x0 = CInt(rectangle.X / Frmmain.CellSizeX / 1000)
        x1 = CInt((rectangle.X + rectangle.Width) / Frmmain.CellSizeX / 1000)
        For y = y0 To y1
            For x = x0 To x1
                ' There is no bounds check, so the rectangle must map inside partsGrid or this
                ' indexing throws.
                partsGrid(x, y, layerNumber) = addRemove
            Next
        Next
    End Sub
    ''' <summary>
    ''' Scans the cells in the rectangle's box and sets those whose grid point lies within the disc
    ''' defined by the _width and _height fields to addRemove.
    ''' </summary>
    Public Sub DrawCircle(ByRef rectangle As RectangleF, ByRef addRemove As Integer, ByVal layerNumber As Integer)
        Dim x As Integer
        Dim y As Integer
        Dim y0 As Integer
        Dim y1 As Integer
        Dim x0 As Integer
        Dim x1 As Integer
        Dim A As Single
        Dim r1 As Single
        Dim d1 As Single
        Dim d2 As Single
        ' r1 is a squared radius. When _width = _height = 4, r1 = 4, which is a radius of 2 and
        ' half the diameter.
        r1 = _width * _height / 4
        ' X and Y are divided by 10 before conversion to cells, but Width and Height are added
        ' unscaled. The same scaling appears in the centre calculation below.
        y0 = CInt(rectangle.Y / 10 / Frmmain.CellSizeY)
        y1 = CInt((rectangle.Y / 10 + rectangle.Height) / Frmmain.CellSizeY)
        x0 = CInt(rectangle.X / 10 / Frmmain.CellSizeX)
        x1 = CInt((rectangle.X / 10 + rectangle.Width) / Frmmain.CellSizeX)
        For y = y0 To y1
            For x = x0 To x1
                ' Gives the offset of the cell's grid point from the disc centre. For offsets of 1
                ' and 1, A = 2, which is at most r1 = 4, so the cell is set.
                d1 = CSng(x * Frmmain.CellSizeX - (rectangle.X / 10 + _width / 2))
                d2 = CSng(y * Frmmain.CellSizeY - (rectangle.Y / 10 + _height / 2))
                A = d1 * d1 + d2 * d2
                If A <= r1 Then
                    partsGrid(x, y, layerNumber) = addRemove
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' Replaces each E component with its own scaled old value plus coefficient-weighted backward
    ''' differences of H along the two other axes. Every E value read is its own previous value, and
    ''' H is only read, so the loop order does not affect the result.
    ''' </summary>
    Public Sub UpdateE3D()
        Dim x As Integer
        Dim y As Integer
        Dim z As Integer

        ' y and z start at 1 because the differences read index y-1 and z-1. The Ex values on the
        ' y = 0 and z = 0 planes are left unchanged.
        For z = 1 To Frmmain._sizeOfZ
            For y = 1 To Frmmain._sizeOfY
                For x = 0 To Frmmain._sizeOfX
                    ElectricFieldX(x, y, z) = Cexe(x, y, z) * ElectricFieldX(x, y, z) + CoeffExFromHz(x, y, z) * (MagneticFieldZ(x, y, z) - MagneticFieldZ(x, y - 1, z)) + Cexhy(x, y, z) * (MagneticFieldY(x, y, z) - MagneticFieldY(x, y, z - 1))
                Next
            Next
        Next

        ' Ey skips the x = 0 and z = 0 planes, because of the x-1 and z-1 reads.
        For z = 1 To Frmmain._sizeOfZ
            For y = 0 To Frmmain._sizeOfY
                For x = 1 To Frmmain._sizeOfX
                    ElectricFieldY(x, y, z) = Ceye(x, y, z) * ElectricFieldY(x, y, z) + CoeffEyFromHx(x, y, z) * (MagneticFieldX(x, y, z) - MagneticFieldX(x, y, z - 1)) + CoeffEyFromHz(x, y, z) * (MagneticFieldZ(x, y, z) - MagneticFieldZ(x - 1, y, z))
                Next
            Next
        Next
        ' Ez skips the x = 0 and y = 0 planes, because of the x-1 and y-1 reads.
        For z = 0 To Frmmain._sizeOfZ
            For y = 1 To Frmmain._sizeOfY
                For x = 1 To Frmmain._sizeOfX
                    ElectricFieldZ(x, y, z) = Ceze(x, y, z) * ElectricFieldZ(x, y, z) + Cezhy(x, y, z) * (MagneticFieldY(x, y, z) - MagneticFieldY(x - 1, y, z)) + CezhxCoefficient(x, y, z) * (MagneticFieldX(x, y, z) - MagneticFieldX(x, y - 1, z))
                Next
            Next
        Next
    End Sub
    ''' <summary>
    ''' Uses the same formulas and ranges as UpdateE3D, traversed in reverse. Each cell depends only
    ''' on its own old E value and on H, which is not written here, so the results match UpdateE3D.
    ''' </summary>
    Public Sub UpdateE3DUpsideDown()
        Dim x As Integer
        Dim y As Integer
        Dim z As Integer
        For z = Frmmain._sizeOfZ To 1 Step -1
            For y = Frmmain._sizeOfY To 1 Step -1
                For x = Frmmain._sizeOfX To 0 Step -1
                    ElectricFieldX(x, y, z) = Cexe(x, y, z) * ElectricFieldX(x, y, z) + CoeffExFromHz(x, y, z) * (MagneticFieldZ(x, y, z) - MagneticFieldZ(x, y - 1, z)) + Cexhy(x, y, z) * (MagneticFieldY(x, y, z) - MagneticFieldY(x, y, z - 1))
                Next
            Next
        Next

        For z = Frmmain._sizeOfZ To 1 Step -1
            For y = Frmmain._sizeOfY To 0 Step -1
                For x = Frmmain._sizeOfX To 1 Step -1
                    ElectricFieldY(x, y, z) = Ceye(x, y, z) * ElectricFieldY(x, y, z) + CoeffEyFromHx(x, y, z) * (MagneticFieldX(x, y, z) - MagneticFieldX(x, y, z - 1)) + CoeffEyFromHz(x, y, z) * (MagneticFieldZ(x, y, z) - MagneticFieldZ(x - 1, y, z))
                Next
            Next
        Next
        For z = Frmmain._sizeOfZ To 0 Step -1
            For y = Frmmain._sizeOfY To 1 Step -1
                For x = Frmmain._sizeOfX To 1 Step -1
                    ElectricFieldZ(x, y, z) = Ceze(x, y, z) * ElectricFieldZ(x, y, z) + Cezhy(x, y, z) * (MagneticFieldY(x, y, z) - MagneticFieldY(x - 1, y, z)) + CezhxCoefficient(x, y, z) * (MagneticFieldX(x, y, z) - MagneticFieldX(x, y - 1, z))
                Next
            Next
        Next
    End Sub
    ''' <summary>
    ''' Replaces each H component with its scaled old value plus coefficient-weighted forward
    ''' differences of E. This reads the E that is present at call time, so whether it runs before
    ''' or after the E update decides which E values it uses.
    ''' </summary>
    Public Sub UpdateH3D()
        Dim x As Integer
        Dim y As Integer
        Dim z As Integer
        ' The loops reach each size limit while reading index +1, so the E arrays must extend to
        ' _sizeOfX + 1, _sizeOfY + 1 and _sizeOfZ + 1.
        For z = 0 To Frmmain._sizeOfZ
            For y = 0 To Frmmain._sizeOfY
                For x = 0 To Frmmain._sizeOfX
                    MagneticFieldX(x, y, z) = CoeffHxH(x, y, z) * MagneticFieldX(x, y, z) + Chxey(x, y, z) * (ElectricFieldY(x, y, z + 1) - ElectricFieldY(x, y, z)) + CoeffHxEz(x, y, z) * (ElectricFieldZ(x, y + 1, z) - ElectricFieldZ(x, y, z))
                Next
            Next
        Next
        For z = 0 To Frmmain._sizeOfZ
            For y = 0 To Frmmain._sizeOfY
                For x = 0 To Frmmain._sizeOfX
                    MagneticFieldY(x, y, z) = Chyh(x, y, z) * MagneticFieldY(x, y, z) + Chyez(x, y, z) * (ElectricFieldZ(x + 1, y, z) - ElectricFieldZ(x, y, z)) + Chyex(x, y, z) * (ElectricFieldX(x, y, z + 1) - ElectricFieldX(x, y, z))
                Next
            Next
        Next
        For z = 0 To Frmmain._sizeOfZ
            For y = 0 To Frmmain._sizeOfY
                For x = 0 To Frmmain._sizeOfX
                    MagneticFieldZ(x, y, z) = CoeffHzH(x, y, z) * MagneticFieldZ(x, y, z) + Chzex(x, y, z) * (ElectricFieldX(x, y + 1, z) - ElectricFieldX(x, y, z)) + Chzey(x, y, z) * (ElectricFieldY(x + 1, y, z) - ElectricFieldY(x, y, z))
                Next
            Next
        Next

    End Sub
    ''' <summary>
    ''' Gives the same results as UpdateH3D in reverse order, because each H value reads only itself
    ''' and E.
    ''' </summary>
    Public Sub UpdateH3DUpsideDown()
        Dim x As Integer
        Dim y As Integer
        Dim z As Integer
        For z = Frmmain._sizeOfZ To 0 Step -1
            For y = Frmmain._sizeOfY To 0 Step -1
                For x = Frmmain._sizeOfX To 0 Step -1
                    MagneticFieldX(x, y, z) = CoeffHxH(x, y, z) * MagneticFieldX(x, y, z) + Chxey(x, y, z) * (ElectricFieldY(x, y, z + 1) - ElectricFieldY(x, y, z)) + CoeffHxEz(x, y, z) * (ElectricFieldZ(x, y + 1, z) - ElectricFieldZ(x, y, z))
                Next
            Next
        Next
        For z = Frmmain._sizeOfZ To 0 Step -1
            For y = Frmmain._sizeOfY To 0 Step -1
                For x = Frmmain._sizeOfX To 0 Step -1
                    MagneticFieldY(x, y, z) = Chyh(x, y, z) * MagneticFieldY(x, y, z) + Chyez(x, y, z) * (ElectricFieldZ(x + 1, y, z) - ElectricFieldZ(x, y, z)) + Chyex(x, y, z) * (ElectricFieldX(x, y, z + 1) - ElectricFieldX(x, y, z))
                Next
            Next
        Next
        For z = Frmmain._sizeOfZ To 0 Step -1
            For y = Frmmain._sizeOfY To 0 Step -1
                For x = Frmmain._sizeOfX To 0 Step -1
                    MagneticFieldZ(x, y, z) = CoeffHzH(x, y, z) * MagneticFieldZ(x, y, z) + Chzex(x, y, z) * (ElectricFieldX(x, y + 1, z) - ElectricFieldX(x, y, z)) + Chzey(x, y, z) * (ElectricFieldY(x + 1, y, z) - ElectricFieldY(x, y, z))
                Next
            Next
        Next
    End Sub
    ''' <summary>
    ''' Adds CPML corrections to Ey and Ez in the x-boundary layers. Only Ey and Ez are corrected
    ''' because, in UpdateE3D, only those components take differences along x. The psi arrays carry
    ''' running sums from step to step. Because the corrections add to the E values already present,
    ''' the result depends on whether this runs after the main E update.
    ''' </summary>
    Public Sub UpdateE_CPML2x()
        Dim x As Integer
        Dim y As Integer
        Dim z As Integer
        Dim ijk As Integer
        For z = 0 To Frmmain._sizeOfZ
            For y = 0 To Frmmain._sizeOfY
                For x = 0 To _CFS_PML_Depth
                    ' The difference H(x+1) - H(x) is the one the main update uses at cell x+1, so
                    ' psi index x corrects E at x+1. With a depth of 10, cells 1 through 11 are
                    ' corrected.
                    PsiEyXNeg(x, y, z) = BetaXNeg(x) * PsiEyXNeg(x, y, z) + AlphaXNeg(x) * (MagneticFieldZ(x + 1, y, z) - MagneticFieldZ(x, y, z))
                    PsiEzXNeg(x, y, z) = BetaXNeg(x) * PsiEzXNeg(x, y, z) + AlphaXNeg(x) * (MagneticFieldY(x + 1, y, z) - MagneticFieldY(x, y, z))
                    ElectricFieldY(x + 1, y, z) = ElectricFieldY(x + 1, y, z) + CoeffPsiEyXNeg(x, y, z) * PsiEyXNeg(x, y, z)
                    ElectricFieldZ(x + 1, y, z) = ElectricFieldZ(x + 1, y, z) + CoeffPsiEzXNeg(x, y, z) * PsiEzXNeg(x, y, z)
                Next
            Next
        Next
        For z = 0 To Frmmain._sizeOfZ
            For y = 0 To Frmmain._sizeOfY
                For x = 0 To _CFS_PML_Depth
                    ' Maps local index x onto the high-x edge. With _sizeOfX = 100 and a depth of
                    ' 10, x = 0 gives 90 and x = 10 gives 100.
                    ijk = Frmmain._sizeOfX - _CFS_PML_Depth + x
                    psieyxp(x, y, z) = BetaXPos(x) * psieyxp(x, y, z) + AlphaXPos(x) * (MagneticFieldZ(ijk, y, z) - MagneticFieldZ(ijk - 1, y, z))
                    psiezxp(x, y, z) = BetaXPos(x) * psiezxp(x, y, z) + AlphaXPos(x) * (MagneticFieldY(ijk, y, z) - MagneticFieldY(ijk - 1, y, z))
                Next
            Next
        Next
        ' The psi values are updated for x from 0, but only x from 1 to the depth (grid cells
        ' _sizeOfX - depth + 1 through _sizeOfX) are added to E.
        For z = 0 To Frmmain._sizeOfZ
            For y = 0 To Frmmain._sizeOfY
                For x = 1 To _CFS_PML_Depth
                    ijk = Frmmain._sizeOfX - _CFS_PML_Depth + x
                    ElectricFieldY(ijk, y, z) = ElectricFieldY(ijk, y, z) + CPsieyxp(x, y, z) * psieyxp(x, y, z)
                    ElectricFieldZ(ijk, y, z) = ElectricFieldZ(ijk, y, z) + CPsiezxp(x, y, z) * psiezxp(x, y, z)
                Next
            Next
        Next
    End Sub

End Class
End Namespace
