Namespace Selrorio
Partial Public Class FDTDClass

    ' ***********	psi 

    'CPML updating coefficients

    'CPML Constants can be calculated at the beginning

    '***********Z DIRECTION


    ''' <summary>
    ''' Adds the y-boundary psi corrections to Ez and Ex near j = 0 and j = _sizeOfY. Psi is built
    ''' from whatever H holds at the call.
    ''' </summary>
    Public Sub UpdateE_CPML2y()

        '			* update fields for CPML2y
        '* !2009-6-11

        Dim i, j, k As Integer
        Dim kk As Integer


        '*********************************** 1. update E[:, 0: CFS_PML_Depth, 1:Z]tangential fields with computational domain***************************************************

        ' 		 * difference between CPML2 & SCPML
        ' 		 * difference region (y), (z)

        ' 		 * update psi field of ez and ex

        ' 		 * Ey
        For k = 0 To Frmmain._sizeOfZ
            ' j runs to depth inclusive, so the Alpha/Beta arrays need depth + 1 entries, and the
            ' H read and E write reach index depth + 1.
            For j = 0 To _CFS_PML_Depth
                For i = 0 To Frmmain._sizeOfX
                    ' Each psi is a running recursive convolution: the old value is scaled by Beta
                    ' and the new H difference is weighted by Alpha. Psi must therefore persist
                    ' between time steps and must not be cleared per call.
                    PsiEZyNegative(i, j, k) = BetaEYNegative(j) * PsiEZyNegative(i, j, k) + AlphaEYNegative(j) * (MagneticFieldX(i, j + 1, k) - MagneticFieldX(i, j, k))
                    psiexyn(i, j, k) = BetaEYNegative(j) * psiexyn(i, j, k) + AlphaEYNegative(j) * (MagneticFieldZ(i, j + 1, k) - MagneticFieldZ(i, j, k))

                    '	update updated E field
                    ElectricFieldZ(i, j + 1, k) = ElectricFieldZ(i, j + 1, k) + CoeffPsiEZyNegative(i, j, k) * PsiEZyNegative(i, j, k)
                    ElectricFieldX(i, j + 1, k) = ElectricFieldX(i, j + 1, k) + CPsiexyn(i, j, k) * psiexyn(i, j, k)
                Next i
            Next j
        Next k

        ' 		 * positive machine
        For k = 0 To Frmmain._sizeOfZ
            For j = 0 To _CFS_PML_Depth
                ' kk runs from _sizeOfY - depth to _sizeOfY and the difference reads H at kk - 1,
                ' so depth must not exceed _sizeOfY.
                kk = Frmmain._sizeOfY - _CFS_PML_Depth + j
                For i = 0 To Frmmain._sizeOfX
                    PsiEZyPositive(i, j, k) = BetaEYPositive(j) * PsiEZyPositive(i, j, k) + AlphaEYPositive(j) * (MagneticFieldX(i, kk, k) - MagneticFieldX(i, kk - 1, k))
                    psiexyp(i, j, k) = BetaEYPositive(j) * psiexyp(i, j, k) + AlphaEYPositive(j) * (MagneticFieldZ(i, kk, k) - MagneticFieldZ(i, kk - 1, k))

                Next i
            Next j
        Next k

        ' Layer j = 0 (kk = _sizeOfY - depth) has its psi updated above but is not added to E
        ' here. Only layers 1 to depth change the field.
        For k = 0 To Frmmain._sizeOfZ
            For j = 1 To _CFS_PML_Depth
                kk = Frmmain._sizeOfY - _CFS_PML_Depth + j
                For i = 0 To Frmmain._sizeOfX

                    'update updated E field
                    ElectricFieldZ(i, kk, k) = ElectricFieldZ(i, kk, k) + CoeffPsiEZyPositive(i, j, k) * PsiEZyPositive(i, j, k)
                    ElectricFieldX(i, kk, k) = ElectricFieldX(i, kk, k) + CPsiexyp(i, j, k) * psiexyp(i, j, k)
                Next i
            Next j
        Next k

        ' First node in computational domain j=0
        For k = 0 To Frmmain._sizeOfZ
            For j = 0 To _CFS_PML_Depth
                For i = 0 To Frmmain._sizeOfX

                    ' update psi field of Ez and Ex
                    ' Ey
                    PsiEZyNegative(i, j, k) = BetaEYNegative(j) * PsiEZyNegative(i, j, k) + AlphaEYNegative(j) * (MagneticFieldX(i, j + 1, k) - MagneticFieldX(i, j, k))
                    psiexyn(i, j, k) = BetaEYNegative(j) * psiexyn(i, j, k) + AlphaEYNegative(j) * (MagneticFieldZ(i, j + 1, k) - MagneticFieldZ(i, j, k))

                Next i
            Next j
        Next k


        ' This will finalise stuff for machine 1
        For k = 0 To Frmmain._sizeOfZ
            For j = 1 To _CFS_PML_Depth
                For i = 0 To Frmmain._sizeOfX

                    ' update updated E field
                    ElectricFieldZ(i, j, k) = ElectricFieldZ(i, j, k) + CoeffPsiEZyNegative(i, j, k) * PsiEZyNegative(i, j, k)
                    ElectricFieldX(i, j, k) = ElectricFieldX(i, j, k) + CPsiexyn(i, j, k) * psiexyn(i, j, k)
                Next i
            Next j
        Next k


    End Sub

    Public Sub UpdateE_CPML2z()
        '__________________________________________________________________________________________________________
        ' difference between CPML2 & SCPML
        ' difference region (y), (z)

        '_________________________________________________________________
        ' positive machine *z
        '_________________________________________________________________

        Dim i, j, k As Integer
        Dim kk As Integer


        '_________________________________________________________________
        ' update fields for CPML2Z
        '_________________________________________________________________

        '* !2009-6-11
        ' update E[:, :, Size-CFS_PML_Depth: Size-1]tangential fields with computational domain
        For k = 0 To _CFS_PML_Depth
            ' With _sizeOfZ = 60 and depth 8, kk runs 52 to 60 and the difference also reads H at
            ' 51. Psi stays indexed by the local k, not by kk.
            kk = Frmmain._sizeOfZ - _CFS_PML_Depth + k '' !2009-5-30 just for Ez and Ex
            ' . index kk is to reduce calculated region i and j are from 0
            For j = 0 To Frmmain._sizeOfY
                For i = 0 To Frmmain._sizeOfX
                    ' update psi field of Ez and Ex
                    PsiEXzPositive(i, j, k) = BetaEZPositive(k) * PsiEXzPositive(i, j, k) + AlphaEZPositive(k) * (MagneticFieldY(i, j, kk) - MagneticFieldY(i, j, kk - 1))
                    PsiEYzPositive(i, j, k) = BetaEZPositive(k) * PsiEYzPositive(i, j, k) + AlphaEZPositive(k) * (MagneticFieldX(i, j, kk) - MagneticFieldX(i, j, kk - 1))
                Next i
            Next j
        Next k

        ' E is corrected only for k = 1 to depth (kk 53 to 60 in the example above). The k = 0 psi
        ' is kept but not applied.
        For k = 1 To _CFS_PML_Depth
            kk = Frmmain._sizeOfZ - _CFS_PML_Depth + k
            For j = 0 To Frmmain._sizeOfY
                For i = 0 To Frmmain._sizeOfX
                    ' update updated E field
                    ElectricFieldX(i, j, kk) = ElectricFieldX(i, j, kk) + CoeffPsiEXzPositive(i, j, k) * PsiEXzPositive(i, j, k)
                    ElectricFieldY(i, j, kk) = ElectricFieldY(i, j, kk) + CoeffPsiEYzPositive(i, j, k) * PsiEYzPositive(i, j, k)

                Next i
            Next j
        Next k

    End Sub
    ''' <summary>
    ''' Adds the x-boundary psi corrections to Hy and Hz at both ends of the x range.
    ''' </summary>
    Public Sub UpdateH_CPML2x()

        '   	 * !2009-6-9 The other part of this code is included in SCPML module by setting
        '	 * hy [sizeX,j,k] and hz[sizeX, j,k] and ey[-1, j, k] and ez[-1, j, k]
        Dim i, j, k As Integer
        Dim ii As Integer


        '*********************************** 1. update H[0: CFS_PML_Depth, 0:Y, 0:Z]tangentialfields with computational domain***************************************************

        '		 * difference between CPML2 & SCPML!
        '		 * difference region (x)

        '		 * update Hy & Hz, pay attention to index of ez and ey
        '		 * Hy[i,j,k]
        '		 * 2010-11-10
        '		 * update psi field of hy and hz x negative machine
        For k = 0 To Frmmain._sizeOfZ
            For j = 0 To Frmmain._sizeOfY
                For i = 0 To _CFS_PML_Depth
                    ' Psi and H are updated in the same pass. Psi at layer i reads E at i and i +
                    ' 1, which this method never writes, so interleaving does not change the
                    ' result.
                    PsiHyXNegative(i, j, k) = BetaUXNegative(i) * PsiHyXNegative(i, j, k) + AlphaUXNegative(i) * (ElectricFieldZ(i + 1, j, k) - ElectricFieldZ(i, j, k))
                    PsiHzXNegative(i, j, k) = BetaUXNegative(i) * PsiHzXNegative(i, j, k) + AlphaUXNegative(i) * (ElectricFieldY(i + 1, j, k) - ElectricFieldY(i, j, k))

                    ' update updated H field

                    MagneticFieldY(i, j, k) = MagneticFieldY(i, j, k) + CoeffPsiHyXNegative(i, j, k) * PsiHyXNegative(i, j, k)
                    MagneticFieldZ(i, j, k) = MagneticFieldZ(i, j, k) + CoeffPsiHzXNegative(i, j, k) * PsiHzXNegative(i, j, k)
                Next i
            Next j
        Next k
        ' 	* update psi field and H field of X positive machine
        For k = 0 To Frmmain._sizeOfZ
            For j = 0 To Frmmain._sizeOfY
                For i = 0 To _CFS_PML_Depth
                    ' ii maps local layer i to the global x index. With _sizeOfX = 100 and depth
                    ' 10, ii runs 90 to 100 and the difference reads ElectricFieldZ/Y up to index
                    ' 101, so the E arrays must reach one cell past _sizeOfX.
                    ii = Frmmain._sizeOfX - _CFS_PML_Depth + i
                    '			* update psi field of hy and hz
                    PsiHyXPositive(i, j, k) = BetaUXPositive(i) * PsiHyXPositive(i, j, k) + AlphaUXPositive(i) * (ElectricFieldZ(ii + 1, j, k) - ElectricFieldZ(ii, j, k))
                    PsiHzXPositive(i, j, k) = BetaUXPositive(i) * PsiHzXPositive(i, j, k) + AlphaUXPositive(i) * (ElectricFieldY(ii + 1, j, k) - ElectricFieldY(ii, j, k))
                Next i
            Next j
        Next k

        ' The psi loop above covers layers 0 to depth, but only layers 1 to depth are applied
        ' here. The layer at ii = _sizeOfX - depth, where the region meets the interior, keeps its
        ' psi but its H is left unchanged.
        For k = 0 To Frmmain._sizeOfZ
            For j = 0 To Frmmain._sizeOfY
                For i = 1 To _CFS_PML_Depth
                    ii = Frmmain._sizeOfX - _CFS_PML_Depth + i

                    ' update updated H field

                    MagneticFieldY(ii, j, k) = MagneticFieldY(ii, j, k) + CoeffPsiHyXPositive(i, j, k) * PsiHyXPositive(i, j, k)
                    MagneticFieldZ(ii, j, k) = MagneticFieldZ(ii, j, k) + CoeffPsiHzXPositive(i, j, k) * PsiHzXPositive(i, j, k)
                Next i
            Next j
        Next k
    End Sub

    Public Sub UpdateH_CPML2y()

        '  * !2009-6-9 The other part of this code is included in SCPML module by setting
        '	 * hx [i,sizeY,k] and hz[i, sizeY,k] and ex[i,-1,k] and ez[i,-1,k]
        Dim i, j, k As Integer
        Dim jj As Integer

        ' 		 * difference between CPML2 & SCPML
        ' 		 * difference region (y)
        ' 		 * update Hx & Hz,   pay attention to index of ez and ex

        For k = 0 To Frmmain._sizeOfZ
            For j = 0 To _CFS_PML_Depth
                For i = 0 To Frmmain._sizeOfX
                    PsiHZyNegative(i, j, k) = BetaUYNegative(j) * PsiHZyNegative(i, j, k) + AlphaUYNegative(j) * (ElectricFieldX(i, j + 1, k) - ElectricFieldX(i, j, k))
                    PsiHXyNegative(i, j, k) = BetaUYNegative(j) * PsiHXyNegative(i, j, k) + AlphaUYNegative(j) * (ElectricFieldZ(i, j + 1, k) - ElectricFieldZ(i, j, k))
                    MagneticFieldZ(i, j, k) = MagneticFieldZ(i, j, k) + CoeffPsiHZyNegative(i, j, k) * PsiHZyNegative(i, j, k)
                    MagneticFieldX(i, j, k) = MagneticFieldX(i, j, k) + CoeffPsiHXyNegative(i, j, k) * PsiHXyNegative(i, j, k)

                Next i
            Next j
        Next k

        ' positive machine
        For k = 0 To Frmmain._sizeOfZ
            For j = 0 To _CFS_PML_Depth
                ' Same mapping on y. jj reaches _sizeOfY at j = depth and the difference reads E
                ' at jj + 1, so the E arrays need index _sizeOfY + 1.
                jj = Frmmain._sizeOfY - _CFS_PML_Depth + j

                For i = 0 To Frmmain._sizeOfX

                    ' update psi field of hz and hx
                    PsiHZyPositive(i, j, k) = BetaUYPositive(j) * PsiHZyPositive(i, j, k) + AlphaUYPositive(j) * (ElectricFieldX(i, jj + 1, k) - ElectricFieldX(i, jj, k))
                    PsiHXyPositive(i, j, k) = BetaUYPositive(j) * PsiHXyPositive(i, j, k) + AlphaUYPositive(j) * (ElectricFieldZ(i, jj + 1, k) - ElectricFieldZ(i, jj, k))
                Next i
            Next j
        Next k


        For k = 0 To Frmmain._sizeOfZ
            For j = 1 To _CFS_PML_Depth
                jj = Frmmain._sizeOfY - _CFS_PML_Depth + j
                For i = 0 To Frmmain._sizeOfX

                    ' update updated H field

                    MagneticFieldZ(i, jj, k) = MagneticFieldZ(i, jj, k) + CoeffPsiHZyPositive(i, j, k) * PsiHZyPositive(i, j, k)
                    MagneticFieldX(i, jj, k) = MagneticFieldX(i, jj, k) + CoeffPsiHXyPositive(i, j, k) * PsiHXyPositive(i, j, k)
                Next i
            Next j
        Next k

    End Sub

    Public Sub UpdateH_CPML2z()
        '  * !2009-6-9 The other part of this code is included in SCPML module by setting
        '	 * Hx [i,*,sizeZ] and Hy[i,*,sizeZ] and Ex[i,*,-1] and Ey[i,,-1]
        '
        '	 * !2009-11-9 the domain region of hy&hz : x & y from 0 to sizeX & sizeY
        '	 * the implementation of hx and hy, is different with hx[..] &hy[...] in CurlE, function
        Dim i, j, k As Integer
        Dim kk As Integer


        '_________________________________________________________________
        ' negative machine
        '_________________________________________________________________


        '_________________________________________________________________
        ' update fields for CPML2z
        '_________________________________________________________________
        ' 	 !2009-6-11
        ' 	 * update H[:, :, 0: CFS_PML_Depth-1]tangential fields with computational domain
        For k = 0 To _CFS_PML_Depth
            ' kk reaches _sizeOfZ at k = depth and the difference reads E at kk + 1, so E must
            ' hold index _sizeOfZ + 1.
            kk = Frmmain._sizeOfZ - _CFS_PML_Depth + k
            ' positive machine
            For j = 0 To Frmmain._sizeOfY
                For i = 0 To Frmmain._sizeOfX
                    PsiHXzPositive(i, j, k) = BetaUZPositive(k) * PsiHXzPositive(i, j, k) + AlphaUZPositive(k) * (ElectricFieldY(i, j, kk + 1) - ElectricFieldY(i, j, kk))
                    PsiHYzPositive(i, j, k) = BetaUZPositive(k) * PsiHYzPositive(i, j, k) + AlphaUZPositive(k) * (ElectricFieldX(i, j, kk + 1) - ElectricFieldX(i, j, kk))

                Next i
            Next j
        Next k

        For k = 1 To _CFS_PML_Depth
            kk = Frmmain._sizeOfZ - _CFS_PML_Depth + k
            For j = 0 To Frmmain._sizeOfY
                For i = 0 To Frmmain._sizeOfX
                    ' update updated H field
                    MagneticFieldX(i, j, kk) = MagneticFieldX(i, j, kk) + CoeffPsiHXzPositive(i, j, k) * PsiHXzPositive(i, j, k)
                    MagneticFieldY(i, j, kk) = MagneticFieldY(i, j, kk) + CoeffPsiHYzPositive(i, j, k) * PsiHYzPositive(i, j, k)
                Next i
            Next j
        Next k

        ' First node of z domain
        For k = 0 To _CFS_PML_Depth
            ' negative machine
            '_________________________________________________________________
            ' update fields for CPML2z
            ' !2009-6-10 update psi field on k = 0 for H field, where psi[O] = psi[1]
            For j = 0 To Frmmain._sizeOfY
                For i = 0 To Frmmain._sizeOfX
                    ' The negative-z psi covers k = 0 to depth and reads E up to k = depth + 1. H
                    ' is corrected below only for k = 1 to depth.
                    PsiHXzNegative(i, j, k) = BetaUZNegative(k) * PsiHXzNegative(i, j, k) + AlphaUZNegative(k) * (ElectricFieldY(i, j, k + 1) - ElectricFieldY(i, j, k))
                    PsiHYzNegative(i, j, k) = BetaUZNegative(k) * PsiHYzNegative(i, j, k) + AlphaUZNegative(k) * (ElectricFieldX(i, j, k + 1) - ElectricFieldX(i, j, k))
                Next i
            Next j
        Next k

        ' This will tidy up the model if 1st V node is not on z-max
        For k = 1 To _CFS_PML_Depth
            For j = 0 To Frmmain._sizeOfY
                For i = 0 To Frmmain._sizeOfX

                    ' update updated H field
                    MagneticFieldX(i, j, k) = MagneticFieldX(i, j, k) + CoeffPsiHXzNegative(i, j, k) * PsiHXzNegative(i, j, k)
                    MagneticFieldY(i, j, k) = MagneticFieldY(i, j, k) + CoeffPsiHYzNegative(i, j, k) * PsiHYzNegative(i, j, k)
                Next i
            Next j
        Next k
    End Sub
    ''' <summary>
    ''' Sets every Ez sample in rect from metalLayerBottom to metalLayer to the same value on each
    ''' call.
    ''' </summary>
    Public Sub UpdateHardVoltageSource(ByRef V As Single, ByRef rect As RectangleF)
        ' could remove the - signs.
        Dim aic, ajc, akc As Object
        ' Worked value: V = 1, CellSizeZ = 0.001, metalLayerBottom = 2, metalLayer = 5 give a
        ' divisor of -0.003 and Vz of about 666.7.
        Dim Vz As Single = -2 * V / (Frmmain.CellSizeZ * (metalLayerBottom - metalLayer))

        For aic = rect.X To rect.X + rect.Width Step 1
            For ajc = rect.Y To rect.Y + rect.Height Step 1
                For akc = metalLayerBottom To metalLayer Step 1
                    ' A hard source overwrites Ez and discards whatever the field update left
                    ' there. The other sources add to the field instead.
                    ElectricFieldZ(aic, ajc, akc) = Vz
                Next akc
            Next ajc
        Next aic
    End Sub

    Public Sub UpdateCurrentSource2(ByRef Io As Single, ByRef rect As RectangleF)
        Dim i, j, k As Integer


        ' The port covers (Width + 1) x (Height + 1) columns because both loop bounds are
        ' inclusive. Width 2 and Height 1 give 6 columns, each adding Io / 6 scaled by
        ' CezsCoefficient at every layer.
        Dim dEz As Single = Io / ((rect.Width + 1) * (rect.Height + 1))

        For i = rect.X To rect.X + rect.Width
            For j = rect.Y To rect.Y + rect.Height
                For k = metalLayerBottom To metalLayer
                    ElectricFieldZ(i, j, k) = ElectricFieldZ(i, j, k) + dEz * CezsCoefficient(i, j, k)
                Next k
            Next j
        Next i
    End Sub




    Public Sub UpdateVoltageSource2(ByRef V As Single, ByRef rect As RectangleF)
        Dim dEz As Single
        ' The indices are Single and are rounded to Integer at each array access.
        Dim i, j, k As Single

        Dim dpu As Single
        dpu = (metalLayer - metalLayerBottom)
        For i = rect.X To rect.X + rect.Width
            For j = rect.Y To rect.Y + rect.Height
                For k = metalLayerBottom To metalLayer
                    ' dpu is the layer difference. With metalLayer = metalLayerBottom it is zero,
                    ' and the Single division yields Infinity or NaN rather than an exception.
                    dEz = -V * CezsCoefficient(i, j, k) / dpu
                    ElectricFieldZ(i, j, k) = ElectricFieldZ(i, j, k) + dEz
                Next k
            Next j
        Next i

    End Sub

    Public Sub UpdateCurrentSource(ByRef Iss As Single, ByRef rect As RectangleF)


        Dim i, j, k As Integer



        ' Int truncates the Single size downward, while the Integer loop bounds below are rounded
        ' from the Single values. The per-column share matches the loop count only when rect holds
        ' whole numbers.
        Dim dEz As Single = Iss / ((Int(rect.Width) + 1) * (Int(rect.Height) + 1))
        Dim dpu As Single = (metalLayer - metalLayerBottom)

        For i = rect.X To rect.X + rect.Width

            For j = rect.Y To rect.Y + rect.Height

                For k = metalLayerBottom To metalLayer
                    ElectricFieldZ(i, j, k) = ElectricFieldZ(i, j, k) + dEz * CezjCoefficient(i, j, k)
                Next k
            Next j
        Next i

    End Sub

    Public Function GetV(ByRef rect As RectangleF, ByVal topFlag As Boolean) As Single

        'Returns relevant V
        Dim deltaV As Single = 0.0
        ' B averages the summed Ez over the (Width + 1)(Height + 1) columns and scales by the cell
        ' height, with a minus sign. Example: 2 columns, layers 2 to 4 all at Ez = 100, CellSizeZ
        ' = 0.001 give a sum of 600, B = -0.0005 and V = -0.3.
        Dim B As Single = -Frmmain.CellSizeZ / ((rect.Width + 1) * (rect.Height + 1))
        Dim i8, j8, k8 As Integer

        For i8 = rect.X To rect.X + rect.Width
            For j8 = rect.Y To rect.Y + rect.Height
                ' Both end layers are included, so metalLayer - metalLayerBottom + 1 samples are
                ' summed per column.
                For k8 = metalLayerBottom To metalLayer
                    deltaV += ElectricFieldZ(i8, j8, k8)
                Next k8
            Next j8
        Next i8
        deltaV = B * deltaV

        Return deltaV

    End Function

    Function GetIz(ByRef pos As RectangleF, ByVal topFlag As Boolean) As Single
        ' Calculates the current using the B Field.

        Dim currentOut As Single
        Dim deltaI As Single
        Dim layer As Integer
        Dim i5, j5, k5 As Integer
        Dim new1 As RectangleF
        If topFlag Then
            layer = metalLayer
        Else
            layer = metalLayerBottom
        End If

        new1 = pos
        deltaI = 0
        j5 = CInt(new1.Y)
        ' The first two sums sample layer - 1 and the last two layer + 1, so the port layer needs
        ' a neighbour on both sides in z.
        k5 = layer - 1

        ' The Hx rows run one cell past each side of the port, so rect.X must be at least 1 and
        ' rect.X + Width + 1 must lie within the array.
        For i5 = new1.X - 1 To new1.X + new1.Width + 1

            deltaI += MagneticFieldX(i5, j5, k5)
        Next i5


        deltaI = deltaI * Frmmain.CellSizeX
        currentOut = deltaI

        '        Step 2 out of 4
        deltaI = 0
        i5 = CInt(new1.X + new1.Width + 1)
        For j5 = CInt(new1.Y) To CInt(new1.Y + new1.Height + 1)


            deltaI += MagneticFieldY(i5, j5, k5)

        Next j5


        deltaI = deltaI * Frmmain.CellSizeY
        currentOut += deltaI


        'Add Step 3 of 4 % Bottom Row

        deltaI = 0
        j5 = CInt(new1.Y + new1.Height + 1)
        k5 = layer + 1

        For i5 = new1.X - 1 To new1.X + new1.Width + 1

            deltaI += MagneticFieldX(i5, j5, k5)
        Next i5


        deltaI = deltaI * Frmmain.CellSizeX
        currentOut = currentOut - deltaI

        'Step 4 of 4 %Left Col
        deltaI = 0

        i5 = CInt(new1.X - 1)
        For j5 = CInt(new1.Y) To CInt(new1.Y + new1.Height + 1)

            deltaI += MagneticFieldY(i5, j5, k5)
        Next j5


        deltaI = deltaI * Frmmain.CellSizeY
        currentOut = currentOut - deltaI

        Return currentOut

    End Function

    Public Function GetI(ByRef port As Frmmain.portPosition, ByRef pos As RectangleF, ByVal positive As Boolean, ByVal topFlag As Boolean) As Single 'In the Y direction this gives the correctOut.
        With port
            Dim i6 As Integer
            Dim new2 As RectangleF
            new2 = pos
            GetI = 0
            ' Two contour sums on neighbouring planes (Y - 1 and Y, or X - 1 and X) are averaged,
            ' placing the estimate between the two planes.
            If .orientationVertical Then
                i6 = CInt(new2.Y - 1)
                GetI = GetIVertical(i6, new2, topFlag)
                i6 = CInt(new2.Y)
                GetI = GetIVertical(i6, new2, topFlag) + GetI
                GetI /= 2
            Else
                i6 = CInt(new2.X - 1)
                GetI = GetIHorizontal(i6, new2, topFlag)
                i6 = CInt(new2.X)
                GetI = GetIHorizontal(i6, new2, topFlag) + GetI
                GetI /= 2
            End If

            ' positive = False reverses the reference direction of the port current.
            If positive = False Then GetI = -GetI

        End With

    End Function

    Public Function GetIVertical(ByRef y As Single, ByRef rect As RectangleF, ByVal topFlag As Boolean) As Single
        ' Used to calculate correct I2, if a horizontal port is orientated vertically.
        ' Calculates correct I in y direction.
        Dim current As Single
        Dim i9, k9 As Single
        Dim layer As Integer
        If topFlag Then
            layer = metalLayer
        Else
            layer = metalLayerBottom
        End If

        Dim deltaI As Single
        ' deltaI means dI
        deltaI = 0
        ' The sides sample layer - 1 and layer + 1, so the port layer needs a neighbouring index
        ' on both sides in z.
        k9 = layer - 1
        For i9 = rect.X To rect.X + rect.Width
            ' You odd/inner nodes
            deltaI += MagneticFieldX(i9, y, k9)

        Next i9

        current = deltaI * Frmmain.CellSizeX
        '% Row 2 of 3
        deltaI = 0
        i9 = rect.X
        For k9 = layer - 1 To layer + 1
            ' even nodes
            deltaI += MagneticFieldZ(i9, y, k9)
        Next k9

        current += deltaI * Frmmain.CellSizeZ
        '% Row 3 of 3
        deltaI = 0
        k9 = layer + 1
        For i9 = rect.X To rect.X + rect.Width
            ' You odd/inner nodes
            deltaI += MagneticFieldX(i9, y, k9)
        Next i9

        current -= deltaI * Frmmain.CellSizeX
        '% Row 1 of 3
        deltaI = 0
        i9 = rect.X + rect.Width
        For k9 = layer - 1 To layer + 1
            ' even nodes
            deltaI += MagneticFieldZ(i9, y, k9)

        Next k9

        current -= deltaI * Frmmain.CellSizeZ

        ' Together with the negated return, a top-layer port returns -current and a bottom-layer
        ' port returns current.
        If topFlag = False Then current = -current

        Return -current
    End Function

    Public Function GetIHorizontal(ByRef x As Single, ByRef rect As RectangleF, ByVal topFlag As Boolean) As Single
        ' Calculates I in correct direction. This is the current in the X direction.
        Dim current As Single
        Dim j As Single
        Dim l As Single
        Dim layer As Integer
        If topFlag Then
            layer = metalLayer
        Else
            layer = metalLayerBottom
        End If
        Dim deltaI As Single
        ' deltaI means dI
        deltaI = 0
        l = layer - 1
        For j = rect.Y To rect.Y + rect.Height
            deltaI = deltaI + MagneticFieldY(x, j, l)
        Next j
        current = deltaI * Frmmain.CellSizeY

        deltaI = 0
        j = rect.Y '% Place zero
        For l = layer - 1 To layer + 1
            deltaI = deltaI + MagneticFieldZ(x, j, l)
        Next l
        current = current + deltaI * Frmmain.CellSizeZ
        '% Row 3 of 3
        deltaI = 0
        l = layer + 1
        For j = rect.Y To rect.Y + rect.Height
            deltaI = deltaI + MagneticFieldY(x, j, l)
        Next j
        current = current - deltaI * Frmmain.CellSizeY
        '% Row 1 of 3
        deltaI = 0
        j = rect.Y + rect.Height
        For l = layer - 1 To layer + 1
            deltaI = deltaI + MagneticFieldZ(x, j, l)
        Next l
        current = current - deltaI * Frmmain.CellSizeZ

        ' Unlike GetIVertical, the result is not negated on return, so a top-layer port returns
        ' current as summed.
        If topFlag = False Then current = -current

        GetIHorizontal = current
    End Function

    Public Function Vsine(ByRef time As Single, ByRef frequency As Single) As Single

        ' The product is formed in Double and only the sine is narrowed to Single. f = 1e9 and t =
        ' 0.25e-9 give sin(π/2) = 1.
        Return CSng(Math.Sin(2 * Math.PI * frequency * time))

    End Function

    Public Sub DebugPrintE_H()

        Dim i, j, k As Integer

        For k = 0 To Frmmain._sizeOfZ
            For j = 0 To Frmmain._sizeOfY
                For i = 0 To Frmmain._sizeOfX
                Next i
            Next j
        Next k

        For k = 0 To Frmmain._sizeOfZ
            For j = 0 To Frmmain._sizeOfY
                For i = 0 To Frmmain._sizeOfX
                Next i
            Next j
        Next k

        For k = 0 To Frmmain._sizeOfZ
            For j = 0 To Frmmain._sizeOfY
                For i = 0 To Frmmain._sizeOfX
                Next i
            Next j
        Next k

        For k = 0 To Frmmain._sizeOfZ
            For j = 0 To Frmmain._sizeOfY
                For i = 0 To Frmmain._sizeOfX
                Next i
            Next j
        Next k

        For k = 0 To Frmmain._sizeOfZ
            For j = 0 To Frmmain._sizeOfY
                For i = 0 To Frmmain._sizeOfX
                Next i
            Next j
        Next k

        For k = 0 To Frmmain._sizeOfZ
            For j = 0 To Frmmain._sizeOfY
                For i = 0 To Frmmain._sizeOfX
                Next i
            Next j
        Next k

    End Sub

    Public Sub DebugPrintCoefficients(ByRef zLayer As Integer)
        Dim i, j As Integer

        For j = 0 To Frmmain._sizeOfY
            For i = 0 To Frmmain._sizeOfX
            Next i
        Next j

        For j = 0 To Frmmain._sizeOfY
            For i = 0 To Frmmain._sizeOfX

            Next i
        Next j

        For j = 0 To Frmmain._sizeOfY
            For i = 0 To Frmmain._sizeOfX

            Next i
        Next j
    End Sub

    Function HasPortBeenSelected(ByRef portNumber As Integer) As Boolean

        Dim found1 = False
        Dim portCandidate As Frmmain.ListItemData

        'Go though each selected point and look for a match for the port number
        For Each portCandidate In Frmmain.textArray
            ' Only Port1Number is matched. The scan stops at the first checked match and returns
            ' False for an empty list.
            If portCandidate.checked And portCandidate.Port1Number = portNumber Then
                found1 = True
                Exit For
            End If
        Next

        Return found1

    End Function

    Sub DebugCheckelectricfield()
        Dim i, j, k As Integer

        For i = 0 To Frmmain._sizeOfX
            For j = 0 To Frmmain._sizeOfY
                For k = 0 To Frmmain._sizeOfZ
                    ' Only NaN triggers the break; infinities pass because IsNaN is false for
                    ' them. Widening Single to Double keeps NaN.
                    If Double.IsNaN(ElectricFieldX(i, j, k)) Then System.Diagnostics.Debugger.Break()
                    If Double.IsNaN(ElectricFieldY(i, j, k)) Then System.Diagnostics.Debugger.Break()
                    If Double.IsNaN(ElectricFieldZ(i, j, k)) Then System.Diagnostics.Debugger.Break()
                Next
            Next
        Next

    End Sub
End Class
End Namespace
