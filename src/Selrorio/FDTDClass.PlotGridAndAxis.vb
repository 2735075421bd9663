' Plots one field component along a single row of the 3-D grid as a line graph, and separately
' draws a small labelled X/Y/Z axis marker. PlotGrid reads the two sweep text boxes to fix the two
' grid indexes that stay constant, and records where that row lies on the board through
' GetXPlotCursor and GetYPlotCursor. It then copies the selected component's values along the
' remaining axis into a buffer, widens the shared min/max, and has the Cartesian picture box draw
' its axis before stroking the curve. DrawAxis needs only the paint event and Panel1's size and
' scroll position. Option Compare Text makes the file's text comparisons ignore case.
Option Compare Text
Option Strict Off
Option Explicit On

Namespace Selrorio
Partial Public Class FDTDClass


    ''' <summary>
    ''' Meant to run inside a paint handler for the Cartesian picture box, after the field arrays
    ''' hold values. The Select on the sweep variable decides which axis is swept (Phi along x,
    ''' Radius along y, Theta along z); the other two indexes are fixed from the sweep boxes.
    ''' </summary>
    Public Sub PlotGrid(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' Any exception is swallowed by the empty Catch, leaving whatever was already painted.
        ' That includes non-numeric sweep text failing CSng and an index past an array bound.
        Try
            Dim i, j, k As Integer
            Dim pen As New Pen(Brushes.Red)
            Dim x0 As Single
            Dim y0 As Single
            Dim x1 As Single
            Dim y1 As Single
            '/////////////////////////////////////////////////////////////////////////////////////
            'plots minumum and maximum values of Y (power, dB, voltage...) on Cartesian plot
            '/////////////////////////////////////////////////////////////////////////////////////
            Dim magnitudes As FrmMain.MaxMinMagAng
            ' Visual Basic array bounds are inclusive, so sizing by the largest grid size leaves a
            ' slot for every cell 0 through that size on whichever axis is swept.
            Dim temp(Math.Max(Math.Max(FrmMain._sizeOfX, FrmMain._sizeOfY), FrmMain._sizeOfZ)) As Object
            Dim xPixcels, yPixcels As Single
            Dim yBase As Single
            Dim initilized As Boolean = True
            Dim index As Single
            ' Both cursors are reset on each call. Phi sets only the Y cursor, Radius only the X
            ' cursor and Theta both, so an unused one stays 0.
            plotCursorX = 0.0
            plotCursorY = 0.0
            ''''''''''''''
            magnitudes.minFrequency = 0
            ''''''''''''''

            Select Case FrmMain.sweepVariableString
                Case Phi
                    index = FrmMain._sizeOfX
                    ' The horizontal extent handed to the axis is the swept length in cells times
                    ' cell size times 1000. For example, 200 cells of 0.0005 give 100.
                    magnitudes.maxFrequency = index * FrmMain.CellSizeX * 1000
                    ' The sweep value is divided by cell size and 1000 to give a cell count, which
                    ' is rounded on assignment to the Integer. That unshifted count feeds the
                    ' board cursor before it is turned into an array row.
                    j = CSng(FrmMain.Sweep1ToolStripTextBox.Text) / FrmMain.CellSizeY / 1000
                    plotCursorY = GetYPlotCursor(j)
                    ' The array row is counted from the top, past the PML, the top port padding
                    ' and the margin. For example, _sizeOfY 100, PML 10, portdyTop 5, margin 2
                    ' and j 10 give row 73.
                    j = CInt(FrmMain._sizeOfY - _CFS_PML_Depth - FrmMain.portdyTop - FrmMain.FDTDmarginY - j)
                    ' Keeps the row clear of the PML and port padding at both the top and the
                    ' bottom of the grid.
                    If j < _CFS_PML_Depth + FrmMain.portdyTop Then j = _CFS_PML_Depth + FrmMain.portdyTop
                    If j > FrmMain._sizeOfY - _CFS_PML_Depth - FrmMain.portdyBottom Then j = FrmMain._sizeOfY - _CFS_PML_Depth - FrmMain.portdyBottom
                    k = CSng(FrmMain.Sweep2ToolStripTextBox.Text) / FrmMain.CellSizeZ / 1000
                    ' The depth index is only held within 0 to _sizeOfZ and is not moved off the
                    ' PML.
                    If k < 0 Then k = 0
                    If k > FrmMain._sizeOfZ Then k = FrmMain._sizeOfZ
                Case Radius
                    index = FrmMain._sizeOfY
                    magnitudes.maxFrequency = index * FrmMain.CellSizeY * 1000
                    k = CSng(FrmMain.Sweep2ToolStripTextBox.Text) / FrmMain.CellSizeZ / 1000
                    If k < 0 Then k = 0
                    If k > FrmMain._sizeOfZ Then k = FrmMain._sizeOfZ
                    ' Same conversion as the row: the raw column count goes to the cursor first,
                    ' then is shifted into an array column.
                    i = (CSng(FrmMain.Sweep1ToolStripTextBox.Text) / FrmMain.CellSizeX / 1000)
                    plotCursorX = GetXPlotCursor(i)
                    ' Columns are counted from the left, past the PML, the margin and the left
                    ' port padding. For example, PML 10, margin 2, portdxLeft 5 and i 20 give
                    ' column 37.
                    i = CInt(_CFS_PML_Depth + FrmMain.FDTDmarginX + FrmMain.portdxLeft + i)
                    ' Keeps the column clear of the PML and the left and right port padding.
                    If i < _CFS_PML_Depth + FrmMain.portdxLeft Then i = _CFS_PML_Depth + FrmMain.portdxLeft
                    If i > FrmMain._sizeOfX - _CFS_PML_Depth - FrmMain.portdxRight Then i = FrmMain._sizeOfX - _CFS_PML_Depth - FrmMain.portdxRight

                Case Theta
                    index = FrmMain._sizeOfZ
                    magnitudes.maxFrequency = index * FrmMain.CellSizeZ * 1000
                    ' Theta fixes both i and j, so both cursors are set, with the same shifts and
                    ' clamps as the other cases.
                    i = (CSng(FrmMain.Sweep1ToolStripTextBox.Text) / FrmMain.CellSizeX / 1000)
                    plotCursorX = GetXPlotCursor(i)
                    i = CInt(_CFS_PML_Depth + FrmMain.FDTDmarginX + FrmMain.portdxLeft + i)
                    If i < _CFS_PML_Depth + FrmMain.portdxLeft Then i = _CFS_PML_Depth + FrmMain.portdxLeft
                    If i > FrmMain._sizeOfX - _CFS_PML_Depth - FrmMain.portdxRight Then i = FrmMain._sizeOfX - _CFS_PML_Depth - FrmMain.portdxRight
                    j = (CSng(FrmMain.Sweep2ToolStripTextBox.Text) / FrmMain.CellSizeY / 1000)
                    plotCursorY = GetYPlotCursor(j)
                    j = CInt(FrmMain._sizeOfY - _CFS_PML_Depth - FrmMain.portdyTop - FrmMain.FDTDmarginY - j)
                    If j < _CFS_PML_Depth + FrmMain.portdyTop Then j = _CFS_PML_Depth + FrmMain.portdyTop
                    If j > FrmMain._sizeOfY - _CFS_PML_Depth - FrmMain.portdyBottom Then j = FrmMain._sizeOfY - _CFS_PML_Depth - FrmMain.portdyBottom
            End Select

            ' Each branch reads every cell from 0 to index inclusive at the fixed pair of indexes.
            ' maxDisplayPlotGrid and minDisplayPlotGrid are class fields that are not reset here,
            ' so across repaints the range only widens, and a shrinking curve is drawn against the
            ' widest range seen.
            Select Case FrmMain.sweepVariableString
                Case Phi
                    For i = 0 To index
                        Select Case FrmMain.viewField
                            Case FrmMain.viewFieldEnum.Ex
                                If ElectricFieldX(i, j, k) > maxDisplayPlotGrid Then maxDisplayPlotGrid = ElectricFieldX(i, j, k)
                                If ElectricFieldX(i, j, k) < minDisplayPlotGrid Then minDisplayPlotGrid = ElectricFieldX(i, j, k)
                                temp(i) = ElectricFieldX(i, j, k)
                            Case FrmMain.viewFieldEnum.Ey
                                If ElectricFieldY(i, j, k) > maxDisplayPlotGrid Then maxDisplayPlotGrid = ElectricFieldY(i, j, k)
                                If ElectricFieldY(i, j, k) < minDisplayPlotGrid Then minDisplayPlotGrid = ElectricFieldY(i, j, k)
                                temp(i) = ElectricFieldY(i, j, k)
                            Case FrmMain.viewFieldEnum.Ez
                                If ElectricFieldZ(i, j, k) > maxDisplayPlotGrid Then maxDisplayPlotGrid = ElectricFieldZ(i, j, k)
                                If ElectricFieldZ(i, j, k) < minDisplayPlotGrid Then minDisplayPlotGrid = ElectricFieldZ(i, j, k)
                                temp(i) = ElectricFieldZ(i, j, k)
                            Case FrmMain.viewFieldEnum.Hx
                                If MagneticFieldX(i, j, k) > maxDisplayPlotGrid Then maxDisplayPlotGrid = MagneticFieldX(i, j, k)
                                If MagneticFieldX(i, j, k) < minDisplayPlotGrid Then minDisplayPlotGrid = MagneticFieldX(i, j, k)
                                temp(i) = MagneticFieldX(i, j, k)
                            Case FrmMain.viewFieldEnum.Hy
                                If MagneticFieldY(i, j, k) > maxDisplayPlotGrid Then maxDisplayPlotGrid = MagneticFieldY(i, j, k)
                                If MagneticFieldY(i, j, k) < minDisplayPlotGrid Then minDisplayPlotGrid = MagneticFieldY(i, j, k)
                                temp(i) = MagneticFieldY(i, j, k)
                            Case FrmMain.viewFieldEnum.Hz
                                If MagneticFieldZ(i, j, k) > maxDisplayPlotGrid Then maxDisplayPlotGrid = MagneticFieldZ(i, j, k)
                                If MagneticFieldZ(i, j, k) < minDisplayPlotGrid Then minDisplayPlotGrid = MagneticFieldZ(i, j, k)
                                temp(i) = MagneticFieldZ(i, j, k)
                        End Select
                    Next

                Case Radius
                    For j = 0 To index
                        Select Case FrmMain.viewField
                            Case FrmMain.viewFieldEnum.Ex
                                If ElectricFieldX(i, j, k) > maxDisplayPlotGrid Then maxDisplayPlotGrid = ElectricFieldX(i, j, k)
                                If ElectricFieldX(i, j, k) < minDisplayPlotGrid Then minDisplayPlotGrid = ElectricFieldX(i, j, k)
                                temp(j) = ElectricFieldX(i, j, k)
                            Case FrmMain.viewFieldEnum.Ey
                                If ElectricFieldY(i, j, k) > maxDisplayPlotGrid Then maxDisplayPlotGrid = ElectricFieldY(i, j, k)
                                If ElectricFieldY(i, j, k) < minDisplayPlotGrid Then minDisplayPlotGrid = ElectricFieldY(i, j, k)
                                temp(j) = ElectricFieldY(i, j, k)
                            Case FrmMain.viewFieldEnum.Ez
                                If ElectricFieldZ(i, j, k) > maxDisplayPlotGrid Then maxDisplayPlotGrid = ElectricFieldZ(i, j, k)
                                If ElectricFieldZ(i, j, k) < minDisplayPlotGrid Then minDisplayPlotGrid = ElectricFieldZ(i, j, k)
                                temp(j) = ElectricFieldZ(i, j, k)
                            Case FrmMain.viewFieldEnum.Hx
                                If MagneticFieldX(i, j, k) > maxDisplayPlotGrid Then maxDisplayPlotGrid = MagneticFieldX(i, j, k)
                                If MagneticFieldX(i, j, k) < minDisplayPlotGrid Then minDisplayPlotGrid = MagneticFieldX(i, j, k)
                                temp(j) = MagneticFieldX(i, j, k)
                            Case FrmMain.viewFieldEnum.Hy
                                If MagneticFieldY(i, j, k) > maxDisplayPlotGrid Then maxDisplayPlotGrid = MagneticFieldY(i, j, k)
                                If MagneticFieldY(i, j, k) < minDisplayPlotGrid Then minDisplayPlotGrid = MagneticFieldY(i, j, k)
                                temp(j) = MagneticFieldY(i, j, k)
                            Case FrmMain.viewFieldEnum.Hz
                                If MagneticFieldZ(i, j, k) > maxDisplayPlotGrid Then maxDisplayPlotGrid = MagneticFieldZ(i, j, k)
                                If MagneticFieldZ(i, j, k) < minDisplayPlotGrid Then minDisplayPlotGrid = MagneticFieldZ(i, j, k)
                                temp(j) = MagneticFieldZ(i, j, k)
                        End Select
                    Next
                Case Theta
                    For k = 0 To index
                        Select Case FrmMain.viewField
                            Case FrmMain.viewFieldEnum.Ex
                                If ElectricFieldX(i, j, k) > maxDisplayPlotGrid Then maxDisplayPlotGrid = ElectricFieldX(i, j, k)
                                If ElectricFieldX(i, j, k) < minDisplayPlotGrid Then minDisplayPlotGrid = ElectricFieldX(i, j, k)
                                temp(k) = ElectricFieldX(i, j, k)
                            Case FrmMain.viewFieldEnum.Ey
                                If ElectricFieldY(i, j, k) > maxDisplayPlotGrid Then maxDisplayPlotGrid = ElectricFieldY(i, j, k)
                                If ElectricFieldY(i, j, k) < minDisplayPlotGrid Then minDisplayPlotGrid = ElectricFieldY(i, j, k)
                                temp(k) = ElectricFieldY(i, j, k)
                            Case FrmMain.viewFieldEnum.Ez
                                If ElectricFieldZ(i, j, k) > maxDisplayPlotGrid Then maxDisplayPlotGrid = ElectricFieldZ(i, j, k)
                                If ElectricFieldZ(i, j, k) < minDisplayPlotGrid Then minDisplayPlotGrid = ElectricFieldZ(i, j, k)
                                temp(k) = ElectricFieldZ(i, j, k)
                            Case FrmMain.viewFieldEnum.Hx
                                If MagneticFieldX(i, j, k) > maxDisplayPlotGrid Then maxDisplayPlotGrid = MagneticFieldX(i, j, k)
                                If MagneticFieldX(i, j, k) < minDisplayPlotGrid Then minDisplayPlotGrid = MagneticFieldX(i, j, k)
                                temp(k) = MagneticFieldX(i, j, k)
                            Case FrmMain.viewFieldEnum.Hy
                                If MagneticFieldY(i, j, k) > maxDisplayPlotGrid Then maxDisplayPlotGrid = MagneticFieldY(i, j, k)
                                If MagneticFieldY(i, j, k) < minDisplayPlotGrid Then minDisplayPlotGrid = MagneticFieldY(i, j, k)
                                temp(k) = MagneticFieldY(i, j, k)
                            Case FrmMain.viewFieldEnum.Hz
                                If MagneticFieldZ(i, j, k) > maxDisplayPlotGrid Then maxDisplayPlotGrid = MagneticFieldZ(i, j, k)
                                If MagneticFieldZ(i, j, k) < minDisplayPlotGrid Then minDisplayPlotGrid = MagneticFieldZ(i, j, k)
                                temp(k) = MagneticFieldZ(i, j, k)
                        End Select
                    Next
            End Select
            ' The Y range given to the axis is the same accumulated range used to scale the curve,
            ' so labels and points agree.
            magnitudes.minYMag = minDisplayPlotGrid
            magnitudes.maxYMag = maxDisplayPlotGrid


            ' Gives grid cells per pixel across the plot width minus an XOrigin margin on each
            ' side. For example, index 100, width 500 and XOrigin 50 give 0.25, so cell 40 lands
            ' at 40 / 0.25 + 50 = 210. The tiny added term keeps the divisor nonzero when index is
            ' 0.
            xPixcels = index / (FrmMain.PictureBox3.Width - 2 * FrmMain.cartesianPictureBox3.XOrigin) + 0.000000000000000000000000000000000000000000001
            ' Gives field units per pixel of usable height. For example, a range of -2 to 2 over
            ' 400 pixels gives 0.01, so a value of 1 sits 300 pixels above the base. The tiny term
            ' keeps the divisor nonzero when every value is equal, which puts the whole curve on
            ' the base line.
            yPixcels = (maxDisplayPlotGrid - minDisplayPlotGrid) / (FrmMain.PictureBox3.Height - FrmMain.cartesianPictureBox3.XOrigin + FrmMain.cartesianPictureBox3._yHeightOffset - 10) + 0.000000000000000000000000000000000000000000001
            ' The axis is drawn before the curve so the curve paints over it.
            FrmMain.cartesianPictureBox3.PlotAxis(e, "Grid Values", , , , magnitudes)
            ' The bottom line that the minimum value maps to, before the height offset added per
            ' point.
            yBase = FrmMain.cartesianPictureBox3.Height - FrmMain.cartesianPictureBox3.YOrigin + FrmMain.cartesianPictureBox3._yHeightOffset - 10
            For i = 0 To index
                ' The first cell only seeds the starting point. Each later cell draws a segment
                ' from the previous point, so fewer than two cells draw no curve.
                If initilized Then
                    x0 = i / xPixcels + FrmMain.cartesianPictureBox3.XOrigin
                    y0 = yBase - ((temp(i) - minDisplayPlotGrid) / yPixcels) + FrmMain.cartesianPictureBox3._yHeightOffset
                    initilized = False
                Else
                    x1 = i / xPixcels + FrmMain.cartesianPictureBox3.XOrigin
                    y1 = yBase - ((temp(i) - minDisplayPlotGrid) / yPixcels) + FrmMain.cartesianPictureBox3._yHeightOffset
                    e.Graphics.DrawLine(pen, x0, y0, x1, y1)
                    x0 = x1
                    y0 = y1

                End If
            Next
        Catch

        End Try

    End Sub
    ''' <summary>
    ''' Converts a column count to a horizontal position on the board rectangle, measured from its
    ''' left edge. For example, board X 20, count 10, cell size 0.001 and xScale 0.1 give 20 + 10 ×
    ''' 0.001 / 0.1 × 1000 = 120. No return type is declared, so the result comes back as Object.
    ''' </summary>
    Public Function GetXPlotCursor(ByVal gridIndex As Single)
        Return FrmMain.LayoutBoxMain.boardRectangle.X + (gridIndex * FrmMain.CellSizeX / FrmMain.xScale * 1000)
    End Function
    ''' <summary>
    ''' Same scale as GetXPlotCursor, also using xScale, but measured upward from the board's bottom
    ''' edge, so a larger count gives a smaller Y.
    ''' </summary>
    Public Function GetYPlotCursor(ByVal gridIndex As Single)
        Return FrmMain.LayoutBoxMain.boardRectangle.Y + FrmMain.LayoutBoxMain.boardRectangle.Height - (gridIndex * FrmMain.CellSizeY / FrmMain.xScale * 1000)
    End Function
    ''' <summary>
    ''' Draws three 40- and 20-pixel arrows with letters, all from one origin, in the panel's
    ''' visible area.
    ''' </summary>
    Public Sub DrawAxis(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim fon As New Font("Arial", 20)
        Dim Point3 As Drawing.Point
        Dim Point4 As Drawing.Point
        Dim x, y, width, height As Integer
        ' The division yields a Double that is rounded into the Integer. For example, a 600-pixel
        ' panel gives an origin 100 pixels in from the left.
        width = FrmMain.Panel1.Width / 6
        height = FrmMain.Panel1.Height
        ' Adding the scroll offsets keeps the marker at the same spot in the visible area while
        ' the panel is scrolled.
        x = FrmMain.Panel1.HorizontalScroll.Value + width
        y = FrmMain.Panel1.VerticalScroll.Value + height - 80

        Point3.X = x
        Point4.X = x + 40
        Point3.Y = y
        Point4.Y = y
        ' Point4 stays on the arrow tip while Point3 moves to each barb end. The label moves
        ' Point4 only after both barbs, so the barbs must be drawn before the label.
        e.Graphics.DrawLine(Pens.Black, Point3, Point4)

        ' Barbs sit 5 pixels back and 5 pixels to either side of the tip.
        Point3.X = Point4.X - 5
        Point3.Y = Point4.Y - 5
        e.Graphics.DrawLine(Pens.Black, Point3, Point4)

        Point3.X = Point4.X - 5
        Point3.Y = Point4.Y + 5
        e.Graphics.DrawLine(Pens.Black, Point3, Point4)
        ' The X label is drawn 5 pixels left of and 20 pixels above the tip.
        Point4.X = Point4.X - 5
        Point4.Y = Point4.Y - 20
        e.Graphics.DrawString("X", fon, Brushes.Black, Point4)

        Point3.X = x
        Point4.X = x
        Point3.Y = y
        ' The Y arrow points up, since screen Y grows downward.
        Point4.Y = y - 40
        e.Graphics.DrawLine(Pens.Black, Point3, Point4)

        Point3.X = Point4.X - 5
        Point3.Y = Point4.Y + 5
        e.Graphics.DrawLine(Pens.Black, Point3, Point4)

        Point3.X = Point4.X + 5
        Point3.Y = Point4.Y + 5
        e.Graphics.DrawLine(Pens.Black, Point3, Point4)
        Point4.X = Point4.X - 10
        Point4.Y = Point4.Y - 30
        ' The Y label sits 10 pixels left of and 30 pixels above the tip.
        e.Graphics.DrawString("Y", fon, Brushes.Black, Point4)

        Point3.X = x
        Point3.Y = y
        ' Z is drawn as a diagonal going down and to the left, so the marker reads as a 3-D
        ' corner. Its barbs run 5 pixels up from the tip and 5 pixels to its right.
        Point4.X = x - 20
        Point4.Y = y + 20
        e.Graphics.DrawLine(Pens.Black, Point3, Point4)

        Point3.X = Point4.X
        Point3.Y = Point4.Y - 5
        e.Graphics.DrawLine(Pens.Black, Point3, Point4)

        Point3.X = Point4.X + 5
        Point3.Y = Point4.Y
        e.Graphics.DrawLine(Pens.Black, Point3, Point4)
        Point4.X = Point4.X - 20
        Point4.Y = Point4.Y - 15
        e.Graphics.DrawString("Z", fon, Brushes.Black, Point4)
        ' The font is created on each paint and released here, while the stock pens and brushes
        ' are shared and are not disposed.
        fon.Dispose()

    End Sub
End Class
End Namespace
