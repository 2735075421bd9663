' Turns lumped resistors, capacitors and inductors, plus angled copper shapes, into per-cell
' coefficients on the shared FDTD grids. Each Add...2 part method lays metal with
' AddMicrostripline over the whole part footprint on metalLayer. It then recomputes the E-field
' update coefficients of a body rectangle (Ey for vertical parts, Ex otherwise) and marks those
' cells in partsGrid with 5, 6 or 7. AddInductance2 also appends an InductorPosition to
' inductorArrayList; UpdateInductors walks that list to couple E with CurrentDensity, and
' UpdateInductorSources does the same for Ez over inductorSourceArrayList. AddResistanceInZPlane
' applies the resistor scheme to Ez along a column of cells. The coefficient methods must run
' before the update methods read those grids, and AddInductance2 must run before UpdateInductors
' for its cells to be included.
Namespace Selrorio
Partial Public Class FDTDClass


    ''' <summary>
    ''' Folds a capacitor into the E update of its body cells. The lumped term 2·C·Δ(along the
    ''' part)/(product of the other two cell sizes) is added to both beta and the numerator of the
    ''' self coefficient. So with zero conductivity Ceye or Cexe comes out exactly 1, and the
    ''' capacitor only slows the field's response to H by raising beta. conductivity is passed only
    ''' to the metal pads.
    ''' </summary>
    Public Sub AddCapacitance2(ByRef part As partObjectClass, ByVal conductivity As Single, ByVal layer As Integer, ByVal layerNumber As Integer)
        Dim x1 As Integer
        Dim x2 As Integer
        Dim y1 As Integer
        Dim y2 As Integer

        Dim cellCapacitance As Single
        Dim beta As Single

        Dim capacitance As Single
        capacitance = part.part.prefix * part.part.Value 'The value of Capacitance in Farads

        Dim layerP As Integer
        Dim i As Integer
        Dim j As Integer
        layerP = layer

        ' The first rectangle is the whole footprint, width by length scaled by 1000, placed so
        ' that positionX/10 and positionY/10 mark its maximum X and Y edges; after conversion and
        ' clipping it becomes the metal pads.
        Dim rectF1 As New RectangleF
        If part.part.orientationVertical Then
            rectF1.Width = (part.part.width * 1000)
            rectF1.Height = (part.part.length * 1000)
            rectF1.X = (part.part.positionX / 10 - rectF1.Width)
            rectF1.Y = (part.part.positionY / 10 - rectF1.Height)
            rectF1 = ConvertRectangleFToRectangle(rectF1)
            rectF1 = ClipIfOutSideBoard(rectF1)
            AddMicrostripline(rectF1, conductivity, Frmmain.ElementType.metal, metalLayer, 1)

            ' The body rectangle reuses rectF1 but resets every field. With length2 = 0 it equals
            ' the footprint; otherwise it is length2 long and shifted in by half the difference,
            ' so it sits centred. Example: length 3 and length2 1 start 1000 in from the footprint
            ' start and end 1000 before its end.
            rectF1.Width = (part.part.width * 1000)
            If part.part.length2 = 0 Then
                rectF1.Height = (part.part.length * 1000)
                rectF1.Y = (part.part.positionY / 10 - rectF1.Height)
            Else
                rectF1.Height = (part.part.length2 * 1000)
                rectF1.Y = (part.part.positionY / 10 - part.part.length * 1000 + (part.part.length - part.part.length2) * 500)
            End If
            rectF1.X = (part.part.positionX / 10 - rectF1.Width)
            rectF1 = ConvertRectangleFToRectangle(rectF1)
            rectF1 = ClipIfOutSideBoard(rectF1)
            ' x2 is X plus Width and the loops run inclusive, so a converted width of 2 at X = 10
            ' touches cells 10, 11 and 12.
            x2 = rectF1.X + rectF1.Width
            x1 = rectF1.X
            y2 = rectF1.Y + rectF1.Height
            y1 = rectF1.Y

            ' Spreads the total capacitance over the body as per-cell capacitors. The y cells sit
            ' in series and the x cells in parallel, so each cell gets C times (y cells) over (x
            ' cells). Example: C = 1e-12 F over 3 x cells and 5 y cells gives cellCapacitance = 1e-12 * 5 / 3,
            ' about 1.67e-12 F per cell. The loops below cover x1 To x2 inclusive, which is why 1
            ' is added to each count.
            cellCapacitance = capacitance * (y2 - y1 + 1) / (x2 - x1 + 1)
            For i = x1 To x2
                For j = y1 To y2
                    ' Δy is in the numerator because the capacitor runs along y here; Δx·Δz is the
                    ' face normal to Ey.
                    beta = 2 * ErY(i, j, layerP) + Frmmain.TimeStep * sigmaey(i, j, layerP) + 2 * cellCapacitance * Frmmain.CellSizeY / (Frmmain.CellSizeX * Frmmain.CellSizeZ)
                    Ceye(i, j, layerP) = (2 * ErY(i, j, layerP) - Frmmain.TimeStep * sigmaey(i, j, layerP) + 2 * cellCapacitance * Frmmain.CellSizeY / (Frmmain.CellSizeX * Frmmain.CellSizeZ)) / beta
                    CoeffEyFromHx(i, j, layerP) = 2 * Frmmain.TimeStep / (beta * Frmmain.CellSizeZ)
                    CoeffEyFromHz(i, j, layerP) = -2 * Frmmain.TimeStep / (beta * Frmmain.CellSizeX)
                    ' Zeroing the current coefficient means any inductor entry overlapping these
                    ' cells adds nothing to Ey through them.
                    ElectricYCurrentCoef(i, j, layerP) = 0
                    partsGrid(i, j, layer) = 6
                Next j
            Next i

        Else
            rectF1.Height = (part.part.width * 1000)
            rectF1.Width = (part.part.length * 1000)
            rectF1.X = (part.part.positionX / 10 - rectF1.Width)
            rectF1.Y = (part.part.positionY / 10 - rectF1.Height)
            rectF1 = ConvertRectangleFToRectangle(rectF1)
            rectF1 = ClipIfOutSideBoard(rectF1)
            AddMicrostripline(rectF1, conductivity, Frmmain.ElementType.metal, metalLayer, 1)

            rectF1.Height = (part.part.width * 1000)
            If part.part.length2 = 0 Then
                rectF1.Width = (part.part.length * 1000)
                rectF1.X = (part.part.positionX / 10 - rectF1.Width)
            Else
                rectF1.Width = (part.part.length2 * 1000)
                rectF1.X = (part.part.positionX / 10 - part.part.length * 1000 + (part.part.length - part.part.length2) * 500)

            End If
            rectF1.Y = (part.part.positionY / 10 - rectF1.Height)
            rectF1 = ConvertRectangleFToRectangle(rectF1)
            rectF1 = ClipIfOutSideBoard(rectF1)
            x2 = rectF1.X + rectF1.Width
            x1 = rectF1.X
            y2 = rectF1.Y + rectF1.Height
            y1 = rectF1.Y

            ' In the horizontal branch the length runs along x, so the counts swap: C = 1e-12 F
            ' over 5 x cells and 3 y cells gives 1e-12 * 5 / 3 per cell.
            cellCapacitance = capacitance * (x2 - x1 + 1) / (y2 - y1 + 1)
            For i = x1 To x2
                For j = y1 To y2

                    ' Same scheme as the vertical branch, now for Ex, with Δx along the part and
                    ' Δz·Δy across it.
                    beta = 2 * ErX(i, j, layerP) + Frmmain.TimeStep * sigmaex(i, j, layerP) + 2 * cellCapacitance * Frmmain.CellSizeX / (Frmmain.CellSizeZ * Frmmain.CellSizeY)
                    Cexe(i, j, layerP) = (2 * ErX(i, j, layerP) - Frmmain.TimeStep * sigmaex(i, j, layerP) + 2 * cellCapacitance * Frmmain.CellSizeX / (Frmmain.CellSizeZ * Frmmain.CellSizeY)) / beta
                    CoeffExFromHz(i, j, layerP) = 2 * Frmmain.TimeStep / (beta * Frmmain.CellSizeY)
                    Cexhy(i, j, layerP) = -2 * Frmmain.TimeStep / (beta * Frmmain.CellSizeZ)
                    Cexj(i, j, layerP) = 0
                    partsGrid(i, j, layer) = 6
                Next j
            Next i
        End If

    End Sub
    ''' <summary>
    ''' Sets up an inductor's body cells as plain dielectric for Ex or Ey, then records them for
    ''' UpdateInductors. Unlike the capacitor and resistor, beta has no lumped term. The inductance
    ''' acts only through CurrentDensity, via the coupling coefficient -2Δt/beta written here and a
    ''' gain computed later from the stored per-cell inductance.
    ''' </summary>
    Public Sub AddInductance2(ByRef part As partObjectClass, ByVal conductivity As Single, ByVal layer As Integer, ByVal layerNumber As Integer)
        Dim x1 As Integer
        Dim x2 As Integer
        Dim y1 As Integer
        Dim y2 As Integer

        Dim cellInductance As Single
        Dim beta As Single

        Dim inductance As Single
        inductance = part.part.prefix * part.part.Value

        Dim layerP As Integer
        Dim i As Integer
        Dim j As Integer
        layerP = layer

        Dim rectF1 As New RectangleF
        If part.part.orientationVertical Then
            rectF1.Width = (part.part.width * 1000)
            rectF1.Height = (part.part.length * 1000)
            rectF1.X = (part.part.positionX / 10 - rectF1.Width)
            rectF1.Y = (part.part.positionY / 10 - rectF1.Height)
            rectF1 = ConvertRectangleFToRectangle(rectF1)
            rectF1 = ClipIfOutSideBoard(rectF1)
            AddMicrostripline(rectF1, conductivity, Frmmain.ElementType.metal, metalLayer, 1)

            rectF1.Width = (part.part.width * 1000)
            If part.part.length2 = 0 Then
                rectF1.Height = (part.part.length * 1000)
                rectF1.Y = (part.part.positionY / 10 - rectF1.Height)
            Else
                rectF1.Height = (part.part.length2 * 1000)
                rectF1.Y = (part.part.positionY / 10 - part.part.length * 1000 + (part.part.length - part.part.length2) * 500)
            End If
            rectF1.X = (part.part.positionX / 10 - rectF1.Width)
            rectF1 = ConvertRectangleFToRectangle(rectF1)
            rectF1 = ClipIfOutSideBoard(rectF1)
            x2 = rectF1.X + rectF1.Width
            x1 = rectF1.X
            y2 = rectF1.Y + rectF1.Height
            y1 = rectF1.Y

            ' Vertical inductors scale by x count over y count, the inverse of vertical
            ' capacitors: 10e-9 H over 2 x cells and 4 y cells gives 5e-9 H per cell.
            cellInductance = inductance * (x2 - x1 + 1) / (y2 - y1 + 1)
            For i = x1 To x2
                For j = y1 To y2

                    ' With zero conductivity beta is 2ε, so Ceye is 1 and CoeffEyFromHx reduces to
                    ' Δt/(ε·Δz).
                    beta = 2 * ErY(i, j, layerP) + Frmmain.TimeStep * sigmaey(i, j, layerP)
                    Ceye(i, j, layerP) = (2 * ErY(i, j, layerP) - Frmmain.TimeStep * sigmaey(i, j, layerP)) / beta
                    CoeffEyFromHx(i, j, layerP) = 2 * Frmmain.TimeStep / (Frmmain.CellSizeZ * beta)
                    CoeffEyFromHz(i, j, layerP) = -2 * Frmmain.TimeStep / (Frmmain.CellSizeX * beta)
                    ' Because of the negative sign, a positive CurrentDensity pulls Ey down on the
                    ' next UpdateInductors pass.
                    ElectricYCurrentCoef(i, j, layerP) = -2 * Frmmain.TimeStep / beta
                    partsGrid(i, j, layer) = 7
                Next j
            Next i

        Else
            rectF1.Height = (part.part.width * 1000)
            rectF1.Width = (part.part.length * 1000)
            rectF1.X = (part.part.positionX / 10 - rectF1.Width)
            rectF1.Y = (part.part.positionY / 10 - rectF1.Height)
            rectF1 = ConvertRectangleFToRectangle(rectF1)
            rectF1 = ClipIfOutSideBoard(rectF1)
            AddMicrostripline(rectF1, conductivity, Frmmain.ElementType.metal, metalLayer, 1)

            rectF1.Height = (part.part.width * 1000)
            If part.part.length2 = 0 Then
                rectF1.Width = (part.part.length * 1000)
                rectF1.X = (part.part.positionX / 10 - rectF1.Width)
            Else
                rectF1.Width = (part.part.length2 * 1000)
                rectF1.X = (part.part.positionX / 10 - part.part.length * 1000 + (part.part.length - part.part.length2) * 500)

            End If
            rectF1.Y = (part.part.positionY / 10 - rectF1.Height)
            rectF1 = ConvertRectangleFToRectangle(rectF1)
            rectF1 = ClipIfOutSideBoard(rectF1)
            x2 = rectF1.X + rectF1.Width
            x1 = rectF1.X
            y2 = rectF1.Y + rectF1.Height
            y1 = rectF1.Y

            ' Horizontal inductors swap to y count over x count.
            cellInductance = inductance * (y2 - y1 + 1) / (x2 - x1 + 1)
            For i = x1 To x2
                For j = y1 To y2

                    beta = 2 * ErX(i, j, layerP) + Frmmain.TimeStep * sigmaex(i, j, layerP)
                    Cexe(i, j, layerP) = (2 * ErX(i, j, layerP) - Frmmain.TimeStep * sigmaex(i, j, layerP)) / beta
                    CoeffExFromHz(i, j, layerP) = 2 * Frmmain.TimeStep / (Frmmain.CellSizeY * beta)
                    Cexhy(i, j, layerP) = -2 * Frmmain.TimeStep / (Frmmain.CellSizeZ * beta)
                    Cexj(i, j, layerP) = -2 * Frmmain.TimeStep / beta
                    partsGrid(i, j, layer) = 7
                Next j
            Next i

        End If

        ' Only the rectangle and cellInductance of the branch that ran are stored. UpdateInductors needs both
        ' to find the cells and to compute its gain. IsPrime receives the per-cell inductance.
        Dim ip1 As New InductorPosition
        ip1.IsPrime = cellInductance
        ip1.orientationVertical = part.part.orientationVertical
        ip1.viStart = x1
        ip1.viEnd = x2
        ip1.vjStart = y1
        ip1.vjEnd = y2
        ip1.layer = layer
        ' Each call appends one more entry and nothing here removes any, so adding the same part
        ' twice makes UpdateInductors process its cells twice per pass.
        inductorArrayList.Add(ip1)

    End Sub
    ''' <summary>
    ''' For each entry, and for every layer from bottomLayer to topLayer, each cell in the entry's
    ''' rectangle first adds CezjCoefficient times the old CurrentDensity to Ez. CurrentDensity then
    ''' grows by beta1 times that new Ez; swapping the two lines would let Ez see a current already
    ''' advanced in the same pass. The entry's layer field is not read, so each entry spans the full
    ''' layer range. Here j and k index x and y.
    ''' </summary>
    Public Sub UpdateInductorSources()
        Dim tempPositions As New InductorPosition
        Dim ip1EnumInductors As IEnumerator
        ip1EnumInductors = inductorSourceArrayList.GetEnumerator()
        Dim j As Integer
        Dim k As Integer
        Dim layer As Integer
        Dim beta1 As Single
        While ip1EnumInductors.MoveNext
            tempPositions = ip1EnumInductors.Current

            ' beta1 is Δt·Δz over (L·Δx·Δy), where L is the entry's IsPrime. Single division by
            ' zero does not throw, so an IsPrime of 0 gives an infinite gain.
            beta1 = (Frmmain.TimeStep * Frmmain.CellSizeZ) / (tempPositions.IsPrime * Frmmain.CellSizeX * Frmmain.CellSizeY)
            For layer = Frmmain.bottomLayer To Frmmain.topLayer
                For j = tempPositions.viStart To tempPositions.viEnd
                    For k = tempPositions.vjStart To tempPositions.vjEnd
                        ElectricFieldZ(j, k, layer) = ElectricFieldZ(j, k, layer) + (CezjCoefficient(j, k, layer) * CurrentDensity(j, k, layer))
                        CurrentDensity(j, k, layer) = CurrentDensity(j, k, layer) + beta1 * ElectricFieldZ(j, k, layer)
                    Next k
                Next j
            Next
        End While


    End Sub
    ''' <summary>
    ''' Advances each entry of inductorArrayList on Ey when it is vertical and on Ex otherwise, only
    ''' on its stored layer. The order matches UpdateInductorSources: E takes the old current
    ''' through the coefficient AddInductance2 set, then the current integrates the new E. All
    ''' entries share CurrentDensity, so two entries over one cell add into the same value.
    ''' </summary>
    Public Sub UpdateInductors()
        Dim tempPositions As New InductorPosition
        Dim ip1EnumInductors As IEnumerator
        ip1EnumInductors = inductorArrayList.GetEnumerator()
        Dim i As Integer
        Dim j As Integer
        Dim layer As Integer
        Dim beta1 As Single
        While ip1EnumInductors.MoveNext
            tempPositions = ip1EnumInductors.Current

            layer = tempPositions.layer
            If tempPositions.orientationVertical Then


                ' Worked gain: Δt = 1e-12, Δx = Δy = Δz = 1e-4 and a per-cell L of 5e-9 give beta1
                ' = 1e-16 / 5e-17 = 2.
                beta1 = (Frmmain.TimeStep * Frmmain.CellSizeY) / (tempPositions.IsPrime * Frmmain.CellSizeX * Frmmain.CellSizeZ)
                For i = tempPositions.viStart To tempPositions.viEnd
                    For j = tempPositions.vjStart To tempPositions.vjEnd
                        ' AddInductance2 set ElectricYCurrentCoef to -2Δt/beta, so here a positive
                        ' current lowers Ey.
                        ElectricFieldY(i, j, layer) = ElectricFieldY(i, j, layer) + (ElectricYCurrentCoef(i, j, layer) * CurrentDensity(i, j, layer))
                        CurrentDensity(i, j, layer) = CurrentDensity(i, j, layer) + beta1 * ElectricFieldY(i, j, layer)
                    Next j
                Next i
            Else

                ' The horizontal gain has Δx on top, matching the Ex direction.
                beta1 = (Frmmain.TimeStep * Frmmain.CellSizeX) / (tempPositions.IsPrime * Frmmain.CellSizeY * Frmmain.CellSizeZ)
                For i = tempPositions.viStart To tempPositions.viEnd
                    For j = tempPositions.vjStart To tempPositions.vjEnd
                        ElectricFieldX(i, j, layer) = ElectricFieldX(i, j, layer) + Cexj(i, j, layer) * CurrentDensity(i, j, layer)
                        CurrentDensity(i, j, layer) = CurrentDensity(i, j, layer) + beta1 * ElectricFieldX(i, j, layer)
                    Next j
                Next i

            End If
        End While


    End Sub
    ''' <summary>
    ''' Builds a zero-sized rectangle at the part position plus the point offset, divided by 10 like
    ''' the other position scaling here, and returns it after ConvertRectangleFToRectangle. Only X
    ''' and Y are set; Width and Height stay 0.
    ''' </summary>
    Public Function DiagonalLineCaluclateRect(ByVal positionX As Single, ByVal positionY As Single, ByVal point As PointF) As RectangleF
        Dim rectf1 As New RectangleF
        rectf1.X = ((positionX + point.X) / 10)
        rectf1.Y = ((positionY + point.Y) / 10)
        rectf1 = ConvertRectangleFToRectangle(rectf1)
        Return rectf1
    End Function
    ''' <summary>
    ''' Fills a four-corner copper shape whose two long edges run from corner 0 to 3 and from 1 to
    ''' 2. placePartsFlag picks the part's own corners; otherwise it uses the outline from
    ''' CalculateCopperPour. layerNumber 1 selects metalLayer and any other value metalLayerBottom.
    ''' The fill scans between the ends of edge 0–3 and, on each scan line, passes every cell
    ''' between the two edge lines to AddMetalCoefficients2.
    ''' </summary>
    Public Sub AddDiagonalMicrostripline(ByRef part As partObjectClass, ByRef conductivity As Single, ByRef type As Frmmain.ElementType, ByRef placePartsFlag As Boolean, ByVal layerNumber As Integer)
        Dim layerP As Integer
        If layerNumber = 1 Then
            layerP = metalLayer
        Else
            layerP = metalLayerBottom
        End If
        Dim i As Integer
        Dim j As Integer
        Dim point(3) As PointF
        Dim point2(3) As PointF
        point(0).X = part.part.positionX + part.part.point1.X
        point(0).Y = part.part.positionY + part.part.point1.Y
        point(1).X = part.part.positionX + part.part.point2.X
        point(1).Y = part.part.positionY + part.part.point2.Y
        point(2).X = part.part.positionX + part.part.point3.X
        point(2).Y = part.part.positionY + part.part.point3.Y
        point(3).X = part.part.positionX + part.part.point4.X
        point(3).Y = part.part.positionY + part.part.point4.Y
        Dim p As PointF
        Dim p2 As PointF
        p.X = part.part.positionX
        p.Y = part.part.positionY
        ' CalculateCopperPour receives the corners while they are still absolute coordinates; the
        ' loop below overwrites point with converted, clipped grid points.
        point2 = Frmmain.LayoutBoxMain.CalculateCopperPour(part.part, point)
        For i = 0 To 3
            point(i) = ConvertPointFToPoint(p, point(i))
            ' p2 is not assigned, so copper-pour corners go through conversion with a zero
            ' reference point, while part corners use the part position.
            point2(i) = ConvertPointFToPoint(p2, point2(i))

            point(i) = ClipIfOutSideBoardPoint(point(i))
            point2(i) = ClipIfOutSideBoardPoint(point2(i))
        Next i
        Dim slope1 As Single
        Dim yintercept1 As Single
        Dim slope2 As Single
        Dim yintercept2 As Single
        If placePartsFlag Then
            ' Each edge becomes y = slope·x + intercept in grid units, with slope as rise over run
            ' between its two corners.
            slope1 = (point(3).Y - point(0).Y) / (point(3).X - point(0).X)
            yintercept1 = point(0).Y - (slope1 * point(0).X)

            slope2 = (point(2).Y - point(1).Y) / (point(2).X - point(1).X)
            yintercept2 = point(1).Y - (slope2 * point(1).X)
        Else
            slope1 = (point2(3).Y - point2(0).Y) / (point2(3).X - point2(0).X)
            yintercept1 = point2(0).Y - (slope1 * point2(0).X)

            slope2 = (point2(2).Y - point2(1).Y) / (point2(2).X - point2(1).X)
            yintercept2 = point2(1).Y - (slope2 * point2(1).X)
        End If

        ' A zero-length edge gives 0/0, which is NaN. It takes the slope of the opposite edge,
        ' drawn through its own corner, so the fill below stays finite.
        If Single.IsNaN(slope1) Then
            slope1 = slope2
            If placePartsFlag Then
                yintercept1 = point(0).Y - (slope1 * point(0).X)
            Else
                yintercept1 = point2(0).Y - (slope1 * point2(0).X)
            End If
        End If
        If Single.IsNaN(slope2) Then
            slope2 = slope1
            If placePartsFlag Then
                yintercept2 = point(1).Y - (slope2 * point(1).X)
            Else
                yintercept2 = point2(1).Y - (slope2 * point2(1).X)
            End If
        End If

        Dim tempy1 As Single
        Dim tempy2 As Single
        Dim tempx1 As Integer
        Dim tempx2 As Integer
        If placePartsFlag Then
            ' The scan range comes from corners 0 and 3. Rotations 1 and 5 scan along y and 3 and
            ' 7 along x, with the pair order fixed per rotation. A For with step 1 runs no passes
            ' when tempx1 exceeds tempx2, and for any other rotation both stay 0. Integer
            ' assignment rounds the corner coordinates.
            Select Case part.part.rotation
                Case 1
                    tempx1 = point(3).Y
                    tempx2 = point(0).Y
                Case 3
                    tempx1 = point(0).X
                    tempx2 = point(3).X
                Case 5
                    tempx1 = point(0).Y
                    tempx2 = point(3).Y
                Case 7
                    tempx1 = point(3).X
                    tempx2 = point(0).X
            End Select
        Else
            Select Case part.part.rotation
                Case 1
                    tempx1 = point2(3).Y
                    tempx2 = point2(0).Y
                Case 3
                    tempx1 = point2(0).X
                    tempx2 = point2(3).X
                Case 5
                    tempx1 = point2(0).Y
                    tempx2 = point2(3).Y
                Case 7
                    tempx1 = point2(3).X
                    tempx2 = point2(0).X
            End Select
        End If


        Select Case part.part.rotation
            Case 1, 5
                For j = tempx1 To tempx2
                    ' Rotations 1 and 5 scan rows j and solve each line for x, so tempy1 and
                    ' tempy2 hold x bounds. Example: slope 1 with intercept 2 and slope 1 with
                    ' intercept -3 at j = 10 give x = 8 and x = 13, filling i = 8 to 13.
                    tempy1 = (j - yintercept1) / slope1
                    tempy2 = (j - yintercept2) / slope2
                    ' The swap puts the lower bound first whichever edge lies on the left, since
                    ' the loop below only counts upward.
                    If (tempy1 > tempy2) Then
                        Dim tempz As Single = tempy2
                        tempy2 = tempy1
                        tempy1 = tempz
                    End If
                    ' CInt rounds to nearest with halves to even, so a bound of 8.5 becomes 8 and
                    ' 9.5 becomes 10.
                    For i = CInt(tempy1) To CInt(tempy2)
                        AddMetalCoefficients2(i, j, layerP, conductivity, type)
                    Next i
                Next j
            Case 3, 7
                For i = tempx1 To tempx2
                    ' Rotations 3 and 7 scan columns i and evaluate each line directly for the y
                    ' bounds; slope 0.5 and intercept 4 at i = 6 give 7.
                    tempy1 = slope1 * i + yintercept1
                    tempy2 = slope2 * i + yintercept2
                    If (tempy1 > tempy2) Then
                        Dim tempz As Single = tempy2
                        tempy2 = tempy1
                        tempy1 = tempz
                    End If

                    For j = CInt(tempy1) To CInt(tempy2)
                        AddMetalCoefficients2(i, j, layerP, conductivity, type)
                    Next j
                Next i
            ' Axis-aligned rotations fall through with no fill.
            Case 0, 2, 4, 6

        End Select

    End Sub
    ''' <summary>
    ''' Folds a resistor into the E update of its body cells. The term Δt·Δ(along)/(R·Δ·Δ) is added
    ''' to beta and subtracted in the numerator. With zero conductivity, 2ε = 1 and a term of 0.2,
    ''' Ceye is 0.8 / 1.2, about 0.67, which damps the field each step. The current coefficients are
    ''' left untouched, and cells are marked 5.
    ''' </summary>
    Public Sub AddResistance2(ByRef part As partObjectClass, ByVal conductivity As Single, ByVal layer As Integer, ByVal layerNumber As Integer)
        ' These bounds are Single, unlike in the other part methods; the Integer loop counters
        ' below convert them.
        Dim x1 As Single
        Dim x2 As Single
        Dim y1 As Single
        Dim y2 As Single

        Dim cellResistance As Single
        Dim beta As Single

        Dim resistance As Single
        resistance = part.part.prefix * part.part.Value

        Dim layerP As Integer
        Dim i As Integer
        Dim j As Integer
        layerP = layer

        Dim rectF1 As New RectangleF
        If part.part.orientationVertical Then
            rectF1.Width = (part.part.width * 1000)
            rectF1.Height = (part.part.length * 1000)
            rectF1.X = (part.part.positionX / 10 - rectF1.Width)
            rectF1.Y = (part.part.positionY / 10 - rectF1.Height)
            rectF1 = ConvertRectangleFToRectangle(rectF1)
            rectF1 = ClipIfOutSideBoard(rectF1)
            AddMicrostripline(rectF1, conductivity, Frmmain.ElementType.metal, metalLayer, 1)

            rectF1.Width = (part.part.width * 1000)
            If part.part.length2 = 0 Then
                rectF1.Height = (part.part.length * 1000)
                rectF1.Y = (part.part.positionY / 10 - rectF1.Height)
            Else
                rectF1.Height = (part.part.length2 * 1000)
                rectF1.Y = (part.part.positionY / 10 - part.part.length * 1000 + (part.part.length - part.part.length2) * 500)
            End If
            rectF1.X = (part.part.positionX / 10 - rectF1.Width)
            rectF1 = ConvertRectangleFToRectangle(rectF1)
            rectF1 = ClipIfOutSideBoard(rectF1)
            x2 = rectF1.X + rectF1.Width
            x1 = rectF1.X
            y2 = rectF1.Y + rectF1.Height
            y1 = rectF1.Y

            ' Per-cell resistance is R times (parallel cells) over (series cells), which is the
            ' inverse of the capacitor's scaling. Example: R = 50 over x1 = 10..11 (2 cells) and
            ' y1 = 20..23 (4 cells) gives cellResistance = 50 * 2 / 4 = 25.
            cellResistance = resistance * (x2 - x1 + 1) / (y2 - y1 + 1)
            For i = x1 To x2
                For j = y1 To y2
                    beta = 2 * ErY(i, j, layerP) + Frmmain.TimeStep * sigmaey(i, j, layerP) + ((Frmmain.TimeStep * Frmmain.CellSizeY) / (cellResistance * Frmmain.CellSizeX * Frmmain.CellSizeZ))
                    ' A cellResistance of 0 makes the lumped term infinite in Single arithmetic,
                    ' so beta is infinite and this coefficient becomes NaN rather than throwing.
                    Ceye(i, j, layerP) = ((2 * ErY(i, j, layerP) - Frmmain.TimeStep * sigmaey(i, j, layerP) - (Frmmain.TimeStep * Frmmain.CellSizeY) / (cellResistance * Frmmain.CellSizeX * Frmmain.CellSizeZ)) / beta)

                    CoeffEyFromHx(i, j, layerP) = 2 * Frmmain.TimeStep / (beta * Frmmain.CellSizeZ)
                    CoeffEyFromHz(i, j, layerP) = -2 * Frmmain.TimeStep / (beta * Frmmain.CellSizeX)
                    partsGrid(i, j, layer) = 5
                Next j
            Next i


        Else
            rectF1.Height = (part.part.width * 1000)
            rectF1.Width = (part.part.length * 1000)
            rectF1.X = (part.part.positionX / 10 - rectF1.Width)
            rectF1.Y = (part.part.positionY / 10 - rectF1.Height)
            rectF1 = ConvertRectangleFToRectangle(rectF1)
            rectF1 = ClipIfOutSideBoard(rectF1)
            AddMicrostripline(rectF1, conductivity, Frmmain.ElementType.metal, metalLayer, 1)

            rectF1.Height = (part.part.width * 1000)
            If part.part.length2 = 0 Then
                rectF1.Width = (part.part.length * 1000)
                rectF1.X = (part.part.positionX / 10 - rectF1.Width)
            Else
                rectF1.Width = (part.part.length2 * 1000)
                rectF1.X = (part.part.positionX / 10 - part.part.length * 1000 + (part.part.length - part.part.length2) * 500)

            End If
            rectF1.Y = (part.part.positionY / 10 - rectF1.Height)
            rectF1 = ConvertRectangleFToRectangle(rectF1)
            rectF1 = ClipIfOutSideBoard(rectF1)
            x2 = rectF1.X + rectF1.Width
            x1 = rectF1.X
            y2 = rectF1.Y + rectF1.Height
            y1 = rectF1.Y

            ' Horizontal example: R = 50 over 4 x cells and 2 y cells gives 50 * 2 / 4 = 25.
            cellResistance = resistance * (y2 - y1 + 1) / (x2 - x1 + 1)
            For i = x1 To x2
                For j = y1 To y2
                    beta = 2 * ErX(i, j, layerP) + Frmmain.TimeStep * sigmaex(i, j, layerP) + ((Frmmain.TimeStep * Frmmain.CellSizeX) / (cellResistance * Frmmain.CellSizeZ * Frmmain.CellSizeY))
                    Cexe(i, j, layerP) = ((2 * ErX(i, j, layerP) - Frmmain.TimeStep * sigmaex(i, j, layerP) - (Frmmain.TimeStep * Frmmain.CellSizeX) / (cellResistance * Frmmain.CellSizeZ * Frmmain.CellSizeY)) / beta)

                    CoeffExFromHz(i, j, layerP) = 2 * Frmmain.TimeStep / (beta * Frmmain.CellSizeY)
                    Cexhy(i, j, layerP) = -2 * Frmmain.TimeStep / (beta * Frmmain.CellSizeZ)
                    partsGrid(i, j, layer) = 5
                Next j
            Next i
        End If

    End Sub

    ''' <summary>
    ''' Sets up a resistor standing along z, from just above height up to _sizeOfSubstrate, over one
    ''' row of cells: the x span at y1 when orientationVertical is set, else the y span at x1. It
    ''' first resets ErX, ErY and ErZ on that row in plane layer to RelativePermittivity times
    ''' VacuumPermittivity. It then writes Ez coefficients for each z cell with the lumped-resistor
    ''' scheme of AddResistance2, using ConductivityZ and Δz along the part. The loop counters are
    ''' Single, and every index goes through CInt.
    ''' </summary>
    Public Sub AddResistanceInZPlane(ByRef rect As RectangleF, ByRef resistance As Single, ByRef orientationVertical As Boolean, ByRef height As Integer, ByVal layer As Integer)
        Dim i As Single
        Dim j As Single
        Dim k As Single
        Dim x2 As Single = rect.X + rect.Width
        Dim x1 As Single = rect.X
        Dim y2 As Single = rect.Y + rect.Height
        Dim y1 As Single = rect.Y
        Dim Z2 As Single = _sizeOfSubstrate
        ' If height + 1 exceeds _sizeOfSubstrate, the z loops run no passes and only the
        ' permittivity reset takes effect.
        Dim z1 As Single = height + 1

        ' Series cells along z are counted as Z2 - z1 + 1, parallel cells as the x and y counts.
        ' Example: R = 100, 3 by 1 cells, z from 4 to 8 gives 100 * 3 * 1 / 5 = 60. When height +
        ' 1 equals _sizeOfSubstrate a single series cell is counted.
        Dim resistance2 As Single = resistance * (x2 - x1 + 1) * (y2 - y1 + 1) / (Z2 - z1 + 1)
        Dim beta As Single

        If orientationVertical Then

            j = y1
            k = layer
            For i = x1 To x2

                ' k equals layer for this reset only; the following For reuses k as the z index.
                ErX(CInt(i), CInt(j), CInt(k)) = RelativePermittivity * VacuumPermittivity
                ErY(CInt(i), CInt(j), CInt(k)) = RelativePermittivity * VacuumPermittivity
                ErZ(CInt(i), CInt(j), CInt(k)) = RelativePermittivity * VacuumPermittivity
            Next i
            For k = z1 To Z2

                For i = x1 To x2

                    beta = 2 * ErZ(CInt(i), CInt(j), CInt(k)) + Frmmain.TimeStep * ConductivityZ(CInt(i), CInt(j), CInt(k)) + (Frmmain.TimeStep * Frmmain.CellSizeZ) / (resistance2 * Frmmain.CellSizeX * Frmmain.CellSizeY)
                    Ceze(CInt(i), CInt(j), CInt(k)) = (2 * ErZ(CInt(i), CInt(j), CInt(k)) - Frmmain.TimeStep * ConductivityZ(CInt(i), CInt(j), CInt(k)) - (Frmmain.TimeStep * Frmmain.CellSizeZ) / (resistance2 * Frmmain.CellSizeX * Frmmain.CellSizeY)) / beta
                    ' The positive Hy term over Δx and the negative Hx term over Δy match the curl
                    ' for Ez.
                    Cezhy(CInt(i), CInt(j), CInt(k)) = 2 * Frmmain.TimeStep / (beta * Frmmain.CellSizeX)

                    CezhxCoefficient(CInt(i), CInt(j), CInt(k)) = -2 * Frmmain.TimeStep / (beta * Frmmain.CellSizeY)

                Next i
            Next k
        Else

            ' The horizontal branch fixes x at x1 and walks y instead, writing the same
            ' coefficients.
            i = x1
            k = layer
            For j = y1 To y2
                ErX(CInt(i), CInt(j), CInt(k)) = RelativePermittivity * VacuumPermittivity
                ErY(CInt(i), CInt(j), CInt(k)) = RelativePermittivity * VacuumPermittivity
                ErZ(CInt(i), CInt(j), CInt(k)) = RelativePermittivity * VacuumPermittivity
            Next j
            For k = z1 To Z2

                For j = y1 To y2

                    beta = 2 * ErZ(CInt(i), CInt(j), CInt(k)) + Frmmain.TimeStep * ConductivityZ(CInt(i), CInt(j), CInt(k)) + (Frmmain.TimeStep * Frmmain.CellSizeZ) / (resistance2 * Frmmain.CellSizeX * Frmmain.CellSizeY)
                    Ceze(CInt(i), CInt(j), CInt(k)) = (2 * ErZ(CInt(i), CInt(j), CInt(k)) - Frmmain.TimeStep * ConductivityZ(CInt(i), CInt(j), CInt(k)) - (Frmmain.TimeStep * Frmmain.CellSizeZ) / (resistance2 * Frmmain.CellSizeX * Frmmain.CellSizeY)) / beta
                    Cezhy(CInt(i), CInt(j), CInt(k)) = 2 * Frmmain.TimeStep / (beta * Frmmain.CellSizeX)

                    CezhxCoefficient(CInt(i), CInt(j), CInt(k)) = -2 * Frmmain.TimeStep / (beta * Frmmain.CellSizeY)

                Next j
            Next k

        End If

    End Sub
End Class
End Namespace
