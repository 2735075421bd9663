' Sets up per-cell Ez update coefficients for lumped Z-directed sources, and writes junction metal
' into the grid. Each source method picks one line of cells from a rectangle: row jstart across i
' when vertical, column istart across j otherwise. It then overwrites Ceze, Cezhy,
' CezhxCoefficient and CezsCoefficient on every cell of a range of layers, so the last call to
' touch a cell wins. Coefficients are computed from ErZ, ConductivityZ, Frmmain.TimeStep and the
' cell sizes as they stand at call time, so those must already hold their final values. Most of
' the source methods reset ErX, ErY and ErZ on one plane before the loop that reads ErZ.
' AddJunction works separately, drawing or clearing junction copper through AddMetalCoefficients2
' and AddMicrostripline.
Namespace Selrorio
Partial Public Class FDTDClass

    ''' <summary>
    ''' This is the only method here that writes partsGrid. It leaves ErX, ErY and ErZ unchanged and
    ''' rewrites the Ez coefficients on every layer from metalLayerBottom to metalLayer. The
    ''' vertical case fills row jstart across i, and the horizontal case fills column istart across
    ''' j.
    ''' </summary>
    Sub AddVoltageSourceZ2(ByRef rect As RectangleF, ByRef resistance As Single, ByRef orientationVertical As Boolean, ByVal layer As Integer, ByVal type As Frmmain.ElementType)

        ' istart, jstart, iend and jend stay Single here, while the other source methods round
        ' them through CInt. They become Integer only when used as loop bounds or assigned to i or
        ' j, so a fractional rect edge is rounded, ties to even, at that point.
        Dim iend, jend, istart, jstart As Single
        Dim i, j, k As Integer
        Dim X As Single

        ' End indices are inclusive. A rect at X=10 with Width=2 covers cells 10, 11 and 12, which
        ' is why surfacearea adds 1 to each span.
        iend = rect.X + rect.Width
        jend = rect.Y + rect.Height

        istart = rect.X
        jstart = rect.Y

        Dim Lz, surfacearea, Rcomponent As Single
        ' Lz counts layer gaps, not layers. With metalLayerBottom=1 and metalLayer=5 it is 4,
        ' while the loop below visits 5 layers. If the two are equal, Lz is zero and the Single
        ' division for Rcomponent gives infinity or NaN rather than raising an error.
        Lz = (metalLayer - metalLayerBottom)
        surfacearea = (iend - istart + 1) * (jend - jstart + 1)

        ' Worked example: resistance 50, a 3 by 4 cell rect (surfacearea 12) and Lz 4 give
        ' Rcomponent = 50*12/4 = 150. Rcomponent grows with area and shrinks as the layer span
        ' grows.
        Rcomponent = resistance * surfacearea / Lz

        ' Only one line of cells is driven. In the vertical branch jend is never a loop bound, and
        ' in the horizontal branch iend is not, so the rect's other dimension affects only
        ' surfacearea and therefore Rcomponent.
        If orientationVertical Then 'Vertical -y oriented
            j = jstart
            For k = metalLayerBottom To metalLayer
                For i = istart To iend
                    partsGrid(i, j, k) = type
                    ' X is the shared denominator of all four coefficients: twice the permittivity
                    ' plus the conductive and lumped-resistor loss terms, each scaled by TimeStep.
                    ' The resistor term enters X with a plus and Ceze with a minus, so with
                    ' non-negative inputs Ceze stays in the range -1 to 1.
                    X = 2 * ErZ(i, j, k) + Frmmain.TimeStep * ConductivityZ(i, j, k) + Frmmain.TimeStep * Frmmain.CellSizeZ / (Rcomponent * Frmmain.CellSizeX * Frmmain.CellSizeY)

                    Ceze(i, j, k) = (2 * ErZ(i, j, k) - Frmmain.TimeStep * ConductivityZ(i, j, k) - Frmmain.TimeStep * Frmmain.CellSizeZ / (Rcomponent * Frmmain.CellSizeX * Frmmain.CellSizeY)) / X
                    ' Cezhy divides by CellSizeX and CezhxCoefficient by CellSizeY, with opposite
                    ' signs. This follows the z component of the curl of H, dHy/dx minus dHx/dy.
                    Cezhy(i, j, k) = 2 * Frmmain.TimeStep / (X * Frmmain.CellSizeX)
                    CezhxCoefficient(i, j, k) = -2 * Frmmain.TimeStep / (X * Frmmain.CellSizeY)
                    ' The source coefficient is also divided by Rcomponent and is negative. A
                    ' larger resistance therefore weakens the source's contribution to Ez.
                    CezsCoefficient(i, j, k) = -2 * Frmmain.TimeStep / (X * Rcomponent * Frmmain.CellSizeX * Frmmain.CellSizeY)   ' voltage source

                Next i
            Next k
        Else ' horizontal in x direction
            ' Mirror of the vertical branch: i is fixed at istart and j walks jstart to jend, with
            ' identical per-cell formulas.
            i = istart
            For k = metalLayerBottom To metalLayer
                For j = jstart To jend
                    partsGrid(i, j, k) = type
                    X = 2 * ErZ(i, j, k) + Frmmain.TimeStep * ConductivityZ(i, j, k) + Frmmain.TimeStep * Frmmain.CellSizeZ / (Rcomponent * Frmmain.CellSizeX * Frmmain.CellSizeY)
                    Ceze(i, j, k) = (2 * ErZ(i, j, k) - Frmmain.TimeStep * ConductivityZ(i, j, k) - Frmmain.TimeStep * Frmmain.CellSizeZ / (Rcomponent * Frmmain.CellSizeX * Frmmain.CellSizeY)) / X
                    Cezhy(i, j, k) = 2 * Frmmain.TimeStep / (X * Frmmain.CellSizeX)
                    CezhxCoefficient(i, j, k) = -2 * Frmmain.TimeStep / (X * Frmmain.CellSizeY)
                    CezsCoefficient(i, j, k) = -2 * Frmmain.TimeStep / (X * Rcomponent * Frmmain.CellSizeX * Frmmain.CellSizeY)   ' voltage source

                Next j
            Next k
        End If
    End Sub
    ''' <summary>
    ''' Series resistor and capacitor driven as a current source. It never writes partsGrid. The
    ''' layer argument only chooses the plane whose permittivity is reset; the coefficient loop
    ''' always spans metalLayerBottom to metalLayer.
    ''' </summary>
    Sub AddDeviceCurrentSourceZCapacitor(ByRef rect As RectangleF, ByRef resistance As Single, ByRef capacitance As Single, ByRef orientationVertical As Boolean, ByVal layer As Integer)

        Dim iend, jend, istart, jstart, i, j, k As Integer
        Dim X As Single

        ' CInt rounds to the nearest integer with ties to even, so a rect edge at 2.5 lands on
        ' cell 2 and one at 3.5 on cell 4.
        iend = CInt(rect.X + rect.Width)
        jend = CInt(rect.Y + rect.Height)

        istart = CInt(rect.X)
        jstart = CInt(rect.Y)

        Dim Lz, surfacearea, Rcomponent, Zcapacitor As Single
        Lz = (metalLayer - metalLayerBottom)
        surfacearea = (iend - istart + 1) * (jend - jstart + 1)
        Rcomponent = resistance * surfacearea / Lz
        ' Zcapacitor scales the opposite way to Rcomponent: capacitance times layer span over
        ' area. Example: capacitance 2, span 4 and area 12 give 2*4/12, about 0.667. Zero
        ' capacitance makes TimeStep/Zcapacitor infinite below, which drives the lumped term to
        ' zero.
        Zcapacitor = (capacitance * (metalLayer - metalLayerBottom) / surfacearea)

        If orientationVertical Then 'Vertical -y oriented
            j = jstart
            ' The permittivity reset happens before the coefficient loop reads ErZ, so plane
            ' k=layer gets coefficients from RelativePermittivity*VacuumPermittivity. If layer
            ' lies outside metalLayerBottom..metalLayer, the reset changes none of the
            ' coefficients written here.
            k = layer
            For i = istart To iend
                ErX(i, j, k) = RelativePermittivity * VacuumPermittivity
                ErY(i, j, k) = RelativePermittivity * VacuumPermittivity
                ErZ(i, j, k) = RelativePermittivity * VacuumPermittivity
            Next i


            For k = metalLayerBottom To metalLayer
                For i = istart To iend
                    ' The lumped term uses the series impedance Rcomponent + TimeStep/Zcapacitor
                    ' in place of Rcomponent alone. With Rcomponent 150, TimeStep 1e-12 and
                    ' Zcapacitor 0.667, the capacitive part adds only 1.5e-12, so the resistor
                    ' dominates.
                    X = 2 * ErZ(i, j, k) + Frmmain.TimeStep * ConductivityZ(i, j, k) + Frmmain.TimeStep * Frmmain.CellSizeZ / ((Rcomponent + Frmmain.TimeStep / Zcapacitor) * Frmmain.CellSizeX * Frmmain.CellSizeY)
                    Ceze(i, j, k) = (2 * ErZ(i, j, k) - Frmmain.TimeStep * ConductivityZ(i, j, k) - Frmmain.TimeStep * Frmmain.CellSizeZ / ((Rcomponent + Frmmain.TimeStep / Zcapacitor) * Frmmain.CellSizeX * Frmmain.CellSizeY)) / X
                    Cezhy(i, j, k) = 2 * Frmmain.TimeStep / (X * Frmmain.CellSizeX)
                    CezhxCoefficient(i, j, k) = -2 * Frmmain.TimeStep / (X * Frmmain.CellSizeY)
                    ' This source coefficient is positive and carries no impedance factor.
                    ' AddDeviceCurrentSourceZ uses the same magnitude with a negative sign, and
                    ' the sign sets the direction in which the source pushes Ez.
                    CezsCoefficient(i, j, k) = 2 * Frmmain.TimeStep / (X * Frmmain.CellSizeX * Frmmain.CellSizeY)   ' current source
                Next i

            Next k
        Else ' horizontal in x direction
            i = istart
            k = layer
            For j = jstart To jend
                ErX(i, j, k) = RelativePermittivity * VacuumPermittivity
                ErY(i, j, k) = RelativePermittivity * VacuumPermittivity
                ErZ(i, j, k) = RelativePermittivity * VacuumPermittivity
            Next j
            For k = metalLayerBottom To metalLayer
                For j = jstart To jend
                    X = 2 * ErZ(i, j, k) + Frmmain.TimeStep * ConductivityZ(i, j, k) + Frmmain.TimeStep * Frmmain.CellSizeZ / ((Rcomponent + Frmmain.TimeStep / Zcapacitor) * Frmmain.CellSizeX * Frmmain.CellSizeY)
                    Ceze(i, j, k) = (2 * ErZ(i, j, k) - Frmmain.TimeStep * ConductivityZ(i, j, k) - Frmmain.TimeStep * Frmmain.CellSizeZ / ((Rcomponent + Frmmain.TimeStep / Zcapacitor) * Frmmain.CellSizeX * Frmmain.CellSizeY)) / X
                    Cezhy(i, j, k) = 2 * Frmmain.TimeStep / (X * Frmmain.CellSizeX)
                    CezhxCoefficient(i, j, k) = -2 * Frmmain.TimeStep / (X * Frmmain.CellSizeY)
                    CezsCoefficient(i, j, k) = 2 * Frmmain.TimeStep / (X * Frmmain.CellSizeX * Frmmain.CellSizeY)   ' current source
                Next j
            Next k
        End If
    End Sub
    ''' <summary>
    ''' Resistive current source. It uses the same line selection, area scaling and permittivity
    ''' reset as the capacitor variant, but the lumped term is Rcomponent alone. Calling it after
    ''' another method on the same cells replaces their four Ez coefficients entirely.
    ''' </summary>
    Sub AddDeviceCurrentSourceZ(ByRef rect As RectangleF, ByRef resistance As Single, ByRef orientationVertical As Boolean, ByVal layer As Integer)

        Dim iend, jend, istart, jstart, i, j, k As Integer
        Dim X As Single

        iend = CInt(rect.X + rect.Width)
        jend = CInt(rect.Y + rect.Height)

        istart = CInt(rect.X)
        jstart = CInt(rect.Y)

        Dim Lz, surfacearea, Rcomponent As Single
        Lz = (metalLayer - metalLayerBottom)
        surfacearea = (iend - istart + 1) * (jend - jstart + 1)
        Rcomponent = resistance * surfacearea / Lz

        If orientationVertical Then 'Vertical -y oriented
            j = jstart
            k = layer
            For i = istart To iend
                ErX(i, j, k) = RelativePermittivity * VacuumPermittivity
                ErY(i, j, k) = RelativePermittivity * VacuumPermittivity
                ErZ(i, j, k) = RelativePermittivity * VacuumPermittivity
            Next i


            For k = metalLayerBottom To metalLayer
                For i = istart To iend
                    X = 2 * ErZ(i, j, k) + Frmmain.TimeStep * ConductivityZ(i, j, k) + Frmmain.TimeStep * Frmmain.CellSizeZ / (Rcomponent * Frmmain.CellSizeX * Frmmain.CellSizeY)
                    Ceze(i, j, k) = (2 * ErZ(i, j, k) - Frmmain.TimeStep * ConductivityZ(i, j, k) - Frmmain.TimeStep * Frmmain.CellSizeZ / (Rcomponent * Frmmain.CellSizeX * Frmmain.CellSizeY)) / X
                    Cezhy(i, j, k) = 2 * Frmmain.TimeStep / (X * Frmmain.CellSizeX)
                    CezhxCoefficient(i, j, k) = -2 * Frmmain.TimeStep / (X * Frmmain.CellSizeY)
                    ' This coefficient is not divided by Rcomponent, unlike the voltage form in
                    ' AddVoltageSourceZ2. Resistance reaches Ceze, Cezhy and CezhxCoefficient only
                    ' through X.
                    CezsCoefficient(i, j, k) = -2 * Frmmain.TimeStep / (X * Frmmain.CellSizeX * Frmmain.CellSizeY)   ' current source
                Next i

            Next k
        Else ' horizontal in x direction
            i = istart
            k = layer
            For j = jstart To jend
                ErX(i, j, k) = RelativePermittivity * VacuumPermittivity
                ErY(i, j, k) = RelativePermittivity * VacuumPermittivity
                ErZ(i, j, k) = RelativePermittivity * VacuumPermittivity
            Next j
            For k = metalLayerBottom To metalLayer
                For j = jstart To jend
                    X = 2 * ErZ(i, j, k) + Frmmain.TimeStep * ConductivityZ(i, j, k) + Frmmain.TimeStep * Frmmain.CellSizeZ / (Rcomponent * Frmmain.CellSizeX * Frmmain.CellSizeY)
                    Ceze(i, j, k) = (2 * ErZ(i, j, k) - Frmmain.TimeStep * ConductivityZ(i, j, k) - Frmmain.TimeStep * Frmmain.CellSizeZ / (Rcomponent * Frmmain.CellSizeX * Frmmain.CellSizeY)) / X
                    Cezhy(i, j, k) = 2 * Frmmain.TimeStep / (X * Frmmain.CellSizeX)
                    CezhxCoefficient(i, j, k) = -2 * Frmmain.TimeStep / (X * Frmmain.CellSizeY)
                    CezsCoefficient(i, j, k) = -2 * Frmmain.TimeStep / (X * Frmmain.CellSizeX * Frmmain.CellSizeY)   ' current source
                Next j
            Next k
        End If
    End Sub
    ''' <summary>
    ''' Source with no lumped element: X holds only permittivity and conductivity. The metalLayer
    ''' parameter shadows the class field of the same name, so the upper layer comes from the
    ''' argument via CInt, and the lower one comes from Frmmain.bottomLayer rather than
    ''' metalLayerBottom.
    ''' </summary>
    Sub AddDeviceCurrentSource(ByRef rect As RectangleF, ByRef metalLayer As Single, ByRef orientationVertical As Boolean, ByVal layer As Integer)

        Dim iend, jend, istart, jstart, i, j, k As Integer
        Dim X As Single
        iend = CInt(rect.X + rect.Width)
        jend = CInt(rect.Y + rect.Height)

        istart = CInt(rect.X)
        jstart = CInt(rect.Y)

        Dim upperMetalLayer As Integer
        upperMetalLayer = CInt(metalLayer)

        Dim LowerMetalLayer As Integer
        LowerMetalLayer = Frmmain.bottomLayer

        If orientationVertical Then 'Vertical -y oriented
            ' The reset plane gets VacuumPermittivity alone, without RelativePermittivity, unlike
            ' the other source methods here.
            j = jstart
            k = layer
            For i = istart To iend
                ErX(i, j, k) = VacuumPermittivity
                ErY(i, j, k) = VacuumPermittivity
                ErZ(i, j, k) = VacuumPermittivity
            Next i


            For k = LowerMetalLayer To upperMetalLayer
                For i = istart To iend
                    ' Without a lumped term, Ceze = (2ε - TimeStep*σ)/(2ε + TimeStep*σ). Where
                    ' ConductivityZ is zero this is exactly 1, so Ez carries forward apart from
                    ' the curl and source terms.
                    X = 2 * ErZ(i, j, k) + Frmmain.TimeStep * ConductivityZ(i, j, k)
                    Ceze(i, j, k) = (2 * ErZ(i, j, k) - Frmmain.TimeStep * ConductivityZ(i, j, k)) / X
                    Cezhy(i, j, k) = 2 * Frmmain.TimeStep / (X * Frmmain.CellSizeX)
                    CezhxCoefficient(i, j, k) = -2 * Frmmain.TimeStep / (X * Frmmain.CellSizeY)
                    CezsCoefficient(i, j, k) = -2 * Frmmain.TimeStep / (X * Frmmain.CellSizeX * Frmmain.CellSizeY)   ' current source
                Next i

            Next k
        Else ' horizontal in x direction
            i = istart
            k = layer
            For j = jstart To jend
                ErX(i, j, k) = VacuumPermittivity
                ErY(i, j, k) = VacuumPermittivity
                ErZ(i, j, k) = VacuumPermittivity
            Next j
            For k = LowerMetalLayer To upperMetalLayer
                For j = jstart To jend
                    X = 2 * ErZ(i, j, k) + Frmmain.TimeStep * ConductivityZ(i, j, k)
                    Ceze(i, j, k) = (2 * ErZ(i, j, k) - Frmmain.TimeStep * ConductivityZ(i, j, k)) / X
                    Cezhy(i, j, k) = 2 * Frmmain.TimeStep / (X * Frmmain.CellSizeX)
                    CezhxCoefficient(i, j, k) = -2 * Frmmain.TimeStep / (X * Frmmain.CellSizeY)
                    CezsCoefficient(i, j, k) = -2 * Frmmain.TimeStep / (X * Frmmain.CellSizeX * Frmmain.CellSizeY)   ' current source
                Next j
            Next k
        End If
    End Sub
    ''' <summary>
    ''' Series resistor and inductor. The lumped impedance is Lcomponent/TimeStep + Rcomponent, with
    ''' L and R scaled by area over layer span in the same way. Besides the Ez coefficients, it
    ''' fills CezjCoefficient and records one InductorPosition per call.
    ''' </summary>
    Sub AddDeviceVoltageSourceZInductor(ByRef rect As RectangleF, ByRef resistance As Single, ByRef inductance As Single, ByRef orientationVertical As Boolean, ByVal layer As Integer)

        Dim iend, jend, istart, jstart, i, j, k As Integer
        Dim X As Single
        iend = CInt(rect.X + rect.Width)
        jend = CInt(rect.Y + rect.Height)

        istart = CInt(rect.X)
        jstart = CInt(rect.Y)

        Dim Lz, surfacearea, Rcomponent, Lcomponent As Single
        Lz = (metalLayer - metalLayerBottom)
        surfacearea = (iend - istart + 1) * (jend - jstart + 1)
        Rcomponent = resistance * surfacearea / Lz
        ' Example: inductance 1e-9 with area 12 and span 4 gives Lcomponent 3e-9. With TimeStep
        ' 1e-12 that contributes 3000 to the impedance, far above an Rcomponent of 150.
        Lcomponent = inductance * surfacearea / Lz
        If orientationVertical Then 'Vertical -y oriented
            j = jstart
            k = layer
            For i = istart To iend
                ErX(i, j, k) = RelativePermittivity * VacuumPermittivity
                ErY(i, j, k) = RelativePermittivity * VacuumPermittivity
                ErZ(i, j, k) = RelativePermittivity * VacuumPermittivity
            Next i


            For k = metalLayerBottom To metalLayer
                For i = istart To iend
                    X = 2 * ErZ(i, j, k) + Frmmain.TimeStep * ConductivityZ(i, j, k) + Frmmain.TimeStep * Frmmain.CellSizeZ / ((Lcomponent / Frmmain.TimeStep + Rcomponent) * Frmmain.CellSizeX * Frmmain.CellSizeY)
                    Ceze(i, j, k) = (2 * ErZ(i, j, k) - Frmmain.TimeStep * ConductivityZ(i, j, k) - Frmmain.TimeStep * Frmmain.CellSizeZ / ((Lcomponent / Frmmain.TimeStep + Rcomponent) * Frmmain.CellSizeX * Frmmain.CellSizeY)) / X
                    Cezhy(i, j, k) = 2 * Frmmain.TimeStep / (X * Frmmain.CellSizeX)
                    CezhxCoefficient(i, j, k) = -2 * Frmmain.TimeStep / (X * Frmmain.CellSizeY)
                    ' Here the source coefficient is divided by the series impedance and is
                    ' positive, the opposite sign to the one in AddVoltageSourceZ2.
                    CezsCoefficient(i, j, k) = 2 * Frmmain.TimeStep / (X * (Lcomponent / Frmmain.TimeStep + Rcomponent) * Frmmain.CellSizeX * Frmmain.CellSizeY)   ' voltage source

                    ' CezjCoefficient is written only by this method in this file. It scales
                    ' Lcomponent by TimeStep over X times the same series impedance.
                    CezjCoefficient(i, j, k) = -2 * Frmmain.TimeStep * Lcomponent / (X * (Lcomponent / Frmmain.TimeStep + Rcomponent))
                Next i

            Next k
        Else ' horizontal in x direction
            i = istart
            k = layer
            For j = jstart To jend
                ErX(i, j, k) = RelativePermittivity * VacuumPermittivity
                ErY(i, j, k) = RelativePermittivity * VacuumPermittivity
                ErZ(i, j, k) = RelativePermittivity * VacuumPermittivity
            Next j
            For k = metalLayerBottom To metalLayer
                For j = jstart To jend
                    X = 2 * ErZ(i, j, k) + Frmmain.TimeStep * ConductivityZ(i, j, k) + Frmmain.TimeStep * Frmmain.CellSizeZ / ((Lcomponent / Frmmain.TimeStep + Rcomponent) * Frmmain.CellSizeX * Frmmain.CellSizeY)
                    Ceze(i, j, k) = (2 * ErZ(i, j, k) - Frmmain.TimeStep * ConductivityZ(i, j, k) - Frmmain.TimeStep * Frmmain.CellSizeZ / ((Lcomponent / Frmmain.TimeStep + Rcomponent) * Frmmain.CellSizeX * Frmmain.CellSizeY)) / X
                    Cezhy(i, j, k) = 2 * Frmmain.TimeStep / (X * Frmmain.CellSizeX)
                    CezhxCoefficient(i, j, k) = -2 * Frmmain.TimeStep / (X * Frmmain.CellSizeY)
                    CezsCoefficient(i, j, k) = 2 * Frmmain.TimeStep / (X * (Lcomponent / Frmmain.TimeStep + Rcomponent) * Frmmain.CellSizeX * Frmmain.CellSizeY)   ' voltage source

                    CezjCoefficient(i, j, k) = -2 * Frmmain.TimeStep * Lcomponent / (X * (Lcomponent / Frmmain.TimeStep + Rcomponent))
                Next j
            Next k
        End If

        ' The record stores Lcomponent in IsPrime and the rounded cell bounds for either
        ' orientation. ArrayList.Add appends without checking, so each call, even for the same
        ' rect, adds another entry.
        Dim inductor As New InductorPosition
        inductor.IsPrime = Lcomponent
        inductor.orientationVertical = orientationVertical
        inductor.viStart = istart
        inductor.viEnd = iend
        inductor.vjStart = jstart
        inductor.vjEnd = jend
        Dim i2 As System.Int32
        i2 = inductorSourceArrayList.Add(inductor)

    End Sub

    ''' <summary>
    ''' Series resistor and capacitor voltage source across the substrate. It takes no layer
    ''' argument, uses _sizeOfSubstrate as the layer span, runs k from 0 to _sizeOfSubstrate, and
    ''' resets permittivity on plane k=metalLayer.
    ''' </summary>
    Sub AddDeviceVoltageSourceZCapacitor(ByRef rect As RectangleF, ByRef resistance As Single, ByRef capacitance As Single, ByRef orientationVertical As Boolean)

        Dim iend, jend, istart, jstart, i, j, k As Integer
        Dim X As Single
        iend = CInt(rect.X + rect.Width)
        jend = CInt(rect.Y + rect.Height)

        istart = CInt(rect.X)
        jstart = CInt(rect.Y)

        Dim Lz, surfacearea, Rcomponent, Zcapacitor As Single
        Lz = _sizeOfSubstrate
        surfacearea = (iend - istart + 1) * (jend - jstart + 1)
        Rcomponent = resistance * surfacearea / Lz
        ' Same scaling as in AddDeviceCurrentSourceZCapacitor, with the substrate thickness as the
        ' span.
        Zcapacitor = (capacitance * (_sizeOfSubstrate - 0) / surfacearea)
        If orientationVertical Then 'Vertical -y oriented
            j = jstart
            k = metalLayer
            For i = istart To iend
                ErX(i, j, k) = RelativePermittivity * VacuumPermittivity
                ErY(i, j, k) = RelativePermittivity * VacuumPermittivity
                ErZ(i, j, k) = RelativePermittivity * VacuumPermittivity
            Next i

            For k = 0 To _sizeOfSubstrate
                For i = istart To iend
                    ' This equals TimeStep*CellSizeZ/((Rcomponent +
                    ' TimeStep/Zcapacitor)*CellSizeX*CellSizeY), the same series impedance as the
                    ' capacitor current source. Written this way, zero capacitance gives zero
                    ' directly instead of dividing by zero.
                    X = 2 * ErZ(i, j, k) + Frmmain.TimeStep * ConductivityZ(i, j, k) + Frmmain.TimeStep * Frmmain.CellSizeZ * Zcapacitor / ((Frmmain.TimeStep + Rcomponent * Zcapacitor) * Frmmain.CellSizeX * Frmmain.CellSizeY)
                    Ceze(i, j, k) = (2 * ErZ(i, j, k) - Frmmain.TimeStep * ConductivityZ(i, j, k) - Frmmain.TimeStep * Frmmain.CellSizeZ * Zcapacitor / ((Frmmain.TimeStep + Rcomponent * Zcapacitor) * Frmmain.CellSizeX * Frmmain.CellSizeY)) / X
                    Cezhy(i, j, k) = 2 * Frmmain.TimeStep / (X * Frmmain.CellSizeX)
                    CezhxCoefficient(i, j, k) = -2 * Frmmain.TimeStep / (X * Frmmain.CellSizeY)
                    ' The source term carries the same factor Zcapacitor/(TimeStep +
                    ' Rcomponent*Zcapacitor), which is one over the series impedance, and is
                    ' negative.
                    CezsCoefficient(i, j, k) = -2 * Frmmain.TimeStep * Zcapacitor / (X * (Frmmain.TimeStep + Rcomponent * Zcapacitor) * Frmmain.CellSizeX * Frmmain.CellSizeY)   ' voltage source
                Next i

            Next k
        Else ' horizontal in x direction
            i = istart
            k = metalLayer
            For j = jstart To jend
                ErX(i, j, k) = RelativePermittivity * VacuumPermittivity
                ErY(i, j, k) = RelativePermittivity * VacuumPermittivity
                ErZ(i, j, k) = RelativePermittivity * VacuumPermittivity
            Next j
            For k = 0 To _sizeOfSubstrate
                For j = jstart To jend
                    X = 2 * ErZ(i, j, k) + Frmmain.TimeStep * ConductivityZ(i, j, k) + Frmmain.TimeStep * Frmmain.CellSizeZ * Zcapacitor / ((Frmmain.TimeStep + Rcomponent * Zcapacitor) * Frmmain.CellSizeX * Frmmain.CellSizeY)
                    Ceze(i, j, k) = (2 * ErZ(i, j, k) - Frmmain.TimeStep * ConductivityZ(i, j, k) - Frmmain.TimeStep * Frmmain.CellSizeZ * Zcapacitor / ((Frmmain.TimeStep + Rcomponent * Zcapacitor) * Frmmain.CellSizeX * Frmmain.CellSizeY)) / X
                    Cezhy(i, j, k) = 2 * Frmmain.TimeStep / (X * Frmmain.CellSizeX)
                    CezhxCoefficient(i, j, k) = -2 * Frmmain.TimeStep / (X * Frmmain.CellSizeY)
                    CezsCoefficient(i, j, k) = -2 * Frmmain.TimeStep * Zcapacitor / (X * (Frmmain.TimeStep + Rcomponent * Zcapacitor) * Frmmain.CellSizeX * Frmmain.CellSizeY)   ' voltage source
                Next j
            Next k
        End If
    End Sub
    ''' <summary>
    ''' Places or clears a junction part's metal on layerNumber. placePartsFlags chooses between
    ''' drawing metal and cutting a clearance with conductivity 0 and type.removeMetal. Two joints
    ''' give a corner triangle chosen by the flagged nodes, three the inner junction rectangle, and
    ''' four the full box. Any other joint count changes nothing but part.junctionConnections.
    ''' </summary>
    Sub AddJunction(ByRef part As partClass, ByRef placePartsFlags As Boolean, ByVal layerNumber As Integer, ByVal type As Frmmain.ElementType)
        Dim junctionConnection(3) As PointF
        Dim i, j, k, noOfConnections As Int32
        Dim rectangle, innerJunctionRectangle As RectangleF
        Dim placeGapX, placeGapY As Int32
        Dim junctionconnections1, junctionConnection2, junctionConnection3 As PointF
        Dim junctionGap As RectangleF
        Dim copperPourWidth As RectangleF
        Dim m, c As Single

        Dim tempMetalLayer As Integer

        k = layerNumber

        tempMetalLayer = layerNumber

        noOfConnections = Frmmain.LayoutBoxMain.ReturnNoOfJoints(part)
        part.junctionConnections = noOfConnections

        ' The copper pour gap converted to whole cells by CInt. It is used only for the
        ' three-joint clearance; the other cases pad with copperPourGap as it stands.
        placeGapX = CInt(Frmmain.copperPourGap / Frmmain.CellSizeX / 1000)
        placeGapY = CInt(Frmmain.copperPourGap / Frmmain.CellSizeY / 1000)
        rectangle.Width = (part.width) * 1000
        rectangle.Height = (part.length) * 1000
        ' The anchor is position/10 minus the size, so the part position marks the box's
        ' largest-X, largest-Y corner. Example: positionX 500 and width 0.02 give Width 20 and X =
        ' 50 - 20 = 30.
        rectangle.X = (part.positionX / 10 - rectangle.Width)
        rectangle.Y = (part.positionY / 10 - rectangle.Height)

        ' The clearance starts as the box grown by copperPourGap on every side; the node cases
        ' below trim it.
        copperPourWidth.X = rectangle.X - Frmmain.copperPourGap
        copperPourWidth.Y = rectangle.Y - Frmmain.copperPourGap

        copperPourWidth.Width = rectangle.Width + 2 * Frmmain.copperPourGap
        copperPourWidth.Height = rectangle.Height + 2 * Frmmain.copperPourGap
        ' For three joints, both the metal and the clearance come from the inner junction
        ' rectangle, padded by the whole-cell gaps, so the box padding set just above is replaced.
        If noOfConnections = 3 Then
            innerJunctionRectangle = Frmmain.LayoutBoxMain.ReturnJunctionRectangle(part, rectangle, 1, 1000)
            innerJunctionRectangle = ConvertRectangleFToRectangle(innerJunctionRectangle)
            copperPourWidth.X = innerJunctionRectangle.X - placeGapX
            copperPourWidth.Y = innerJunctionRectangle.Y - placeGapY
            copperPourWidth.Width = innerJunctionRectangle.Width + 2 * placeGapX
            copperPourWidth.Height = innerJunctionRectangle.Height + 2 * placeGapY
        End If

        ' junctionGap keeps the box from before ConvertRectangleFToRectangle. The clearance edges
        ' below start from these values, while the triangle corners use the converted box.
        junctionGap = rectangle

        rectangle = ConvertRectangleFToRectangle(rectangle)
        Select Case noOfConnections

            ' Node1 takes precedence over node2, and node3 over node4; a node counts only when its
            ' number is nonzero and its copper pour flag is set. If no such pair is found, nothing
            ' is drawn or cleared.
            Case 2
                If part.node1 <> 0 And part.copperPourNode1Flag = True Then

                    ' Node1 drops the clearance margin on the low-Y edge: Y moves to the box top
                    ' and Height adds a single gap below.
                    copperPourWidth.Y = junctionGap.Y
                    copperPourWidth.Height = junctionGap.Height + Frmmain.copperPourGap

                    If part.node3 <> 0 And part.copperPourNode3Flag = True Then

                        ' Node3 likewise drops the margin on the low-X edge.
                        copperPourWidth.X = junctionGap.X
                        copperPourWidth.Width = junctionGap.Width + Frmmain.copperPourGap

                        junctionconnections1.X = rectangle.X
                        junctionconnections1.Y = rectangle.Y
                        junctionConnection2.X = rectangle.X + rectangle.Width
                        junctionConnection2.Y = rectangle.Y
                        junctionConnection3.X = rectangle.X
                        junctionConnection3.Y = rectangle.Y + rectangle.Height

                        If placePartsFlags Then
                            ' The hypotenuse runs from the high-X low-Y corner to the low-X high-Y
                            ' corner, and each row fills from the left edge up to it, giving the
                            ' low-X low-Y triangle. Example: a 10 by 10 box at the origin gives m
                            ' = -1 and c = 10, so row j fills i from 0 to 10 - j.
                            m = (junctionConnection2.Y - junctionConnection3.Y) / (junctionConnection2.X - junctionConnection3.X)
                            c = junctionConnection2.Y - m * junctionConnection2.X

                            ' i and j are Int32 while the bounds are Single, so each bound is
                            ' rounded to the nearest cell, ties to even, when the loop starts.
                            For j = junctionconnections1.Y To junctionConnection3.Y

                                For i = junctionconnections1.X To (j - c) / m
                                    AddMetalCoefficients2(i, j, k, _metalConductivity, type)
                                Next i
                            Next j
                        Else
                            ' In clearance mode, the trimmed rectangle is converted and clipped to
                            ' the board before AddMicrostripline clears it on layerNumber.
                            copperPourWidth = ConvertRectangleFToRectangle(copperPourWidth)
                            copperPourWidth = ClipIfOutSideBoard(copperPourWidth)
                            AddMicrostripline(copperPourWidth, 0, type.removeMetal, tempMetalLayer, layerNumber)

                        End If

                    ElseIf part.node4 <> 0 And part.copperPourNode4Flag = True Then

                        ' Node4 drops the margin on the high-X edge: Width grows by one gap while
                        ' X keeps the leading gap.
                        copperPourWidth.Width = junctionGap.Width + Frmmain.copperPourGap

                        junctionconnections1.X = rectangle.X
                        junctionconnections1.Y = rectangle.Y
                        junctionConnection2.X = rectangle.X + rectangle.Width
                        junctionConnection2.Y = rectangle.Y
                        junctionConnection3.X = rectangle.X + rectangle.Width
                        junctionConnection3.Y = rectangle.Y + rectangle.Height
                        If placePartsFlags Then
                            ' The hypotenuse joins the low-X low-Y and high-X high-Y corners, and
                            ' each row fills from it to the right edge, giving the high-X low-Y
                            ' triangle. For the 10 by 10 box, m = 1 and c = 0, so row j fills i
                            ' from j to 10.
                            m = (junctionconnections1.Y - junctionConnection3.Y) / (junctionconnections1.X - junctionConnection3.X)
                            c = junctionconnections1.Y - m * junctionconnections1.X
                            For j = junctionconnections1.Y To junctionConnection3.Y
                                For i = (j - c) / m To junctionConnection2.X
                                    AddMetalCoefficients2(i, j, k, _metalConductivity, type)
                                Next i
                            Next j
                        Else
                            copperPourWidth = ConvertRectangleFToRectangle(copperPourWidth)
                            copperPourWidth = ClipIfOutSideBoard(copperPourWidth)
                            AddMicrostripline(copperPourWidth, 0, type.removeMetal, tempMetalLayer, layerNumber)
                        End If

                    End If

                ElseIf part.node2 <> 0 And part.copperPourNode2Flag = True Then

                    ' Node2 drops the margin on the high-Y edge and keeps the one above.
                    copperPourWidth.Height = junctionGap.Height + Frmmain.copperPourGap

                    If part.node3 <> 0 And part.copperPourNode3Flag = True Then

                        copperPourWidth.X = junctionGap.X
                        copperPourWidth.Width = junctionGap.Width + Frmmain.copperPourGap

                        junctionconnections1.X = rectangle.X
                        junctionconnections1.Y = rectangle.Y
                        junctionConnection2.X = rectangle.X + rectangle.Width
                        junctionConnection2.Y = rectangle.Y + rectangle.Height
                        junctionConnection3.X = rectangle.X
                        junctionConnection3.Y = rectangle.Y + rectangle.Height

                        If placePartsFlags Then
                            ' Same diagonal as the node1 and node4 case, but each row fills from
                            ' the left edge up to it, giving the low-X high-Y triangle. For the 10
                            ' by 10 box, row j fills i from 0 to j.
                            m = (junctionconnections1.Y - junctionConnection2.Y) / (junctionconnections1.X - junctionConnection2.X)
                            c = junctionconnections1.Y - m * junctionconnections1.X

                            For j = junctionconnections1.Y To junctionConnection3.Y
                                For i = junctionconnections1.X To (j - c) / m
                                    AddMetalCoefficients2(i, j, k, _metalConductivity, type)
                                Next i
                            Next j
                        Else
                            copperPourWidth = ConvertRectangleFToRectangle(copperPourWidth)
                            copperPourWidth = ClipIfOutSideBoard(copperPourWidth)
                            AddMicrostripline(copperPourWidth, 0, type.removeMetal, tempMetalLayer, layerNumber)
                        End If
                    ElseIf part.node4 <> 0 And part.copperPourNode4Flag = True Then
                        copperPourWidth.Width = junctionGap.Width + Frmmain.copperPourGap

                        junctionconnections1.X = rectangle.X
                        junctionconnections1.Y = rectangle.Y + rectangle.Height
                        junctionConnection2.X = rectangle.X + rectangle.Width
                        junctionConnection2.Y = rectangle.Y + rectangle.Height
                        junctionConnection3.X = rectangle.X + rectangle.Width
                        junctionConnection3.Y = rectangle.Y

                        If placePartsFlags Then
                            ' The hypotenuse runs from the low-X high-Y corner to the high-X low-Y
                            ' corner, and rows fill rightward from it, giving the high-X high-Y
                            ' triangle. For the 10 by 10 box, m = -1 and c = 10, so row j fills i
                            ' from 10 - j to 10.
                            m = (junctionConnection3.Y - junctionconnections1.Y) / (junctionConnection3.X - junctionconnections1.X)
                            c = junctionconnections1.Y - m * junctionconnections1.X
                            For j = junctionConnection3.Y To junctionconnections1.Y
                                For i = (j - c) / m To junctionConnection2.X

                                    AddMetalCoefficients2(i, j, k, _metalConductivity, type)
                                Next i
                            Next j
                        Else
                            copperPourWidth = ConvertRectangleFToRectangle(copperPourWidth)
                            copperPourWidth = ClipIfOutSideBoard(copperPourWidth)
                            AddMicrostripline(copperPourWidth, 0, type.removeMetal, tempMetalLayer, layerNumber)
                        End If
                    End If
                End If
            Case 3

                If placePartsFlags Then
                    ' copperPourWidth was built from the converted inner rectangle plus whole-cell
                    ' gaps, so the clearance branch clips it without another conversion.
                    AddMicrostripline(innerJunctionRectangle, _metalConductivity, type.metal, tempMetalLayer, layerNumber)
                Else

                    copperPourWidth = ClipIfOutSideBoard(copperPourWidth)
                    AddMicrostripline(copperPourWidth, 0, type.removeMetal, tempMetalLayer, layerNumber)

                End If

            Case 4
                If placePartsFlags Then
                    ' Four joints fill the whole converted box. The clearance keeps the full
                    ' copperPourGap margin on every side, without the node-specific trimming of
                    ' the two-joint case.
                    AddMicrostripline(rectangle, _metalConductivity, type.metal, tempMetalLayer, layerNumber)
                Else
                    copperPourWidth = ConvertRectangleFToRectangle(copperPourWidth)
                    copperPourWidth = ClipIfOutSideBoard(copperPourWidth)
                    AddMicrostripline(copperPourWidth, 0, type.removeMetal, tempMetalLayer, layerNumber)

                End If
        End Select

    End Sub


End Class
End Namespace
