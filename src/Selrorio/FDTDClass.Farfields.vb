' Computes far-field directivity patterns from the equivalent electric and magnetic surface
' currents stored on the six faces of a box around the antenna, for one frequency bin. For each of
' three angle sets, each face cell is projected onto the observation direction to get a phase
' factor, and its tangential currents are resolved into theta and phi components and summed. A
' second pass sums the cross product of magnetic and electric currents over the same faces to get
' the net radiated power. The pattern sums are then squared and normalised by that power, and the
' results go into farfield_D_Theta and farfield_D_Phi at the given frequency index.
Option Strict Off
Option Explicit On

Imports LogicNP.CryptoLicensing
Imports Selrorio.Frmmain

Namespace Selrorio
Partial Public Class FDTDClass
    ''' <summary>
    ''' frequencyCounter selects the frequency bin in every current, power and output array.
    ''' noOfAngles is the last angle index, so each cut has noOfAngles + 1 samples. The loops over
    ''' face cells take their bounds from the Start_/End_ fields of anttena and antenna, and those
    ''' bounds must stay inside the current arrays. The Application.DoEvents calls let the form
    ''' process pending messages between stages, so the UI can re-enter during this call.
    ''' </summary>
    Public Sub CalculateFarfields(ByVal frequencyCounter As Integer, ByVal FDTDNoOfPoints As Integer, ByVal noOfAngles As Integer, ByVal anttena As Frmmain.Antenna_Paramaeters)

        Dim j As Integer
        Dim k As Integer
        Dim l As Integer

        Dim L1 As Single
        Dim L2 As Single
        Dim L3 As Single
        Dim L4 As Single

        Dim Theta_part As Single

        Dim Power_in_beam As New ComplexNumbersModule.ComplexNumber
        Dim FF_Pointing_Vector As New ComplexNumbersModule.ComplexNumber
        Dim FF_Vector As New ComplexNumbersModule.ComplexNumber

        Dim Itemp As New ComplexNumbersModule.ComplexNumber

        Dim area As Single

        ' Only the frequencyCounter entry is written and read; it holds the magnitude of half the
        ' net real power used to normalise the patterns.
        Dim Efar_th(FDTDNoOfPoints) As Single
        ' Efar and Hfar are indexed (frequency, angle, angle set) and collect the theta-projected
        ' electric and magnetic current sums over all six faces.
        Dim Efar(FDTDNoOfPoints, noOfAngles, 2) As ComplexNumbersModule.ComplexNumber
        Dim Hfar(FDTDNoOfPoints, noOfAngles, 2) As ComplexNumbersModule.ComplexNumber

        ' Efar_ph and Hfar_ph collect the phi-projected electric and magnetic current sums, with
        ' the same indexing as Efar and Hfar.
        Dim Efar_ph(FDTDNoOfPoints, noOfAngles, 2) As ComplexNumbersModule.ComplexNumber
        Dim Hfar_ph(FDTDNoOfPoints, noOfAngles, 2) As ComplexNumbersModule.ComplexNumber
        ' Scratch value for the projected distance. It is overwritten for each cell and face, so
        ' only the value for the current cell matters.
        Dim R_vector(noOfAngles) As Single

        Dim thetaPhiCounter As Integer

        ' The three values of thetaPhiCounter pick the third column of the precomputed direction
        ' tables and the third index of every sum, so each pass fills one independent angle set.
        For thetaPhiCounter = 0 To 2
            ' Yields to the message loop once per angle set. Without these calls the window stops
            ' responding during the triple loops below.
            Application.DoEvents()

            'calculating far fields for perpendicular phi
            For j = 0 To noOfAngles
                ' The +x and -x faces. Each cell is addressed by its y index k and z index l, so
                ' the x-face current arrays are indexed (frequency, k, l).
                For k = anttena.Start_j To anttena.End_j
                    For l = anttena.Start_k To antenna.End_k
                        'R vector definition.
                        L1 = antenna.End_i - ci
                        ' Tangential coordinates get +0.5 to reach the cell centre. For example, k
                        ' = 10 and cj = 8 give L2 = 2.5 cells from the centre.
                        L2 = k - cj + 0.5
                        L3 = l - ck + 0.5
                        L4 = antenna.Start_i - ci
                        ' Dot product of the cell's offset with the direction terms for angle j.
                        ' The tables carry the cell size and the sin/cos of the angles, so the
                        ' offsets here stay in cell counts.
                        R_vector(j) = (L1 * dx_sinth_cosphi(j, thetaPhiCounter)) + (L2 * dy_sinth_sinphi(j, thetaPhiCounter)) + (L3 * dz_costh(j, thetaPhiCounter))
                        ' Phase factor for this cell and direction. It comes from jExp applied to
                        ' the frequency bin value times the projected distance, and every current
                        ' term below is multiplied by it before summation.
                        exp_jk_rpr(j) = jExp(FrequencyBins(frequencyCounter) * R_vector(j))

                        ' Theta projection on an x face: the Jy term weighted by
                        ' cos(theta)sin(phi), combined through ComplexSub with the Jz term
                        ' weighted by sin(theta). The dy_dz factors fold in the face-cell area.
                        Itemp.re = CurrentJyxPositive(frequencyCounter, k, l).re * dy_dz_costh_sinphi(j, thetaPhiCounter)
                        Itemp.im = CurrentJyxPositive(frequencyCounter, k, l).im * dy_dz_costh_sinphi(j, thetaPhiCounter)
                        FF_Vector.re = CurrentJzxPositive(frequencyCounter, k, l).re * dy_dz_sinth(j, thetaPhiCounter)
                        FF_Vector.im = CurrentJzxPositive(frequencyCounter, k, l).im * dy_dz_sinth(j, thetaPhiCounter)
                        FF_Vector = ComplexSub(Itemp, FF_Vector)
                        FF_Vector = ComplexMult(FF_Vector, exp_jk_rpr(j))
                        ' Running sum over cells and faces. The four accumulators are read only
                        ' after all three face pairs have been added.
                        Efar(frequencyCounter, j, thetaPhiCounter) = ComplexAdd(Efar(frequencyCounter, j, thetaPhiCounter), FF_Vector)

                        ' Same projection applied to the magnetic currents My and Mz, accumulated
                        ' into Hfar.
                        Itemp.re = CurrentMyxPositive(frequencyCounter, k, l).re * dy_dz_costh_sinphi(j, thetaPhiCounter)
                        Itemp.im = CurrentMyxPositive(frequencyCounter, k, l).im * dy_dz_costh_sinphi(j, thetaPhiCounter)
                        FF_Vector.re = CurrentMzxPositive(frequencyCounter, k, l).re * dy_dz_sinth(j, thetaPhiCounter)
                        FF_Vector.im = CurrentMzxPositive(frequencyCounter, k, l).im * dy_dz_sinth(j, thetaPhiCounter)
                        FF_Vector = ComplexSub(Itemp, FF_Vector)
                        FF_Vector = ComplexMult(FF_Vector, exp_jk_rpr(j))
                        Hfar(frequencyCounter, j, thetaPhiCounter) = ComplexAdd(Hfar(frequencyCounter, j, thetaPhiCounter), FF_Vector)

                        ' Phi projection on an x face uses only the y current weighted by
                        ' cos(phi), because the z current has no phi component.
                        Itemp.re = CurrentJyxPositive(frequencyCounter, k, l).re * dy_dz_cosphi(j, thetaPhiCounter)
                        Itemp.im = CurrentJyxPositive(frequencyCounter, k, l).im * dy_dz_cosphi(j, thetaPhiCounter)
                        Itemp = ComplexMult(Itemp, exp_jk_rpr(j))
                        Efar_ph(frequencyCounter, j, thetaPhiCounter) = ComplexAdd(Efar_ph(frequencyCounter, j, thetaPhiCounter), Itemp)

                        Itemp.re = CurrentMyxPositive(frequencyCounter, k, l).re * dy_dz_cosphi(j, thetaPhiCounter)
                        Itemp.im = CurrentMyxPositive(frequencyCounter, k, l).im * dy_dz_cosphi(j, thetaPhiCounter)
                        Itemp = ComplexMult(Itemp, exp_jk_rpr(j))
                        Hfar_ph(frequencyCounter, j, thetaPhiCounter) = ComplexAdd(Hfar_ph(frequencyCounter, j, thetaPhiCounter), Itemp)
                        'looking from minus x
                        'R vector definition
                        R_vector(j) = (L4 * dx_sinth_cosphi(j, thetaPhiCounter)) + (L2 * dy_sinth_sinphi(j, thetaPhiCounter)) + (L3 * dz_costh(j, thetaPhiCounter))

                        ' The -x face reuses L2 and L3 but swaps in L4, so only the x part of the
                        ' projection changes. The phase is recomputed before the negative-face
                        ' currents are used.
                        exp_jk_rpr(j) = jExp(FrequencyBins(frequencyCounter) * R_vector(j))

                        ' Negative-face currents go into the same accumulators as the positive
                        ' face. Any sign for the opposite face normal must already be present in
                        ' the stored Negative arrays.
                        Itemp.re = CurrentJyxNegative(frequencyCounter, k, l).re * dy_dz_costh_sinphi(j, thetaPhiCounter)
                        Itemp.im = CurrentJyxNegative(frequencyCounter, k, l).im * dy_dz_costh_sinphi(j, thetaPhiCounter)
                        FF_Vector.re = CurrentJzxNegative(frequencyCounter, k, l).re * dy_dz_sinth(j, thetaPhiCounter)
                        FF_Vector.im = CurrentJzxNegative(frequencyCounter, k, l).im * dy_dz_sinth(j, thetaPhiCounter)
                        FF_Vector = ComplexSub(Itemp, FF_Vector)
                        FF_Vector = ComplexMult(FF_Vector, exp_jk_rpr(j))
                        Efar(frequencyCounter, j, thetaPhiCounter) = ComplexAdd(Efar(frequencyCounter, j, thetaPhiCounter), FF_Vector)

                        Itemp.re = CurrentMyxNegative(frequencyCounter, k, l).re * dy_dz_costh_sinphi(j, thetaPhiCounter)
                        Itemp.im = CurrentMyxNegative(frequencyCounter, k, l).im * dy_dz_costh_sinphi(j, thetaPhiCounter)
                        FF_Vector.re = CurrentMzxNegative(frequencyCounter, k, l).re * dy_dz_sinth(j, thetaPhiCounter)
                        FF_Vector.im = CurrentMzxNegative(frequencyCounter, k, l).im * dy_dz_sinth(j, thetaPhiCounter)
                        FF_Vector = ComplexSub(Itemp, FF_Vector)
                        FF_Vector = ComplexMult(FF_Vector, exp_jk_rpr(j))
                        Hfar(frequencyCounter, j, thetaPhiCounter) = ComplexAdd(Hfar(frequencyCounter, j, thetaPhiCounter), FF_Vector)

                        Itemp.re = CurrentJyxNegative(frequencyCounter, k, l).re * dy_dz_cosphi(j, thetaPhiCounter)
                        Itemp.im = CurrentJyxNegative(frequencyCounter, k, l).im * dy_dz_cosphi(j, thetaPhiCounter)
                        Itemp = ComplexMult(Itemp, exp_jk_rpr(j))
                        Efar_ph(frequencyCounter, j, thetaPhiCounter) = ComplexAdd(Efar_ph(frequencyCounter, j, thetaPhiCounter), Itemp)

                        Itemp.re = CurrentMyxNegative(frequencyCounter, k, l).re * dy_dz_cosphi(j, thetaPhiCounter)
                        Itemp.im = CurrentMyxNegative(frequencyCounter, k, l).im * dy_dz_cosphi(j, thetaPhiCounter)
                        Itemp = ComplexMult(Itemp, exp_jk_rpr(j))
                        Hfar_ph(frequencyCounter, j, thetaPhiCounter) = ComplexAdd(Hfar_ph(frequencyCounter, j, thetaPhiCounter), Itemp)
                    Next
                Next
            Next

            Application.DoEvents()
            'calculating far field for parallel phi
            For j = 0 To noOfAngles
                ' The +y and -y faces. Cells are addressed by x index k and z index l, and the
                ' y-face current arrays are indexed (frequency, k, l).
                For k = anttena.Start_i To anttena.End_i
                    For l = anttena.Start_k To antenna.End_k
                        'R vector definition.
                        L1 = k - ci + 0.5
                        L2 = antenna.End_j - cj
                        L3 = l - ck + 0.5
                        L4 = antenna.Start_j - cj
                        R_vector(j) = (L1 * dx_sinth_cosphi(j, thetaPhiCounter)) + (L2 * dy_sinth_sinphi(j, thetaPhiCounter)) + (L3 * dz_costh(j, thetaPhiCounter))
                        exp_jk_rpr(j) = jExp(FrequencyBins(frequencyCounter) * R_vector(j))

                        ' Theta projection on a y face: the Jx term weighted by
                        ' cos(theta)cos(phi), combined through ComplexSub with the Jz term
                        ' weighted by sin(theta).
                        Itemp.re = CurrentJxyPositive(frequencyCounter, k, l).re * dx_dz_costh_cosphi(j, thetaPhiCounter)
                        Itemp.im = CurrentJxyPositive(frequencyCounter, k, l).im * dx_dz_costh_cosphi(j, thetaPhiCounter)
                        FF_Vector.re = CurrentJzyPositive(frequencyCounter, k, l).re * dx_dz_sinth(j, thetaPhiCounter)
                        FF_Vector.im = CurrentJzyPositive(frequencyCounter, k, l).im * dx_dz_sinth(j, thetaPhiCounter)
                        FF_Vector = ComplexSub(Itemp, FF_Vector)
                        FF_Vector = ComplexMult(FF_Vector, exp_jk_rpr(j))
                        Efar(frequencyCounter, j, thetaPhiCounter) = ComplexAdd(Efar(frequencyCounter, j, thetaPhiCounter), FF_Vector)

                        Itemp.re = CurrentMxyPositive(frequencyCounter, k, l).re * dx_dz_costh_cosphi(j, thetaPhiCounter)
                        Itemp.im = CurrentMxyPositive(frequencyCounter, k, l).im * dx_dz_costh_cosphi(j, thetaPhiCounter)
                        FF_Vector.re = CurrentMzyPositive(frequencyCounter, k, l).re * dx_dz_sinth(j, thetaPhiCounter)
                        FF_Vector.im = CurrentMzyPositive(frequencyCounter, k, l).im * dx_dz_sinth(j, thetaPhiCounter)
                        FF_Vector = ComplexSub(Itemp, FF_Vector)
                        FF_Vector = ComplexMult(FF_Vector, exp_jk_rpr(j))
                        Hfar(frequencyCounter, j, thetaPhiCounter) = ComplexAdd(Hfar(frequencyCounter, j, thetaPhiCounter), FF_Vector)

                        ' Phi projection of an x-directed current: the unit phi vector has x
                        ' component -sin(phi), which gives the leading minus.
                        Itemp.re = -CurrentJxyPositive(frequencyCounter, k, l).re * dx_dz_sinphi(j, thetaPhiCounter)
                        Itemp.im = -CurrentJxyPositive(frequencyCounter, k, l).im * dx_dz_sinphi(j, thetaPhiCounter)
                        Itemp = ComplexMult(Itemp, exp_jk_rpr(j))
                        Efar_ph(frequencyCounter, j, thetaPhiCounter) = ComplexAdd(Efar_ph(frequencyCounter, j, thetaPhiCounter), Itemp)

                        Itemp.re = -CurrentMxyPositive(frequencyCounter, k, l).re * dx_dz_sinphi(j, thetaPhiCounter)
                        Itemp.im = -CurrentMxyPositive(frequencyCounter, k, l).im * dx_dz_sinphi(j, thetaPhiCounter)
                        Itemp = ComplexMult(Itemp, exp_jk_rpr(j))
                        Hfar_ph(frequencyCounter, j, thetaPhiCounter) = ComplexAdd(Hfar_ph(frequencyCounter, j, thetaPhiCounter), Itemp)

                        'looking from minus y
                        'R vector definition
                        R_vector(j) = (L1 * dx_sinth_cosphi(j, thetaPhiCounter)) + (L4 * dy_sinth_sinphi(j, thetaPhiCounter)) + (L3 * dz_costh(j, thetaPhiCounter))

                        ' Only the y term of the projection changes for the -y face, through L4.
                        exp_jk_rpr(j) = jExp(FrequencyBins(frequencyCounter) * R_vector(j))

                        Itemp.re = CurrentJxyNegative(frequencyCounter, k, l).re * dx_dz_costh_cosphi(j, thetaPhiCounter)
                        Itemp.im = CurrentJxyNegative(frequencyCounter, k, l).im * dx_dz_costh_cosphi(j, thetaPhiCounter)
                        FF_Vector.re = CurrentJzyNegative(frequencyCounter, k, l).re * dx_dz_sinth(j, thetaPhiCounter)
                        FF_Vector.im = CurrentJzyNegative(frequencyCounter, k, l).im * dx_dz_sinth(j, thetaPhiCounter)
                        FF_Vector = ComplexSub(Itemp, FF_Vector)
                        FF_Vector = ComplexMult(FF_Vector, exp_jk_rpr(j))
                        Efar(frequencyCounter, j, thetaPhiCounter) = ComplexAdd(Efar(frequencyCounter, j, thetaPhiCounter), FF_Vector)

                        Itemp.re = CurrentMxyNegative(frequencyCounter, k, l).re * dx_dz_costh_cosphi(j, thetaPhiCounter)
                        Itemp.im = CurrentMxyNegative(frequencyCounter, k, l).im * dx_dz_costh_cosphi(j, thetaPhiCounter)
                        FF_Vector.re = CurrentMzyNegative(frequencyCounter, k, l).re * dx_dz_sinth(j, thetaPhiCounter)
                        FF_Vector.im = CurrentMzyNegative(frequencyCounter, k, l).im * dx_dz_sinth(j, thetaPhiCounter)
                        FF_Vector = ComplexSub(Itemp, FF_Vector)
                        FF_Vector = ComplexMult(FF_Vector, exp_jk_rpr(j))
                        Hfar(frequencyCounter, j, thetaPhiCounter) = ComplexAdd(Hfar(frequencyCounter, j, thetaPhiCounter), FF_Vector)

                        Itemp.re = -CurrentJxyNegative(frequencyCounter, k, l).re * dx_dz_sinphi(j, thetaPhiCounter)
                        Itemp.im = -CurrentJxyNegative(frequencyCounter, k, l).im * dx_dz_sinphi(j, thetaPhiCounter)
                        Itemp = ComplexMult(Itemp, exp_jk_rpr(j))
                        Efar_ph(frequencyCounter, j, thetaPhiCounter) = ComplexAdd(Efar_ph(frequencyCounter, j, thetaPhiCounter), Itemp)

                        Itemp.re = -CurrentMxyNegative(frequencyCounter, k, l).re * dx_dz_sinphi(j, thetaPhiCounter)
                        Itemp.im = -CurrentMxyNegative(frequencyCounter, k, l).im * dx_dz_sinphi(j, thetaPhiCounter)
                        Itemp = ComplexMult(Itemp, exp_jk_rpr(j))
                        Hfar_ph(frequencyCounter, j, thetaPhiCounter) = ComplexAdd(Hfar_ph(frequencyCounter, j, thetaPhiCounter), Itemp)

                    Next
                Next
            Next

            Application.DoEvents()
            'calculating far fields for perpendicular phi
            For j = 0 To noOfAngles
                ' The +z and -z faces. Cells are addressed by x index k and y index l, and the
                ' z-face current arrays are indexed (frequency, k, l).
                For k = anttena.Start_i To anttena.End_i
                    For l = anttena.Start_j To antenna.End_j
                        'R vector definition.
                        L1 = k - ci + 0.5
                        L2 = l - cj + 0.5
                        ' L3 is the +z plane and L4 the -z plane. Both x and y offsets get the
                        ' half-cell shift here.
                        L3 = antenna.End_k - ck
                        L4 = antenna.Start_k - ck
                        R_vector(j) = (L1 * dx_sinth_cosphi(j, thetaPhiCounter)) + (L2 * dy_sinth_sinphi(j, thetaPhiCounter)) + (L3 * dz_costh(j, thetaPhiCounter))
                        exp_jk_rpr(j) = jExp(FrequencyBins(frequencyCounter) * R_vector(j))

                        ' On a z face both tangential currents have theta parts, so the terms are
                        ' Jx·cos(theta)cos(phi) plus Jy·cos(theta)sin(phi), combined with
                        ' ComplexAdd rather than ComplexSub.
                        Itemp.re = CurrentJxzPositive(frequencyCounter, k, l).re * dx_dy_costh_cosphi(j, thetaPhiCounter)
                        Itemp.im = CurrentJxzPositive(frequencyCounter, k, l).im * dx_dy_costh_cosphi(j, thetaPhiCounter)
                        FF_Vector.re = CurrentJyzPositive(frequencyCounter, k, l).re * dx_dy_costh_sinphi(j, thetaPhiCounter)
                        FF_Vector.im = CurrentJyzPositive(frequencyCounter, k, l).im * dx_dy_costh_sinphi(j, thetaPhiCounter)
                        FF_Vector = ComplexAdd(Itemp, FF_Vector)
                        FF_Vector = ComplexMult(FF_Vector, exp_jk_rpr(j))
                        Efar(frequencyCounter, j, thetaPhiCounter) = ComplexAdd(Efar(frequencyCounter, j, thetaPhiCounter), FF_Vector)

                        Itemp.re = CurrentMxzPositive(frequencyCounter, k, l).re * dx_dy_costh_cosphi(j, thetaPhiCounter)
                        Itemp.im = CurrentMxzPositive(frequencyCounter, k, l).im * dx_dy_costh_cosphi(j, thetaPhiCounter)
                        FF_Vector.re = CurrentMyzPositive(frequencyCounter, k, l).re * dx_dy_costh_sinphi(j, thetaPhiCounter)
                        FF_Vector.im = CurrentMyzPositive(frequencyCounter, k, l).im * dx_dy_costh_sinphi(j, thetaPhiCounter)
                        FF_Vector = ComplexAdd(Itemp, FF_Vector)
                        FF_Vector = ComplexMult(FF_Vector, exp_jk_rpr(j))
                        Hfar(frequencyCounter, j, thetaPhiCounter) = ComplexAdd(Hfar(frequencyCounter, j, thetaPhiCounter), FF_Vector)

                        ' Phi projection on a z face: -Jx·sin(phi) plus Jy·cos(phi).
                        Itemp.re = -CurrentJxzPositive(frequencyCounter, k, l).re * dx_dy_sinphi(j, thetaPhiCounter)
                        Itemp.im = -CurrentJxzPositive(frequencyCounter, k, l).im * dx_dy_sinphi(j, thetaPhiCounter)
                        FF_Vector.re = CurrentJyzPositive(frequencyCounter, k, l).re * dx_dy_cosphi(j, thetaPhiCounter)
                        FF_Vector.im = CurrentJyzPositive(frequencyCounter, k, l).im * dx_dy_cosphi(j, thetaPhiCounter)
                        FF_Vector = ComplexAdd(Itemp, FF_Vector)
                        FF_Vector = ComplexMult(FF_Vector, exp_jk_rpr(j))
                        Efar_ph(frequencyCounter, j, thetaPhiCounter) = ComplexAdd(Efar_ph(frequencyCounter, j, thetaPhiCounter), FF_Vector)

                        Itemp.re = -CurrentMxzPositive(frequencyCounter, k, l).re * dx_dy_sinphi(j, thetaPhiCounter)
                        Itemp.im = -CurrentMxzPositive(frequencyCounter, k, l).im * dx_dy_sinphi(j, thetaPhiCounter)
                        FF_Vector.re = CurrentMyzPositive(frequencyCounter, k, l).re * dx_dy_cosphi(j, thetaPhiCounter)
                        FF_Vector.im = CurrentMyzPositive(frequencyCounter, k, l).im * dx_dy_cosphi(j, thetaPhiCounter)
                        FF_Vector = ComplexAdd(Itemp, FF_Vector)
                        FF_Vector = ComplexMult(FF_Vector, exp_jk_rpr(j))
                        Hfar_ph(frequencyCounter, j, thetaPhiCounter) = ComplexAdd(Hfar_ph(frequencyCounter, j, thetaPhiCounter), FF_Vector)
                        'looking from minus z
                        'R vector definition
                        R_vector(j) = (L1 * dx_sinth_cosphi(j, thetaPhiCounter)) + (L2 * dy_sinth_sinphi(j, thetaPhiCounter)) + (L4 * dz_costh(j, thetaPhiCounter))

                        ' Only the z term changes for the -z face, through L4.
                        exp_jk_rpr(j) = jExp(FrequencyBins(frequencyCounter) * R_vector(j))

                        Itemp.re = CurrentJxzNegative(frequencyCounter, k, l).re * dx_dy_costh_cosphi(j, thetaPhiCounter)
                        Itemp.im = CurrentJxzNegative(frequencyCounter, k, l).im * dx_dy_costh_cosphi(j, thetaPhiCounter)
                        FF_Vector.re = CurrentJyzNegative(frequencyCounter, k, l).re * dx_dy_costh_sinphi(j, thetaPhiCounter)
                        FF_Vector.im = CurrentJyzNegative(frequencyCounter, k, l).im * dx_dy_costh_sinphi(j, thetaPhiCounter)
                        FF_Vector = ComplexAdd(Itemp, FF_Vector)
                        FF_Vector = ComplexMult(FF_Vector, exp_jk_rpr(j))
                        Efar(frequencyCounter, j, thetaPhiCounter) = ComplexAdd(Efar(frequencyCounter, j, thetaPhiCounter), FF_Vector)

                        Itemp.re = CurrentMxzNegative(frequencyCounter, k, l).re * dx_dy_costh_cosphi(j, thetaPhiCounter)
                        Itemp.im = CurrentMxzNegative(frequencyCounter, k, l).im * dx_dy_costh_cosphi(j, thetaPhiCounter)
                        FF_Vector.re = CurrentMyzNegative(frequencyCounter, k, l).re * dx_dy_costh_sinphi(j, thetaPhiCounter)
                        FF_Vector.im = CurrentMyzNegative(frequencyCounter, k, l).im * dx_dy_costh_sinphi(j, thetaPhiCounter)
                        FF_Vector = ComplexAdd(Itemp, FF_Vector)
                        FF_Vector = ComplexMult(FF_Vector, exp_jk_rpr(j))
                        Hfar(frequencyCounter, j, thetaPhiCounter) = ComplexAdd(Hfar(frequencyCounter, j, thetaPhiCounter), FF_Vector)

                        Itemp.re = -CurrentJxzNegative(frequencyCounter, k, l).re * dx_dy_sinphi(j, thetaPhiCounter)
                        Itemp.im = -CurrentJxzNegative(frequencyCounter, k, l).im * dx_dy_sinphi(j, thetaPhiCounter)
                        FF_Vector.re = CurrentJyzNegative(frequencyCounter, k, l).re * dx_dy_cosphi(j, thetaPhiCounter)
                        FF_Vector.im = CurrentJyzNegative(frequencyCounter, k, l).im * dx_dy_cosphi(j, thetaPhiCounter)
                        FF_Vector = ComplexAdd(Itemp, FF_Vector)
                        FF_Vector = ComplexMult(FF_Vector, exp_jk_rpr(j))
                        Efar_ph(frequencyCounter, j, thetaPhiCounter) = ComplexAdd(Efar_ph(frequencyCounter, j, thetaPhiCounter), FF_Vector)

                        Itemp.re = -CurrentMxzNegative(frequencyCounter, k, l).re * dx_dy_sinphi(j, thetaPhiCounter)
                        Itemp.im = -CurrentMxzNegative(frequencyCounter, k, l).im * dx_dy_sinphi(j, thetaPhiCounter)
                        FF_Vector.re = CurrentMyzNegative(frequencyCounter, k, l).re * dx_dy_cosphi(j, thetaPhiCounter)
                        FF_Vector.im = CurrentMyzNegative(frequencyCounter, k, l).im * dx_dy_cosphi(j, thetaPhiCounter)
                        FF_Vector = ComplexAdd(Itemp, FF_Vector)
                        FF_Vector = ComplexMult(FF_Vector, exp_jk_rpr(j))
                        Hfar_ph(frequencyCounter, j, thetaPhiCounter) = ComplexAdd(Hfar_ph(frequencyCounter, j, thetaPhiCounter), FF_Vector)

                    Next
                Next
            Next
        Next
        ' The radiated-power pass below does not depend on angle, so it runs once after all three
        ' angle sets.
        Application.DoEvents()
        'finding accepted power
        'calculating at different directions. 
        'for perpendicular phi, z direction
        Power_in_beam.re = 0
        Power_in_beam.im = 0

        ' power(freq, 0) is the running net total. Entries 1 and 2 are per-face scratch and are
        ' reset before each face pair, so after this method they hold only the last (x-face)
        ' values.
        power(frequencyCounter, 0).re = 0
        power(frequencyCounter, 0).im = 0
        power(frequencyCounter, 1).re = 0
        power(frequencyCounter, 1).im = 0
        power(frequencyCounter, 2).re = 0
        power(frequencyCounter, 2).im = 0

        For j = antenna.Start_i To antenna.End_i
            For k = antenna.Start_j To antenna.End_j
                ' Per cell this is the normal (z) component of M × conj(J): My·conj(Jx) minus
                ' Mx·conj(Jy), summed over the face.
                Itemp = ComplexMult(CurrentMyzPositive(frequencyCounter, j, k), ComplexConjugate(CurrentJxzPositive(frequencyCounter, j, k)))
                FF_Vector = ComplexMult(CurrentMxzPositive(frequencyCounter, j, k), ComplexConjugate(CurrentJyzPositive(frequencyCounter, j, k)))
                Itemp = ComplexSub(Itemp, FF_Vector)
                Power_in_beam = ComplexAdd(Power_in_beam, Itemp)
            Next k
        Next j
        ' Scales the cell sum by the z-face cell area. For example, a sum of 3+1j with CellSizeX =
        ' 0.01 and CellSizeY = 0.02 gives 0.0006+0.0002j.
        power(frequencyCounter, 1).re = Power_in_beam.re * CellSizeX * CellSizeY
        power(frequencyCounter, 1).im = Power_in_beam.im * CellSizeX * CellSizeY
        ' Flux through the positive face is added to the total.
        power(frequencyCounter, 0) = ComplexAdd(power(frequencyCounter, 0), power(frequencyCounter, 1))

        'for perpendicular phi, -z direction
        Power_in_beam.re = 0
        Power_in_beam.im = 0
        For j = antenna.Start_i To antenna.End_i
            For k = antenna.Start_j To antenna.End_j
                Itemp = ComplexMult(CurrentMyzNegative(frequencyCounter, j, k), ComplexConjugate(CurrentJxzNegative(frequencyCounter, j, k)))
                FF_Vector = ComplexMult(CurrentMxzNegative(frequencyCounter, j, k), ComplexConjugate(CurrentJyzNegative(frequencyCounter, j, k)))
                Itemp = ComplexSub(Itemp, FF_Vector)
                Power_in_beam = ComplexAdd(Power_in_beam, Itemp)
            Next k
        Next j
        power(frequencyCounter, 2).re = Power_in_beam.re * CellSizeX * CellSizeY
        power(frequencyCounter, 2).im = Power_in_beam.im * CellSizeX * CellSizeY
        ' Flux through the negative face is subtracted, because its outward normal points the
        ' other way.
        power(frequencyCounter, 0) = ComplexSub(power(frequencyCounter, 0), power(frequencyCounter, 2))

        'for parallel phi, y direction
        power(frequencyCounter, 1).re = 0
        ' Clears the scratch entries so the y-face results do not mix with the z-face values.
        power(frequencyCounter, 1).im = 0
        power(frequencyCounter, 2).re = 0
        power(frequencyCounter, 2).im = 0

        Power_in_beam.re = 0
        Power_in_beam.im = 0
        ' The y faces use Mx·conj(Jz) minus Mz·conj(Jx), the y component of the same cross
        ' product, weighted by the x·z cell area.
        For j = antenna.Start_i To antenna.End_i
            For l = antenna.Start_k To antenna.End_k
                'Y direction.
                Itemp = ComplexMult(CurrentMxyPositive(frequencyCounter, j, l), ComplexConjugate(CurrentJzyPositive(frequencyCounter, j, l)))
                FF_Vector = ComplexMult(CurrentMzyPositive(frequencyCounter, j, l), ComplexConjugate(CurrentJxyPositive(frequencyCounter, j, l)))
                Itemp = ComplexSub(Itemp, FF_Vector)
                Power_in_beam = ComplexAdd(Power_in_beam, Itemp)
            Next l
        Next j
        power(frequencyCounter, 1).re = Power_in_beam.re * CellSizeX * CellSizeZ
        power(frequencyCounter, 1).im = Power_in_beam.im * CellSizeX * CellSizeZ
        power(frequencyCounter, 0) = ComplexAdd(power(frequencyCounter, 0), power(frequencyCounter, 1))

        'for parallel phi, -y direction
        Power_in_beam.re = 0
        Power_in_beam.im = 0
        For j = antenna.Start_i To antenna.End_i
            For l = antenna.Start_k To antenna.End_k
                'Y direction.
                Itemp = ComplexMult(CurrentMxyNegative(frequencyCounter, j, l), ComplexConjugate(CurrentJzyNegative(frequencyCounter, j, l)))
                FF_Vector = ComplexMult(CurrentMzyNegative(frequencyCounter, j, l), ComplexConjugate(CurrentJxyNegative(frequencyCounter, j, l)))
                Itemp = ComplexSub(Itemp, FF_Vector)
                Power_in_beam = ComplexAdd(Power_in_beam, Itemp)
            Next l
        Next j
        power(frequencyCounter, 2).re = Power_in_beam.re * CellSizeX * CellSizeZ
        power(frequencyCounter, 2).im = Power_in_beam.im * CellSizeX * CellSizeZ
        power(frequencyCounter, 0) = ComplexSub(power(frequencyCounter, 0), power(frequencyCounter, 2))

        'for perpendicular phi, x direction
        power(frequencyCounter, 1).re = 0
        power(frequencyCounter, 1).im = 0
        power(frequencyCounter, 2).re = 0
        power(frequencyCounter, 2).im = 0

        Power_in_beam.re = 0
        Power_in_beam.im = 0
        ' The x faces use Mz·conj(Jy) minus My·conj(Jz), the x component of the cross product,
        ' weighted by the y·z cell area.
        For k = antenna.Start_j To antenna.End_j
            For l = antenna.Start_k To antenna.End_k
                Itemp = ComplexMult(CurrentMzxPositive(frequencyCounter, k, l), ComplexConjugate(CurrentJyxPositive(frequencyCounter, k, l)))
                FF_Vector = ComplexMult(CurrentMyxPositive(frequencyCounter, k, l), ComplexConjugate(CurrentJzxPositive(frequencyCounter, k, l)))
                Itemp = ComplexSub(Itemp, FF_Vector)
                Power_in_beam = ComplexAdd(Power_in_beam, Itemp)
            Next l
        Next k
        power(frequencyCounter, 1).re = Power_in_beam.re * CellSizeY * CellSizeZ
        power(frequencyCounter, 1).im = Power_in_beam.im * CellSizeY * CellSizeZ
        power(frequencyCounter, 0) = ComplexAdd(power(frequencyCounter, 0), power(frequencyCounter, 1))

        'for perpendicular phi, -x direction
        Power_in_beam.re = 0
        Power_in_beam.im = 0
        For k = antenna.Start_j To antenna.End_j
            For l = antenna.Start_k To antenna.End_k
                Itemp = ComplexMult(CurrentMzxNegative(frequencyCounter, k, l), ComplexConjugate(CurrentJyxNegative(frequencyCounter, k, l)))
                FF_Vector = ComplexMult(CurrentMyxNegative(frequencyCounter, k, l), ComplexConjugate(CurrentJzxNegative(frequencyCounter, k, l)))
                Itemp = ComplexSub(Itemp, FF_Vector)
                Power_in_beam = ComplexAdd(Power_in_beam, Itemp)
            Next l
        Next k
        power(frequencyCounter, 2).re = Power_in_beam.re * CellSizeY * CellSizeZ
        power(frequencyCounter, 2).im = Power_in_beam.im * CellSizeY * CellSizeZ
        power(frequencyCounter, 0) = ComplexSub(power(frequencyCounter, 0), power(frequencyCounter, 2))

        ' Net power is half the real part of the summed flux. Math.Abs keeps the normaliser
        ' positive whatever the sign of the net flux.
        Efar_th(frequencyCounter) = Math.Abs(0.5 * power(frequencyCounter, 0).re)
        ' Fixed constant that multiplies every electric-current sum before it is combined with the
        ' magnetic sums below.
        area = Math.Sqrt(141925.72888068686)
        ' Only the real part of FF_Pointing_Vector is used, as a real scale factor for all the
        ' patterns.
        FF_Pointing_Vector.im = 0
        Application.DoEvents()
        'Calculating and writing far fields at different directions
        'for perpendicular phi
        If (Efar_th(frequencyCounter) = 0) Then
            ' A zero net power gives a zero scale, so every pattern value becomes 0 and there is
            ' no division by zero.
            FF_Pointing_Vector.re = 0
        Else
            ' Normaliser: the squared frequency bin value over 8·π·area·power. Each squared field
            ' magnitude below is multiplied by it.
            FF_Pointing_Vector.re = (FrequencyBins(frequencyCounter) ^ 2) / (8 * Math.PI * area * Efar_th(frequencyCounter))
        End If

        'calculating D_theta.
        For j = 0 To noOfAngles
            ' Theta directivity combines the scaled electric theta sum with the magnetic phi sum
            ' through ComplexAdd, then squares the magnitude.
            FF_Vector.re = area * Efar(frequencyCounter, j, 0).re
            FF_Vector.im = area * Efar(frequencyCounter, j, 0).im
            FF_Vector = ComplexAdd(Hfar_ph(frequencyCounter, j, 0), FF_Vector)
            Theta_part = ComplexMag(FF_Vector)
            Theta_part *= Theta_part
            farfield_D_Theta(frequencyCounter, j, 0) = FF_Pointing_Vector.re * Theta_part

            ' Phi directivity takes ComplexSub of the magnetic theta sum and the scaled electric
            ' phi sum, then squares the magnitude.
            FF_Vector.re = area * Efar_ph(frequencyCounter, j, 0).re
            FF_Vector.im = area * Efar_ph(frequencyCounter, j, 0).im
            FF_Vector = ComplexSub(Hfar(frequencyCounter, j, 0), FF_Vector)
            Theta_part = ComplexMag(FF_Vector)
            Theta_part *= Theta_part
            farfield_D_Phi(frequencyCounter, j, 0) = FF_Pointing_Vector.re * Theta_part
        Next j

        'calculating D_theta.
        For j = 0 To noOfAngles
            ' Angle set 2 is written before set 1. The three sets are independent, so the order
            ' does not change the results.
            FF_Vector.re = area * Efar(frequencyCounter, j, 2).re
            FF_Vector.im = area * Efar(frequencyCounter, j, 2).im
            FF_Vector = ComplexAdd(Hfar_ph(frequencyCounter, j, 2), FF_Vector)
            Theta_part = ComplexMag(FF_Vector)
            Theta_part *= Theta_part
            farfield_D_Theta(frequencyCounter, j, 2) = FF_Pointing_Vector.re * Theta_part

            FF_Vector.re = area * Efar_ph(frequencyCounter, j, 2).re
            FF_Vector.im = area * Efar_ph(frequencyCounter, j, 2).im
            FF_Vector = ComplexSub(Hfar(frequencyCounter, j, 2), FF_Vector)
            Theta_part = ComplexMag(FF_Vector)
            Theta_part *= Theta_part
            farfield_D_Phi(frequencyCounter, j, 2) = FF_Pointing_Vector.re * Theta_part
        Next j

        For j = 0 To noOfAngles
            ' Angle set 1 uses the same two formulas, reading and writing index 1.
            FF_Vector.re = area * Efar(frequencyCounter, j, 1).re
            FF_Vector.im = area * Efar(frequencyCounter, j, 1).im
            FF_Vector = ComplexAdd(Hfar_ph(frequencyCounter, j, 1), FF_Vector)
            Theta_part = ComplexMag(FF_Vector)
            Theta_part *= Theta_part
            farfield_D_Theta(frequencyCounter, j, 1) = FF_Pointing_Vector.re * Theta_part

            FF_Vector.re = area * Efar_ph(frequencyCounter, j, 1).re
            FF_Vector.im = area * Efar_ph(frequencyCounter, j, 1).im
            FF_Vector = ComplexSub(Hfar(frequencyCounter, j, 1), FF_Vector)
            Theta_part = ComplexMag(FF_Vector)
            Theta_part *= Theta_part
            farfield_D_Phi(frequencyCounter, j, 1) = FF_Pointing_Vector.re * Theta_part
        Next j

    End Sub
End Class
End Namespace
