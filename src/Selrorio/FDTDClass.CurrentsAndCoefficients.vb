' Builds the per-cell update coefficients of a 3D FDTD solver, and gathers equivalent surface
' sources on a box around the antenna for a near-to-far-field transform. FillCoefficients2 passes
' every cell through CalculateCoeficientsForFDTD. AddCapacitanceInZPlane then overwrites the Ez
' coefficients of chosen cells, so it must run after the fill or its changes are lost. Each call
' of Calculate_J_and_M samples E and H on the six box faces into the Surface* arrays, then adds
' each sample, times a per-frequency phasor, to running frequency-domain sums held on Frmmain.
' PortOffBoardCalculate widens the port margins on Frmmain when a port's rectangle reaches past
' the grid edge, and Blackman_Harris gives a time window.
Option Compare Text
Imports System.Drawing.Imaging
Namespace Selrorio
Partial Public Class FDTDClass

    '=PHYSICAL COMPONENTS OF FIELDS===================================================================================

    '=MATRIX COEFFITIONETS============================================================================================
    'Ce = coefficient for E = C * Dt/(de * dx)
    'Ch = coefficient for h = C * Dt/(dh * dy)
    'C = 1 + Dt * grav/ (2* dc)
    'Cb = 1 - Dt * grav / (2 * dc)
    'where:
    'Ce & Ch - e&h coefficient definitions
    'Dt - time frame
    'grav - point's d-permitivity definitions
    'C & Cb are previously used coefficients for calculations




    '=================================================
    'temporary variables used for near-to-far-field transformation

    '----------------------------------------

    '=================================================
    'fourier variables
    '=================================================



    Public Sub Calculate_J_and_M(ByVal antenna As Frmmain.Antenna_Paramaeters, ByVal steps As Integer)

        ' d runs along the i (x) index, e along j (y) and f along k (z); i is later reused as the
        ' frequency index. The complex locals hold one face sample each, and only their real parts
        ' are written in this method.
        Dim d, e, f, i As Integer
        Dim jxyp, jzyp, mzyp, mxyp As ComplexNumbersModule.ComplexNumber
        Dim jxyn, jzyn, mzyn, mxyn As ComplexNumbersModule.ComplexNumber
        Dim jxzp, jyzp, myzp, mxzp As ComplexNumbersModule.ComplexNumber
        Dim jxzn, jyzn, myzn, mxzn As ComplexNumbersModule.ComplexNumber
        Dim jyxp, jzxp, mzxp, myxp As ComplexNumbersModule.ComplexNumber
        Dim jyxn, jzxn, mzxn, myxn As ComplexNumbersModule.ComplexNumber

        Dim TIME As Single
        Dim Wave As ComplexNumbersModule.ComplexNumber

        ' Magnetic surface sources on the two x faces (i = End_i and i = Start_i) come from
        ' tangential Ez. Each value averages two neighbours along y, so it sits between grid
        ' nodes, and e stops at End_j - 1 because e + 1 is read. Example: Start_j = 10 and End_j =
        ' 20 give e = 10..19, and the last step reads j = 20. Pos and Neg differ only in sign,
        ' matching the opposite outward normals of the two faces.
        For f = antenna.Start_k To antenna.End_k
            For e = antenna.Start_j To antenna.End_j - 1
                SurfaceMagneticYXPos(e, f) = 0.5 * (ElectricFieldZ(antenna.End_i, e, f) + ElectricFieldZ(antenna.End_i, e + 1, f))
                SurfaceMagneticYXNeg(e, f) = -0.5 * (ElectricFieldZ(antenna.Start_i, e, f) + ElectricFieldZ(antenna.Start_i, e + 1, f))
            Next
        Next f

        ' Same scheme for Ey on the x faces, now averaged along z, so f stops at End_k - 1 while e
        ' covers the full range.
        For f = antenna.Start_k To antenna.End_k - 1
            For e = antenna.Start_j To antenna.End_j
                SurfaceMagneticZXPos(e, f) = -0.5 * (ElectricFieldY(antenna.End_i, e, f) + ElectricFieldY(antenna.End_i, e, f + 1))
                SurfaceMagneticZXNeg(e, f) = 0.5 * (ElectricFieldY(antenna.Start_i, e, f) + ElectricFieldY(antenna.Start_i, e, f + 1))
            Next
        Next f

        ' y faces (j = End_j and Start_j): Ez averaged along x, indexed (d, f), with d stopping
        ' one short because d + 1 is read.
        For f = antenna.Start_k To antenna.End_k
            For d = antenna.Start_i To antenna.End_i - 1
                SurfaceMagneticXYPos(d, f) = -0.5 * (ElectricFieldZ(d, antenna.End_j, f) + ElectricFieldZ(d + 1, antenna.End_j, f))
                SurfaceMagneticXYNeg(d, f) = 0.5 * (ElectricFieldZ(d, antenna.Start_j, f) + ElectricFieldZ(d + 1, antenna.Start_j, f))
            Next
        Next f

        ' y faces from Ex, averaged along z.
        For f = antenna.Start_k To antenna.End_k - 1
            For d = antenna.Start_i To antenna.End_i
                SurfaceMagneticZYPos(d, f) = 0.5 * (ElectricFieldX(d, antenna.End_j, f) + ElectricFieldX(d, antenna.End_j, f + 1))
                SurfaceMagneticZYNeg(d, f) = -0.5 * (ElectricFieldX(d, antenna.Start_j, f) + ElectricFieldX(d, antenna.Start_j, f + 1))
            Next
        Next f


        ' z faces (k = End_k and Start_k) from Ey averaged along x, then from Ex averaged along y
        ' below, indexed (d, e).
        For e = antenna.Start_j To antenna.End_j
            For d = antenna.Start_i To antenna.End_i - 1
                SurfaceMagneticXZPos(d, e) = 0.5 * (ElectricFieldY(d, e, antenna.End_k) + ElectricFieldY(d + 1, e, antenna.End_k))
                SurfaceMagneticXZNeg(d, e) = -0.5 * (ElectricFieldY(d, e, antenna.Start_k) + ElectricFieldY(d + 1, e, antenna.Start_k))
            Next
        Next e
        For e = antenna.Start_j To antenna.End_j - 1
            For d = antenna.Start_i To antenna.End_i
                SurfaceMagneticYZPos(d, e) = -0.5 * (ElectricFieldX(d, e, antenna.End_k) + ElectricFieldX(d, e + 1, antenna.End_k))
                SurfaceMagneticYZNeg(d, e) = 0.5 * (ElectricFieldX(d, e, antenna.Start_k) + ElectricFieldX(d, e + 1, antenna.Start_k))
            Next
        Next e
 
        ' Electric surface sources come from H, averaged over four samples: two along the tangent
        ' and two across the face. The cross-face pair is the face index plus End_i - 1 inward or
        ' Start_i - 1 outward. Reading Start_i - 1 means the box must start at least one cell
        ' above the array's lower bound.
        For f = antenna.Start_k To antenna.End_k - 1
            For e = antenna.Start_j To antenna.End_j
                SurfaceCurrentYXPos(e, f) = -0.25 * (MagneticFieldZ(antenna.End_i, e, f) + MagneticFieldZ(antenna.End_i, e, f + 1) + MagneticFieldZ(antenna.End_i - 1, e, f) + MagneticFieldZ(antenna.End_i - 1, e, f + 1))
                SurfaceCurrentYXNeg(e, f) = 0.25 * (MagneticFieldZ(antenna.Start_i, e, f) + MagneticFieldZ(antenna.Start_i, e, f + 1) + MagneticFieldZ(antenna.Start_i - 1, e, f) + MagneticFieldZ(antenna.Start_i - 1, e, f + 1))
            Next
        Next f

        For f = antenna.Start_k To antenna.End_k
            For e = antenna.Start_j To antenna.End_j - 1
                SurfaceCurrentZXPos(e, f) = 0.25 * (MagneticFieldY(antenna.End_i, e, f) + MagneticFieldY(antenna.End_i, e + 1, f) + MagneticFieldY(antenna.End_i - 1, e, f) + MagneticFieldY(antenna.End_i - 1, e + 1, f))
                SurfaceCurrentZXNeg(e, f) = -0.25 * (MagneticFieldY(antenna.Start_i, e, f) + MagneticFieldY(antenna.Start_i, e + 1, f) + MagneticFieldY(antenna.Start_i - 1, e, f) + MagneticFieldY(antenna.Start_i - 1, e + 1, f))
            Next
        Next f
       

        ' y faces: Hx averaged along x and across the layer pair End_j / End_j - 1, or Start_j /
        ' Start_j - 1.
        For f = antenna.Start_k To antenna.End_k
            For d = antenna.Start_i To antenna.End_i - 1
                SurfaceCurrentZYPos(d, f) = -0.25 * (MagneticFieldX(d, antenna.End_j, f) + MagneticFieldX(d + 1, antenna.End_j, f) + MagneticFieldX(d, antenna.End_j - 1, f) + MagneticFieldX(d + 1, antenna.End_j - 1, f))
                SurfaceCurrentZYNeg(d, f) = 0.25 * (MagneticFieldX(d, antenna.Start_j, f) + MagneticFieldX(d + 1, antenna.Start_j, f) + MagneticFieldX(d, antenna.Start_j - 1, f) + MagneticFieldX(d + 1, antenna.Start_j - 1, f))
            Next
        Next f


        For f = antenna.Start_k To antenna.End_k - 1
            For d = antenna.Start_i To antenna.End_i
                SurfaceCurrentXYPos(d, f) = 0.25 * (MagneticFieldZ(d, antenna.End_j, f) + MagneticFieldZ(d, antenna.End_j, f + 1) + MagneticFieldZ(d, antenna.End_j - 1, f) + MagneticFieldZ(d, antenna.End_j - 1, f + 1))
                SurfaceCurrentXYNeg(d, f) = -0.25 * (MagneticFieldZ(d, antenna.Start_j, f) + MagneticFieldZ(d, antenna.Start_j, f + 1) + MagneticFieldZ(d, antenna.Start_j - 1, f) + MagneticFieldZ(d, antenna.Start_j - 1, f + 1))
            Next
        Next f

        ' z faces: H averaged along one tangent and across the layer pair End_k / End_k - 1, or
        ' Start_k / Start_k - 1.
        For e = antenna.Start_j To antenna.End_j
            For d = antenna.Start_i To antenna.End_i - 1
                SurfaceCurrentYZPos(d, e) = 0.25 * (MagneticFieldX(d, e, antenna.End_k) + MagneticFieldX(d + 1, e, antenna.End_k) + MagneticFieldX(d, e, antenna.End_k - 1) + MagneticFieldX(d + 1, e, antenna.End_k - 1))
                SurfaceCurrentYZNeg(d, e) = -0.25 * (MagneticFieldX(d, e, antenna.Start_k) + MagneticFieldX(d + 1, e, antenna.Start_k) + MagneticFieldX(d, e, antenna.Start_k - 1) + MagneticFieldX(d + 1, e, antenna.Start_k - 1))

            Next


        Next e

       
        For e = antenna.Start_j To antenna.End_j - 1
            For d = antenna.Start_i To antenna.End_i
                SurfaceCurrentXZPos(d, e) = -0.25 * (MagneticFieldY(d, e, antenna.End_k) + MagneticFieldY(d, e + 1, antenna.End_k) + MagneticFieldY(d, e, antenna.End_k - 1) + MagneticFieldY(d, e + 1, antenna.End_k - 1))
                SurfaceCurrentXZNeg(d, e) = 0.25 * (MagneticFieldY(d, e, antenna.Start_k) + MagneticFieldY(d, e + 1, antenna.Start_k) + MagneticFieldY(d, e, antenna.Start_k - 1) + MagneticFieldY(d, e + 1, antenna.Start_k - 1))
            Next

        Next e

        ' One phasor per frequency is rebuilt on every call; ReDim discards the values left by the
        ' previous call.
        ReDim AntennaFieldE(Frmmain.NoOfAntennaFrequencies)
        ReDim AntennaFieldH(Frmmain.NoOfAntennaFrequencies)

        ' Wave holds the real value TimeStep, so multiplying by it scales each phasor by Dt, the
        ' weight of one term in a running discrete Fourier sum.
        Wave.re = Frmmain.TimeStep
        Wave.im = 0
        ' 1 / 2 is floating division in Visual Basic, so TIME = steps - 0.5. H samples sit half a
        ' step off E in the leapfrog scheme, and their phasor uses that shifted time. Example:
        ' steps = 100 gives 100 for the E phasor and 99.5 for the H phasor.
        TIME = steps - 1 / 2

        ' In all three loops below, E-derived samples (the CurrentM* sums) take AntennaFieldE and
        ' H-derived samples (the CurrentJ* sums) take AntennaFieldH.
        For i = 0 To Frmmain.NoOfAntennaFrequencies - 1
            AntennaFieldE(i) = ComplexNumbersModule.ComplexMult(ComplexNumbersModule.jExp(Frmmain.AntennaFourierConstants(i).constant * steps), Wave)
            AntennaFieldH(i) = ComplexNumbersModule.ComplexMult(ComplexNumbersModule.jExp(Frmmain.AntennaFourierConstants(i).constant * TIME), Wave)
        Next i

        'multiply wave with a fourier transformation - rigt after end of calculate jz and my

        'Calculate Hin and Ein ComplexNumbersModule.ComplexNumber
        For f = antenna.Start_k To antenna.End_k
            ' y-face accumulation. Each Frmmain.Current* array is indexed (frequency, d, f) and
            ' gains one term per call; nothing here clears it.
            For d = antenna.Start_i To antenna.End_i
                jxyp.re = SurfaceCurrentXYPos(d, f)
                jxyn.re = SurfaceCurrentXYNeg(d, f)
                mzyp.re = SurfaceMagneticZYPos(d, f)
                mzyn.re = SurfaceMagneticZYNeg(d, f)
                mxyp.re = SurfaceMagneticXYPos(d, f)
                mxyn.re = SurfaceMagneticXYNeg(d, f)
                jzyp.re = SurfaceCurrentZYPos(d, f)
                jzyn.re = SurfaceCurrentZYNeg(d, f)


                ' Calculate At, As ComplexNumbersModule.ComplexNumber
                For i = 0 To Frmmain.NoOfAntennaFrequencies - 1
                    ' Running sum: new = old + phasor × sample, built with the
                    ' ComplexNumbersModule helpers.
                    Frmmain.CurrentJxyPositive(i, d, f) = ComplexNumbersModule.ComplexAdd(Frmmain.CurrentJxyPositive(i, d, f), ComplexNumbersModule.ComplexMult(AntennaFieldH(i), jxyp))
                    Frmmain.CurrentJxyNegative(i, d, f) = ComplexNumbersModule.ComplexAdd(Frmmain.CurrentJxyNegative(i, d, f), ComplexNumbersModule.ComplexMult(AntennaFieldH(i), jxyn))
                    Frmmain.CurrentJzyPositive(i, d, f) = ComplexNumbersModule.ComplexAdd(Frmmain.CurrentJzyPositive(i, d, f), ComplexNumbersModule.ComplexMult(AntennaFieldH(i), jzyp))
                    Frmmain.CurrentJzyNegative(i, d, f) = ComplexNumbersModule.ComplexAdd(Frmmain.CurrentJzyNegative(i, d, f), ComplexNumbersModule.ComplexMult(AntennaFieldH(i), jzyn))

                    Frmmain.CurrentMzyPositive(i, d, f) = ComplexNumbersModule.ComplexAdd(Frmmain.CurrentMzyPositive(i, d, f), ComplexNumbersModule.ComplexMult(AntennaFieldE(i), mzyp))
                    Frmmain.CurrentMzyNegative(i, d, f) = ComplexNumbersModule.ComplexAdd(Frmmain.CurrentMzyNegative(i, d, f), ComplexNumbersModule.ComplexMult(AntennaFieldE(i), mzyn))
                    Frmmain.CurrentMxyPositive(i, d, f) = ComplexNumbersModule.ComplexAdd(Frmmain.CurrentMxyPositive(i, d, f), ComplexNumbersModule.ComplexMult(AntennaFieldE(i), mxyp))
                    Frmmain.CurrentMxyNegative(i, d, f) = ComplexNumbersModule.ComplexAdd(Frmmain.CurrentMxyNegative(i, d, f), ComplexNumbersModule.ComplexMult(AntennaFieldE(i), mxyn))

                Next i

            Next d
        Next f

        For f = antenna.Start_k To antenna.End_k
            For e = antenna.Start_j To antenna.End_j
                ' The local names here do not follow the arrays they read: jyxp takes
                ' SurfaceMagneticYXPos and mzxp takes SurfaceCurrentZXPos. What pairs up is the
                ' array on the right and the accumulator it finally feeds.
                jyxp.re = SurfaceMagneticYXPos(e, f)
                jyxn.re = SurfaceMagneticYXNeg(e, f)
                mzxp.re = SurfaceCurrentZXPos(e, f)
                mzxn.re = SurfaceCurrentZXNeg(e, f)
                myxp.re = SurfaceMagneticZXPos(e, f)
                myxn.re = SurfaceMagneticZXNeg(e, f)
                jzxp.re = SurfaceCurrentYXPos(e, f)
                jzxn.re = SurfaceCurrentYXNeg(e, f)
                'Calculate Hin and Ein ComplexNumbersModule.ComplexNumber
                ' Calculate At, As ComplexNumbersModule.ComplexNumber
                For i = 0 To Frmmain.NoOfAntennaFrequencies - 1
                    ' Magnetic sums take AntennaFieldE because their samples came from E; the Jzx
                    ' and Jyx sums below take AntennaFieldH.
                    Frmmain.CurrentMyxPositive(i, e, f) = ComplexNumbersModule.ComplexAdd(Frmmain.CurrentMyxPositive(i, e, f), ComplexNumbersModule.ComplexMult(AntennaFieldE(i), jyxp))
                    Frmmain.CurrentMyxNegative(i, e, f) = ComplexNumbersModule.ComplexAdd(Frmmain.CurrentMyxNegative(i, e, f), ComplexNumbersModule.ComplexMult(AntennaFieldE(i), jyxn))

                    Frmmain.CurrentMzxPositive(i, e, f) = ComplexNumbersModule.ComplexAdd(Frmmain.CurrentMzxPositive(i, e, f), ComplexNumbersModule.ComplexMult(AntennaFieldE(i), myxp))
                    Frmmain.CurrentMzxNegative(i, e, f) = ComplexNumbersModule.ComplexAdd(Frmmain.CurrentMzxNegative(i, e, f), ComplexNumbersModule.ComplexMult(AntennaFieldE(i), myxn))

                    Frmmain.CurrentJzxPositive(i, e, f) = ComplexNumbersModule.ComplexAdd(Frmmain.CurrentJzxPositive(i, e, f), ComplexNumbersModule.ComplexMult(AntennaFieldH(i), mzxp))
                    Frmmain.CurrentJzxNegative(i, e, f) = ComplexNumbersModule.ComplexAdd(Frmmain.CurrentJzxNegative(i, e, f), ComplexNumbersModule.ComplexMult(AntennaFieldH(i), mzxn))

                    Frmmain.CurrentJyxPositive(i, e, f) = ComplexNumbersModule.ComplexAdd(Frmmain.CurrentJyxPositive(i, e, f), ComplexNumbersModule.ComplexMult(AntennaFieldH(i), jzxp))
                    Frmmain.CurrentJyxNegative(i, e, f) = ComplexNumbersModule.ComplexAdd(Frmmain.CurrentJyxNegative(i, e, f), ComplexNumbersModule.ComplexMult(AntennaFieldH(i), jzxn))


                Next i

            Next e
        Next f


        'Calculate Hin and Ein ComplexNumbersModule.ComplexNumber
        For d = antenna.Start_i To antenna.End_i
            ' z-face accumulation reuses the jzx and mzx locals from the x-face block; their real
            ' parts are overwritten before use.
            For e = antenna.Start_j To antenna.End_j
                jxzp.re = SurfaceMagneticXZPos(d, e)
                jxzn.re = SurfaceMagneticXZNeg(d, e)
                mzxp.re = SurfaceCurrentYZPos(d, e)
                mzxn.re = SurfaceCurrentYZNeg(d, e)
                mxzp.re = SurfaceCurrentXZPos(d, e)
                mxzn.re = SurfaceCurrentXZNeg(d, e)
                jzxp.re = SurfaceMagneticYZPos(d, e)
                jzxn.re = SurfaceMagneticYZNeg(d, e)

                ' Calculate At, As ComplexNumbersModule.ComplexNumber
                For i = 0 To Frmmain.NoOfAntennaFrequencies - 1
                    Frmmain.CurrentMxzPositive(i, d, e) = ComplexNumbersModule.ComplexAdd(Frmmain.CurrentMxzPositive(i, d, e), ComplexNumbersModule.ComplexMult(AntennaFieldE(i), jxzp))
                    Frmmain.CurrentMxzNegative(i, d, e) = ComplexNumbersModule.ComplexAdd(Frmmain.CurrentMxzNegative(i, d, e), ComplexNumbersModule.ComplexMult(AntennaFieldE(i), jxzn))

                    Frmmain.CurrentMyzPositive(i, d, e) = ComplexNumbersModule.ComplexAdd(Frmmain.CurrentMyzPositive(i, d, e), ComplexNumbersModule.ComplexMult(AntennaFieldE(i), jzxp))
                    Frmmain.CurrentMyzNegative(i, d, e) = ComplexNumbersModule.ComplexAdd(Frmmain.CurrentMyzNegative(i, d, e), ComplexNumbersModule.ComplexMult(AntennaFieldE(i), jzxn))

                    Frmmain.CurrentJyzPositive(i, d, e) = ComplexNumbersModule.ComplexAdd(Frmmain.CurrentJyzPositive(i, d, e), ComplexNumbersModule.ComplexMult(AntennaFieldH(i), mzxp))
                    Frmmain.CurrentJyzNegative(i, d, e) = ComplexNumbersModule.ComplexAdd(Frmmain.CurrentJyzNegative(i, d, e), ComplexNumbersModule.ComplexMult(AntennaFieldH(i), mzxn))

                    Frmmain.CurrentJxzPositive(i, d, e) = ComplexNumbersModule.ComplexAdd(Frmmain.CurrentJxzPositive(i, d, e), ComplexNumbersModule.ComplexMult(AntennaFieldH(i), mxzp))
                    Frmmain.CurrentJxzNegative(i, d, e) = ComplexNumbersModule.ComplexAdd(Frmmain.CurrentJxzNegative(i, d, e), ComplexNumbersModule.ComplexMult(AntennaFieldH(i), mxzn))
                Next i
            Next e
        Next d

    End Sub
    ''' <summary>
    ''' For each port on the top board, shifts its FDTD rectangle by the current left and top port
    ''' margins, the CFS-PML depth and the FDTD margins. It then raises the margin on the side the
    ''' port faces whenever the rectangle crosses that edge.
    ''' </summary>
    Sub PortOffBoardCalculate()
        'portowanie
        Dim rectf As RectangleF
        Dim tmpi As Integer
        ' Margins are read inside the loop, so a margin raised by one port already shifts the
        ' rectangles of later ports.
        For Each obj As partObjectClass In Frmmain.boardComponentsTop
            If obj.part.partType = Frmmain.Portt Then
                rectf = ConvertRectangleFToRectangle(obj.part.fdtdRectf)
                rectf.X = rectf.X - Frmmain.portdxLeft - _CFS_PML_Depth - Frmmain.FDTDmarginX
                rectf.Y = rectf.Y - Frmmain.portdyTop - _CFS_PML_Depth - Frmmain.FDTDmarginY
                ' Judging by the edge each case tests, rotation 1 checks the top, 3 the right, 5
                ' the bottom and 7 the left. Any other rotation leaves the margins unchanged.
                Select Case obj.part.rotation
                    Case Is = 1
                        If rectf.Y < 0 Then
                            ' Example: Y = -4.3 gives CInt = -4, so portdyTop becomes at least 4.
                            ' CInt rounds to the nearest integer, and halves go to even.
                            tmpi = Math.Max(System.Math.Abs(CInt(rectf.Y)), Frmmain.portdyTop)
                            Frmmain.portdyTop = Math.Max(Frmmain.portdyTop, tmpi)

                        End If
                    Case Is = 3
                        ' _width / CellSizeX is the domain width in cells, and any overshoot gets
                        ' two extra cells. Example: limit 50, X = 48, Width = 5 gives 53 - 50 + 2
                        ' = 5.
                        If (rectf.X + rectf.Width > _width / Frmmain.CellSizeX) Then
                            tmpi = Math.Max(CInt(rectf.X + rectf.Width - (_width / Frmmain.CellSizeX) + 2), Frmmain.portdxRight)
                            Frmmain.portdxRight = Math.Max(Frmmain.portdxRight, tmpi)
                        End If

                    Case Is = 5

                        If (rectf.Y + rectf.Height > _height / Frmmain.CellSizeY) Then
                            tmpi = Math.Max(CInt((Math.Abs(rectf.Y) + rectf.Height) - (_height / Frmmain.CellSizeY) + 2), Frmmain.portdyBottom)
                            Frmmain.portdyBottom = Math.Max(Frmmain.portdyBottom, tmpi)
                        End If
                    Case Is = 7
                        If rectf.X < 0 Then
                            tmpi = Math.Max(System.Math.Abs(CInt(rectf.X)), Frmmain.portdxLeft)
                            Frmmain.portdxLeft = Math.Max(Frmmain.portdxLeft, tmpi)

                        End If
                End Select
            End If
        Next
        ' Each nonzero margin gains three more cells, while zero margins stay zero, so sides
        ' without overshooting ports add nothing. Nothing here resets the margins, so each call
        ' builds on the values left by the last.
        If Frmmain.portdxLeft <> 0 Then
            Frmmain.portdxLeft += 3
        End If
        If Frmmain.portdxRight <> 0 Then
            Frmmain.portdxRight += 3
        End If
        If Frmmain.portdyTop <> 0 Then
            Frmmain.portdyTop += 3
        End If
        If Frmmain.portdyBottom <> 0 Then
            Frmmain.portdyBottom += 3
        End If
    End Sub
    ''' <summary>
    ''' Four-term Blackman-Harris window that is nonzero for time &lt; Tw and zero afterwards. Tw =
    ''' 1.55 / (2·BW), so a wider bandwidth shortens it. From time 0 it goes from about 0.00035 to
    ''' about 0.9997 at Tw/2, where the cosines are -1, +1, -1. With no declared return type, the
    ''' result comes back as Object.
    ''' </summary>
    Public Function Blackman_Harris(ByRef time As Single, ByRef BW As Single)
        Dim Tw As Single = 1.55 / (2.0 * BW)
        Dim Window As Single
        If (time < Tw) Then
            Window = 0.35875
            Window -= 0.488 * Math.Cos(2 * Math.PI * time / Tw)
            Window += 0.14128 * Math.Cos(4 * Math.PI * time / Tw)
            Window -= 0.01168 * Math.Cos(6 * Math.PI * time / Tw)

        Else
            Window = 0
        End If
        Return Window
    End Function


    ''' <summary>
    ''' Visits every cell, with the _sizeOfX/Y/Z bounds inclusive. Cells are independent, so loop
    ''' order doesn't matter. Running this after AddCapacitanceInZPlane would erase the capacitor
    ''' changes.
    ''' </summary>
    Public Sub FillCoefficients2()
        Dim j, i, k As Integer
        For k = 0 To Frmmain._sizeOfZ
            For j = 0 To Frmmain._sizeOfY
                For i = 0 To Frmmain._sizeOfX
                    CalculateCoeficientsForFDTD(i, j, k)
                Next i
            Next j
        Next k
    End Sub

    ''' <summary>
    ''' Lossy-medium update coefficients for one cell. The self term is (2ε − Δtσ)/(2ε + Δtσ). Each
    ''' curl term is 2Δt/(2ε + Δtσ) divided by the cell size along its derivative direction, and the
    ''' two curl terms of a component have opposite signs. Example: σ = 0 gives a self term of 1 and
    ''' Δt/(ε·Δy) for Ex from Hz. Where both ε and σ are 0, the denominator is zero.
    ''' </summary>
    Public Sub CalculateCoeficientsForFDTD(ByVal i As Integer, ByVal j As Integer, ByVal k As Integer)
        'E
        Cexe(i, j, k) = (2 * ErX(i, j, k) - Frmmain.TimeStep * sigmaex(i, j, k)) / (2 * ErX(i, j, k) + Frmmain.TimeStep * sigmaex(i, j, k))
        Ceye(i, j, k) = (2 * ErY(i, j, k) - Frmmain.TimeStep * sigmaey(i, j, k)) / (2 * ErY(i, j, k) + Frmmain.TimeStep * sigmaey(i, j, k))
        Ceze(i, j, k) = (2 * ErZ(i, j, k) - Frmmain.TimeStep * ConductivityZ(i, j, k)) / (2 * ErZ(i, j, k) + Frmmain.TimeStep * ConductivityZ(i, j, k))

        CoeffExFromHz(i, j, k) = (2 * Frmmain.TimeStep / (2 * ErX(i, j, k) + Frmmain.TimeStep * sigmaex(i, j, k))) / Frmmain.CellSizeY
        CoeffEyFromHx(i, j, k) = (2 * Frmmain.TimeStep / (2 * ErY(i, j, k) + Frmmain.TimeStep * sigmaey(i, j, k))) / Frmmain.CellSizeZ
        Cezhy(i, j, k) = (2 * Frmmain.TimeStep / (2 * ErZ(i, j, k) + Frmmain.TimeStep * ConductivityZ(i, j, k))) / Frmmain.CellSizeX

        Cexhy(i, j, k) = -(2 * Frmmain.TimeStep / (2 * ErX(i, j, k) + Frmmain.TimeStep * sigmaex(i, j, k))) / Frmmain.CellSizeZ
        CoeffEyFromHz(i, j, k) = -(2 * Frmmain.TimeStep / (2 * ErY(i, j, k) + Frmmain.TimeStep * sigmaey(i, j, k))) / Frmmain.CellSizeX
        CezhxCoefficient(i, j, k) = -(2 * Frmmain.TimeStep / (2 * ErZ(i, j, k) + Frmmain.TimeStep * ConductivityZ(i, j, k))) / Frmmain.CellSizeY

        ' The x and y source coefficients carry no cell-size division, while the z one is divided
        ' by CellSizeX·CellSizeY, the cell's x-y face area.
        Cexj(i, j, k) = -(2 * Frmmain.TimeStep / (2 * ErX(i, j, k) + Frmmain.TimeStep * sigmaex(i, j, k)))
        ElectricYCurrentCoef(i, j, k) = -(2 * Frmmain.TimeStep / (2 * ErY(i, j, k) + Frmmain.TimeStep * sigmaey(i, j, k)))
        CezjCoefficient(i, j, k) = (-(2 * Frmmain.TimeStep / (2 * ErZ(i, j, k) + Frmmain.TimeStep * ConductivityZ(i, j, k)))) / (Frmmain.CellSizeX * Frmmain.CellSizeY)

        'H
        CoeffHxH(i, j, k) = (2 * FluxX(i, j, k) - Frmmain.TimeStep * sigmaUx(i, j, k)) / (2 * FluxX(i, j, k) + Frmmain.TimeStep * sigmaUx(i, j, k))
        ' Magnetic coefficients mirror the electric ones, with FluxX/Y/Z in place of permittivity
        ' and sigmaU in place of conductivity; CoeffHxH above follows the same pattern.
        Chyh(i, j, k) = (2 * FluxY(i, j, k) - Frmmain.TimeStep * sigmaUy(i, j, k)) / (2 * FluxY(i, j, k) + Frmmain.TimeStep * sigmaUy(i, j, k))
        CoeffHzH(i, j, k) = (2 * FluxZ(i, j, k) - Frmmain.TimeStep * sigmaUz(i, j, k)) / (2 * FluxZ(i, j, k) + Frmmain.TimeStep * sigmaUz(i, j, k))

        Chxey(i, j, k) = (2 * Frmmain.TimeStep / (2 * FluxX(i, j, k) + Frmmain.TimeStep * sigmaUx(i, j, k))) / Frmmain.CellSizeZ
        Chyez(i, j, k) = (2 * Frmmain.TimeStep / (2 * FluxY(i, j, k) + Frmmain.TimeStep * sigmaUy(i, j, k))) / Frmmain.CellSizeX
        Chzex(i, j, k) = (2 * Frmmain.TimeStep / (2 * FluxZ(i, j, k) + Frmmain.TimeStep * sigmaUz(i, j, k))) / Frmmain.CellSizeY

        CoeffHxEz(i, j, k) = -(2 * Frmmain.TimeStep / (2 * FluxX(i, j, k) + Frmmain.TimeStep * sigmaUx(i, j, k))) / Frmmain.CellSizeY
        Chyex(i, j, k) = -(2 * Frmmain.TimeStep / (2 * FluxY(i, j, k) + Frmmain.TimeStep * sigmaUy(i, j, k))) / Frmmain.CellSizeZ
        Chzey(i, j, k) = -(2 * Frmmain.TimeStep / (2 * FluxZ(i, j, k) + Frmmain.TimeStep * sigmaUz(i, j, k))) / Frmmain.CellSizeX

        ' Magnetic source coefficients, like Cexj, are not divided by any cell size.
        MagneticXMagCoef(i, j, k) = -(2 * Frmmain.TimeStep / (2 * FluxX(i, j, k) + Frmmain.TimeStep * sigmaUx(i, j, k)))
        Chym(i, j, k) = -(2 * Frmmain.TimeStep / (2 * FluxY(i, j, k) + Frmmain.TimeStep * sigmaUy(i, j, k)))
        MagneticZMagCoef(i, j, k) = -(2 * Frmmain.TimeStep / (2 * FluxZ(i, j, k) + Frmmain.TimeStep * sigmaUz(i, j, k)))
    End Sub
    Sub DebugPrintRect(ByRef part As partObjectClass, ByRef rectf As RectangleF, ByRef s As String)

        If part.part.partType = Frmmain.Portt Then
        End If
    End Sub
    Function GetCapacitanceFromRect(ByRef rect As RectangleF) As Single
        Dim w, h As Single
        If rect.Width = 0 Then
            w = 1
        Else
            w = rect.Width
        End If
        If rect.Height = 0 Then
            h = 1
        Else
            h = rect.Height
        End If
        ' Capacitance = VacuumPermittivity × Permittivity × 3, divided by metalLayer × CellSizeZ.
        Dim capacitance As Single = VacuumPermittivity * Frmmain.Permittivity * 3 / (metalLayer * Frmmain.CellSizeZ)
        Return capacitance
    End Function
    ''' <summary>
    ''' Spreads a lumped capacitance over a plane of Ez cells from z = 0 to height. The plane is an
    ''' x–z strip at y = Yb when orientationVertical is set, otherwise a y–z strip at x = Xb. It
    ''' overwrites Ceze, Cezhy and CezhxCoefficient of those cells, so it must follow
    ''' FillCoefficients2.
    ''' </summary>
    Sub AddCapacitanceInZPlane(ByRef rect As RectangleF, ByRef capacitance As Single, ByRef orientationVertical As Boolean, ByRef height As Integer)
        Dim Xb, Xe As Single
        Dim Yb, Ye As Single
        Dim Zb, Ze As Single
        Xe = rect.X + rect.Width
        Xb = rect.X
        Ye = rect.Y + rect.Height
        Yb = rect.Y
        Ze = height
        Zb = 0

        ' Example: a rect of width 2 and height 0 with height = 4 gives (2+1)·(0+1)/4 = 0.75 ×
        ' capacitance per cell. A height of 0 divides by zero.
        Dim capacitancePerOneCell As Single = capacitance * (Xe - Xb + 1) * (Ye - Yb + 1) / (Ze - Zb)

        ' These Single loop variables serve as array indices, so fractional rect coordinates are
        ' rounded when converted to Integer.
        Dim x, y, z, tmp As Single

        If orientationVertical Then
            y = Yb
            For z = Zb To Ze
                For x = Xb To Xe
                    ' tmp is the usual denominator 2ε + Δtσ plus a capacitor term 2·C·Δz/(Δx·Δy).
                    ' The same term is added to Ceze's numerator, so a large capacitance pushes
                    ' Ceze toward 1 and shrinks the curl coefficients. The z loop is inclusive,
                    ' covering height + 1 layers.
                    tmp = 2 * ErZ(x, y, z) + Frmmain.TimeStep * ConductivityZ(x, y, z) + 2 * capacitancePerOneCell * Frmmain.CellSizeZ / (Frmmain.CellSizeX * Frmmain.CellSizeY)
                    Ceze(x, y, z) = (2 * ErZ(x, y, z) - Frmmain.TimeStep * ConductivityZ(x, y, z) + 2 * capacitancePerOneCell * Frmmain.CellSizeZ / (Frmmain.CellSizeX * Frmmain.CellSizeY)) / tmp
                    Cezhy(x, y, z) = 2 * Frmmain.TimeStep / (tmp * Frmmain.CellSizeX)
                    CezhxCoefficient(x, y, z) = -(2 * Frmmain.TimeStep) / (tmp * Frmmain.CellSizeY)
                Next x
            Next z
        Else
            ' Horizontal case: the same update applied to the y–z strip at x = Xb.
            x = Xb
            For z = Zb To Ze
                For y = Yb To Ye
                    tmp = 2 * ErZ(x, y, z) + Frmmain.TimeStep * ConductivityZ(x, y, z) + 2 * capacitancePerOneCell * Frmmain.CellSizeZ / (Frmmain.CellSizeX * Frmmain.CellSizeY)
                    Ceze(x, y, z) = (2 * ErZ(x, y, z) - Frmmain.TimeStep * ConductivityZ(x, y, z) + 2 * capacitancePerOneCell * Frmmain.CellSizeZ / (Frmmain.CellSizeX * Frmmain.CellSizeY)) / tmp
                    Cezhy(x, y, z) = 2 * Frmmain.TimeStep / (tmp * Frmmain.CellSizeX)
                    CezhxCoefficient(x, y, z) = -(2 * Frmmain.TimeStep) / (tmp * Frmmain.CellSizeY)
                Next y
            Next z
        End If
    End Sub
End Class
End Namespace
