' Builds the grading profiles and recursion coefficients for a convolutional (CFS) perfectly
' matched layer on all six faces of the FDTD grid, then rewrites the grid's field-update
' coefficients inside those layers. Six nearly identical loops fill per-layer b and a coefficient
' arrays for E and H, each in a vacuum version and a version for the relative permittivity read
' from Frmmain. Six triple loops then copy each affected update coefficient, multiplied by the
' cell size, into a Psi coefficient array, and divide the original by that layer's kappa. The
' update coefficient arrays are changed in place, so this must run after they are filled and only
' once per fill, since a second call divides by kappa again.
Namespace Selrorio
Partial Public Class FDTDClass
    'Auxiliary arrays
    ' for E
    ' for H
    'CFS-PML: Psi arrays XN
    'CFS-PML: Psi arrays XP

    'CFS-PML: Coefficients for both (X-min and X-max)

    'PSI for Y
    'CFS-PML: Coefficients for both (Y-min and Y-max)


    'PSI for Z
    'CFS-PML: Coefficients for both (Z-min and Z-max)

    Public Sub FillCoefficients_CPML()

        'Calculates variables for pmL
        Const mu0 As Single = 1.256637E-06F
        ' L1 and L2 hold the graded electric and magnetic conductivity for the current layer; the
        ' r-suffixed copies are the same profiles scaled for the relative permittivity.
        Dim L1, L1r, L2, L2r As Single
        Dim i, j, k, depth As Integer
        ' sigmaI1 and sigmaI2 are the normalized depths of the E and H sample points, half a cell
        ' apart; alfaI2r is the H alpha divided by the relative permittivity.
        Dim sigmaI1, sigmaI2, alfaI1, alfaI2, alfaI2r As Single
        ' Local kappa profiles, one per face and field type, each with indices 0 to
        ' _CFS_PML_Depth; they are used only later in this method to divide the update
        ' coefficients.
        Dim kappaExn(_CFS_PML_Depth), kappaEyn(_CFS_PML_Depth), kappaHxn(_CFS_PML_Depth), kappaHyn(_CFS_PML_Depth) As Single
        Dim kappaExp(_CFS_PML_Depth), kappaEyp(_CFS_PML_Depth), kappaEzp(_CFS_PML_Depth), kappaHxp(_CFS_PML_Depth) As Single
        Dim kappaHyp(_CFS_PML_Depth), kappaHzp(_CFS_PML_Depth), kappaEzn(_CFS_PML_Depth), kappaHzn(_CFS_PML_Depth) As Single
        Dim eps As Single

        ' Profile parameters are written to class fields on every call: kappa grows from 1 toward
        ' kappaMax, alpha falls linearly from alfaMax to alfaMin, and conductivity follows a
        ' polynomial of degree order scaled by sigmaFactor.
        kappaMax = 7
        alfaMax = 0.05
        alfaMin = 0
        sigmaFactor = 1.5
        order = 3
        eps = Frmmain.Permittivity
        ' depth is the divisor of every normalized position, so a zero _CFS_PML_Depth makes the
        ' positions infinite.
        depth = _CFS_PML_Depth

        'X-min
        For i = depth + 1 To 1 Step -1
            ' i runs from depth+1 down to 1 and results go to index depth-i+1, so index 0 holds
            ' the outermost layer and index depth the innermost. With depth = 10, i = 1 gives E
            ' and H positions 0.025 and 0.075, and i = 11 gives 1.025 and 1.075, so the outermost
            ' entry lies slightly past 1.
            sigmaI1 = (i - 0.75) / depth
            sigmaI2 = (i - 0.25) / depth
            ' Cubic kappa grading with kappaMax 7: at s = 0.025 kappa is about 1.0001, at s =
            ' 1.025 it is 1 + 6 × 1.0769 ≈ 7.46.
            kappaExn(depth - i + 1) = 1 + (kappaMax - 1) * sigmaI1 ^ order
            kappaHxn(depth - i + 1) = 1 + (kappaMax - 1) * sigmaI2 ^ order
            ' Alpha is largest at the inner edge: s = 0.025 gives 0.05 × 0.975 = 0.04875, and it
            ' reaches 0 at s = 1.
            alfaI1 = alfaMin + (alfaMax - alfaMin) * (1 - sigmaI1)
            alfaI2 = alfaMin + (alfaMax - alfaMin) * (1 - sigmaI2)
            ' The H-side alpha is multiplied by mu0 over the vacuum permittivity, matching the mu0
            ' divisor used in the H exponent below.
            alfaI2 = mu0 / VacuumPermittivity * alfaI2
            ' Peak conductivity for vacuum is 1.5 × 4 / (150π × CellSizeX), about 0.0127 /
            ' CellSizeX; a 1 mm cell gives roughly 12.7.
            sigmaMax = sigmaFactor * (order + 1) / (150 * Math.PI * Frmmain.CellSizeX)
            ' For a positive cell size L1 is positive at every index, since the smallest position
            ' is 0.25/depth, which keeps the a-coefficient denominator nonzero.
            L1 = sigmaMax * sigmaI1 ^ order
            ' The magnetic conductivity uses the same profile at the H points, scaled by mu0 over
            ' the vacuum permittivity, so L2/mu0 has the same form as L1 over the vacuum
            ' permittivity.
            L2 = mu0 / VacuumPermittivity * sigmaMax * sigmaI2 ^ order
            alfaI2r = alfaI2 / Frmmain.Permittivity
            ' The dielectric peak is the vacuum value divided by the square root of the relative
            ' permittivity; permittivity 4 halves it. The field sigmaMax is overwritten here, so
            ' after the method it holds the dielectric value for Z.
            sigmaMax = sigmaFactor * (order + 1) / (150 * Math.Sqrt(Frmmain.Permittivity) * Math.PI * Frmmain.CellSizeX)
            L1r = sigmaMax * sigmaI1 ^ order
            ' For H the dielectric conductivity is scaled by mu0 over the full permittivity, so
            ' L2r/mu0 matches L1r/(VacuumPermittivity × Permittivity) in form.
            L2r = mu0 / (VacuumPermittivity * Frmmain.Permittivity) * sigmaMax * sigmaI2 ^ order
            ' b = exp(-TimeStep/eps0 × (sigma/kappa + alpha)) is the per-step decay factor of the
            ' recursive convolution; for nonnegative sigma and alpha it lies in (0, 1].
            BetaXNeg(depth - i + 1) = Math.Exp(-Frmmain.TimeStep / VacuumPermittivity * (L1 / kappaExn(depth - i + 1) + alfaI1))
            ' The dielectric version puts VacuumPermittivity × Permittivity in the exponent and
            ' uses the reduced L1r, while keeping the unscaled alfaI1.
            CoeffBErXNegative(depth - i + 1) = Math.Exp(-Frmmain.TimeStep / (VacuumPermittivity * Frmmain.Permittivity) * (L1r / kappaExn(depth - i + 1) + alfaI1))
            ' a = (b - 1) × sigma / (kappa × (sigma + kappa × alpha)), with an extra 1/CellSizeX
            ' factor folded in.
            AlphaXNeg(depth - i + 1) = 1 / Frmmain.CellSizeX * (BetaXNeg(depth - i + 1) - 1) * (L1 / (kappaExn(depth - i + 1) * (L1 + kappaExn(depth - i + 1) * alfaI1)))
            CoeffAErXNegative(depth - i + 1) = 1 / Frmmain.CellSizeX * (CoeffBErXNegative(depth - i + 1) - 1) * (L1r / (kappaExn(depth - i + 1) * (L1r + kappaExn(depth - i + 1) * alfaI1)))
            ' H coefficients use mu0 in the exponent and the magnetic profile L2 with alfaI2,
            ' evaluated at the H sample points.
            BetaUXNegative(depth - i + 1) = Math.Exp(-Frmmain.TimeStep / mu0 * (L2 / kappaHxn(depth - i + 1) + alfaI2))
            ' The dielectric H pair uses L2r and alfaI2r, both already divided by the relative
            ' permittivity.
            CoeffBUrXNegative(depth - i + 1) = Math.Exp(-Frmmain.TimeStep / mu0 * (L2r / kappaHxn(depth - i + 1) + alfaI2r))
            AlphaUXNegative(depth - i + 1) = 1 / Frmmain.CellSizeX * (BetaUXNegative(depth - i + 1) - 1) * (L2 / (kappaHxn(depth - i + 1) * (L2 + kappaHxn(depth - i + 1) * alfaI2)))
            CoeffAUrXNegative(depth - i + 1) = 1 / Frmmain.CellSizeX * (CoeffBUrXNegative(depth - i + 1) - 1) * (L2r / (kappaHxn(depth - i + 1) * (L2r + kappaHxn(depth - i + 1) * alfaI2r)))
        Next
        'X-max
        For i = 1 To depth + 1
            ' X-max uses the same formulas but stores at i-1, so index 0 is the innermost layer
            ' and index depth the outermost.
            sigmaI1 = (i - 0.75) / depth
            sigmaI2 = (i - 0.25) / depth
            kappaExp(i - 1) = 1 + (kappaMax - 1) * sigmaI1 ^ order
            kappaHxp(i - 1) = 1 + (kappaMax - 1) * sigmaI2 ^ order
            alfaI1 = alfaMin + (alfaMax - alfaMin) * (1 - sigmaI1)
            alfaI2 = alfaMin + (alfaMax - alfaMin) * (1 - sigmaI2)
            alfaI2 = mu0 / VacuumPermittivity * alfaI2
            sigmaMax = sigmaFactor * (order + 1) / (150 * Math.PI * Frmmain.CellSizeX)
            L1 = sigmaMax * sigmaI1 ^ order
            L2 = mu0 / VacuumPermittivity * sigmaMax * sigmaI2 ^ order
            alfaI2r = alfaI2 / Frmmain.Permittivity
            sigmaMax = sigmaFactor * (order + 1) / (150 * Math.Sqrt(Frmmain.Permittivity) * Math.PI * Frmmain.CellSizeX)
            L1r = sigmaMax * sigmaI1 ^ order
            L2r = mu0 / (VacuumPermittivity * Frmmain.Permittivity) * sigmaMax * sigmaI2 ^ order
            BetaXPos(i - 1) = Math.Exp(-Frmmain.TimeStep / VacuumPermittivity * (L1 / kappaExp(i - 1) + alfaI1))
            bErxp(i - 1) = Math.Exp(-Frmmain.TimeStep / (VacuumPermittivity * Frmmain.Permittivity) * (L1r / kappaExp(i - 1) + alfaI1))
            AlphaXPos(i - 1) = 1 / Frmmain.CellSizeX * (BetaXPos(i - 1) - 1) * (L1 / (kappaExp(i - 1) * (L1 + kappaExp(i - 1) * alfaI1)))
            aErxp(i - 1) = 1 / Frmmain.CellSizeX * (bErxp(i - 1) - 1) * (L1r / (kappaExp(i - 1) * (L1r + kappaExp(i - 1) * alfaI1)))
            BetaUXPositive(i - 1) = Math.Exp(-Frmmain.TimeStep / mu0 * (L2 / kappaHxp(i - 1) + alfaI2))
            CoeffBUrXPositive(i - 1) = Math.Exp(-Frmmain.TimeStep / mu0 * (L2r / kappaHxp(i - 1) + alfaI2r))
            AlphaUXPositive(i - 1) = 1 / Frmmain.CellSizeX * (BetaUXPositive(i - 1) - 1) * (L2 / (kappaHxp(i - 1) * (L2 + kappaHxp(i - 1) * alfaI2)))
            CoeffAUrXPositive(i - 1) = 1 / Frmmain.CellSizeX * (CoeffBUrXPositive(i - 1) - 1) * (L2r / (kappaHxp(i - 1) * (L2r + kappaHxp(i - 1) * alfaI2r)))
        Next
        'Y-min
        For i = depth + 1 To 1 Step -1
            ' Y-min repeats the X-min formulas with CellSizeY, filling its arrays outermost-first.
            sigmaI1 = (i - 0.75) / depth
            sigmaI2 = (i - 0.25) / depth
            kappaEyn(depth - i + 1) = 1 + (kappaMax - 1) * sigmaI1 ^ order
            kappaHyn(depth - i + 1) = 1 + (kappaMax - 1) * sigmaI2 ^ order
            alfaI1 = alfaMin + (alfaMax - alfaMin) * (1 - sigmaI1)
            alfaI2 = alfaMin + (alfaMax - alfaMin) * (1 - sigmaI2)
            alfaI2 = mu0 / VacuumPermittivity * alfaI2
            sigmaMax = sigmaFactor * (order + 1) / (150 * Math.PI * Frmmain.CellSizeY)
            L1 = sigmaMax * sigmaI1 ^ order
            L2 = mu0 / VacuumPermittivity * sigmaMax * sigmaI2 ^ order
            alfaI2r = alfaI2 / Frmmain.Permittivity
            sigmaMax = sigmaFactor * (order + 1) / (150 * Math.Sqrt(Frmmain.Permittivity) * Math.PI * Frmmain.CellSizeY)
            L1r = sigmaMax * sigmaI1 ^ order
            L2r = mu0 / (VacuumPermittivity * Frmmain.Permittivity) * sigmaMax * sigmaI2 ^ order
            BetaEYNegative(depth - i + 1) = Math.Exp(-Frmmain.TimeStep / VacuumPermittivity * (L1 / kappaEyn(depth - i + 1) + alfaI1))
            bEryn(depth - i + 1) = Math.Exp(-Frmmain.TimeStep / (VacuumPermittivity * Frmmain.Permittivity) * (L1r / kappaEyn(depth - i + 1) + alfaI1))
            AlphaEYNegative(depth - i + 1) = 1 / Frmmain.CellSizeY * (BetaEYNegative(depth - i + 1) - 1) * (L1 / (kappaEyn(depth - i + 1) * (L1 + kappaEyn(depth - i + 1) * alfaI1)))
            aEryn(depth - i + 1) = 1 / Frmmain.CellSizeY * (bEryn(depth - i + 1) - 1) * (L1r / (kappaEyn(depth - i + 1) * (L1r + kappaEyn(depth - i + 1) * alfaI1)))
            BetaUYNegative(depth - i + 1) = Math.Exp(-Frmmain.TimeStep / mu0 * (L2 / kappaHyn(depth - i + 1) + alfaI2))
            bUryn(depth - i + 1) = Math.Exp(-Frmmain.TimeStep / mu0 * (L2r / kappaHxn(depth - i + 1) + alfaI2r))
            AlphaUYNegative(depth - i + 1) = 1 / Frmmain.CellSizeY * (BetaUYNegative(depth - i + 1) - 1) * (L2 / (kappaHyn(depth - i + 1) * (L2 + kappaHyn(depth - i + 1) * alfaI2)))
            aUryn(depth - i + 1) = 1 / Frmmain.CellSizeY * (bUryn(depth - i + 1) - 1) * (L2r / (kappaHxn(depth - i + 1) * (L2r + kappaHxn(depth - i + 1) * alfaI2r)))
        Next
        'Y-max
        For i = 1 To depth + 1
            ' Y-max, stored innermost-first like X-max.
            sigmaI1 = (i - 0.75) / depth
            sigmaI2 = (i - 0.25) / depth
            kappaEyp(i - 1) = 1 + (kappaMax - 1) * sigmaI1 ^ order
            kappaHyp(i - 1) = 1 + (kappaMax - 1) * sigmaI2 ^ order
            alfaI1 = alfaMin + (alfaMax - alfaMin) * (1 - sigmaI1)
            alfaI2 = alfaMin + (alfaMax - alfaMin) * (1 - sigmaI2)
            alfaI2 = mu0 / VacuumPermittivity * alfaI2
            sigmaMax = sigmaFactor * (order + 1) / (150 * Math.PI * Frmmain.CellSizeY)
            L1 = sigmaMax * sigmaI1 ^ order
            L2 = mu0 / VacuumPermittivity * sigmaMax * sigmaI2 ^ order
            alfaI2r = alfaI2 / Frmmain.Permittivity
            sigmaMax = sigmaFactor * (order + 1) / (150 * Math.Sqrt(Frmmain.Permittivity) * Math.PI * Frmmain.CellSizeY)
            L1r = sigmaMax * sigmaI1 ^ order
            L2r = mu0 / (VacuumPermittivity * Frmmain.Permittivity) * sigmaMax * sigmaI2 ^ order
            BetaEYPositive(i - 1) = Math.Exp(-Frmmain.TimeStep / VacuumPermittivity * (L1 / kappaEyp(i - 1) + alfaI1))
            bEryp(i - 1) = Math.Exp(-Frmmain.TimeStep / (VacuumPermittivity * Frmmain.Permittivity) * (L1r / kappaEyp(i - 1) + alfaI1))
            AlphaEYPositive(i - 1) = 1 / Frmmain.CellSizeY * (BetaEYPositive(i - 1) - 1) * (L1 / (kappaEyp(i - 1) * (L1 + kappaEyp(i - 1) * alfaI1)))
            aEryp(i - 1) = 1 / Frmmain.CellSizeY * (bEryp(i - 1) - 1) * (L1r / (kappaEyp(i - 1) * (L1r + kappaEyp(i - 1) * alfaI1)))
            BetaUYPositive(i - 1) = Math.Exp(-Frmmain.TimeStep / mu0 * (L2 / kappaHyp(i - 1) + alfaI2))
            bUryp(i - 1) = Math.Exp(-Frmmain.TimeStep / mu0 * (L2r / kappaHxp(i - 1) + alfaI2r))
            AlphaUYPositive(i - 1) = 1 / Frmmain.CellSizeY * (BetaUYPositive(i - 1) - 1) * (L2 / (kappaHyp(i - 1) * (L2 + kappaHyp(i - 1) * alfaI2)))
            aUryp(i - 1) = 1 / Frmmain.CellSizeY * (bUryp(i - 1) - 1) * (L2r / (kappaHxp(i - 1) * (L2r + kappaHxp(i - 1) * alfaI2r)))
        Next
        'Z-min
        For i = depth + 1 To 1 Step -1
            ' Z-min with CellSizeZ; its vacuum E coefficients go into CoeffBE0ZNegative and
            ' CoeffAE0ZNegative.
            sigmaI1 = (i - 0.75) / depth
            sigmaI2 = (i - 0.25) / depth
            kappaEzn(depth - i + 1) = 1 + (kappaMax - 1) * sigmaI1 ^ order
            kappaHzn(depth - i + 1) = 1 + (kappaMax - 1) * sigmaI2 ^ order
            alfaI1 = alfaMin + (alfaMax - alfaMin) * (1 - sigmaI1)
            alfaI2 = alfaMin + (alfaMax - alfaMin) * (1 - sigmaI2)
            alfaI2 = mu0 / VacuumPermittivity * alfaI2
            sigmaMax = sigmaFactor * (order + 1) / (150 * Math.PI * Frmmain.CellSizeZ)
            L1 = sigmaMax * sigmaI1 ^ order
            L2 = mu0 / VacuumPermittivity * sigmaMax * sigmaI2 ^ order
            alfaI2r = alfaI2 / Frmmain.Permittivity
            sigmaMax = sigmaFactor * (order + 1) / (150 * Math.Sqrt(Frmmain.Permittivity) * Math.PI * Frmmain.CellSizeZ)
            L1r = sigmaMax * sigmaI1 ^ order
            L2r = mu0 / (VacuumPermittivity * Frmmain.Permittivity) * sigmaMax * sigmaI2 ^ order
            CoeffBE0ZNegative(depth - i + 1) = Math.Exp(-Frmmain.TimeStep / VacuumPermittivity * (L1 / kappaEzn(depth - i + 1) + alfaI1))
            CoeffBErZNegative(depth - i + 1) = Math.Exp(-Frmmain.TimeStep / (VacuumPermittivity * Frmmain.Permittivity) * (L1r / kappaEzn(depth - i + 1) + alfaI1))
            CoeffAE0ZNegative(depth - i + 1) = 1 / Frmmain.CellSizeZ * (CoeffBE0ZNegative(depth - i + 1) - 1) * (L1 / (kappaEzn(depth - i + 1) * (L1 + kappaEzn(depth - i + 1) * alfaI1)))
            CoeffAErZNegative(depth - i + 1) = 1 / Frmmain.CellSizeZ * (CoeffBErZNegative(depth - i + 1) - 1) * (L1r / (kappaEzn(depth - i + 1) * (L1r + kappaEzn(depth - i + 1) * alfaI1)))
            BetaUZNegative(depth - i + 1) = Math.Exp(-Frmmain.TimeStep / mu0 * (L2 / kappaHzn(depth - i + 1) + alfaI2))
            CoeffBUrZNegative(depth - i + 1) = Math.Exp(-Frmmain.TimeStep / mu0 * (L2r / kappaHzn(depth - i + 1) + alfaI2r))
            AlphaUZNegative(depth - i + 1) = 1 / Frmmain.CellSizeZ * (BetaUZNegative(depth - i + 1) - 1) * (L2 / (kappaHzn(depth - i + 1) * (L2 + kappaHzn(depth - i + 1) * alfaI2)))
            CoeffAUrZNegative(depth - i + 1) = 1 / Frmmain.CellSizeZ * (CoeffBUrZNegative(depth - i + 1) - 1) * (L2r / (kappaHzn(depth - i + 1) * (L2r + kappaHzn(depth - i + 1) * alfaI2r)))
        Next
        'Z-max
        For i = 1 To depth + 1
            ' Z-max, stored innermost-first.
            sigmaI1 = (i - 0.75) / depth
            sigmaI2 = (i - 0.25) / depth
            kappaEzp(i - 1) = 1 + (kappaMax - 1) * sigmaI1 ^ order
            kappaHzp(i - 1) = 1 + (kappaMax - 1) * sigmaI2 ^ order
            alfaI1 = alfaMin + (alfaMax - alfaMin) * (1 - sigmaI1)
            alfaI2 = alfaMin + (alfaMax - alfaMin) * (1 - sigmaI2)
            alfaI2 = mu0 / VacuumPermittivity * alfaI2
            sigmaMax = sigmaFactor * (order + 1) / (150 * Math.PI * Frmmain.CellSizeZ)
            L1 = sigmaMax * sigmaI1 ^ order
            L2 = mu0 / VacuumPermittivity * sigmaMax * sigmaI2 ^ order
            alfaI2r = alfaI2 / Frmmain.Permittivity
            sigmaMax = sigmaFactor * (order + 1) / (150 * Math.Sqrt(Frmmain.Permittivity) * Math.PI * Frmmain.CellSizeZ)
            L1r = sigmaMax * sigmaI1 ^ order
            L2r = mu0 / (VacuumPermittivity * Frmmain.Permittivity) * sigmaMax * sigmaI2 ^ order
            BetaEZPositive(i - 1) = Math.Exp(-Frmmain.TimeStep / VacuumPermittivity * (L1 / kappaEzp(i - 1) + alfaI1))
            CoeffBErZPositive(i - 1) = Math.Exp(-Frmmain.TimeStep / (VacuumPermittivity * Frmmain.Permittivity) * (L1r / kappaEzp(i - 1) + alfaI1))
            AlphaEZPositive(i - 1) = 1 / Frmmain.CellSizeZ * (BetaEZPositive(i - 1) - 1) * (L1 / (kappaEzp(i - 1) * (L1 + kappaEzp(i - 1) * alfaI1)))
            CoeffAErZPositive(i - 1) = 1 / Frmmain.CellSizeZ * (CoeffBErZPositive(i - 1) - 1) * (L1r / (kappaEzp(i - 1) * (L1r + kappaEzp(i - 1) * alfaI1)))
            BetaUZPositive(i - 1) = Math.Exp(-Frmmain.TimeStep / mu0 * (L2 / kappaHzp(i - 1) + alfaI2))
            CoeffBUrZPositive(i - 1) = Math.Exp(-Frmmain.TimeStep / mu0 * (L2r / kappaHzp(i - 1) + alfaI2r))
            AlphaUZPositive(i - 1) = 1 / Frmmain.CellSizeZ * (BetaUZPositive(i - 1) - 1) * (L2 / (kappaHzp(i - 1) * (L2 + kappaHzp(i - 1) * alfaI2)))
            CoeffAUrZPositive(i - 1) = 1 / Frmmain.CellSizeZ * (CoeffBUrZPositive(i - 1) - 1) * (L2r / (kappaHzp(i - 1) * (L2r + kappaHzp(i - 1) * alfaI2r)))
        Next

        'Adapt coefficients to pmL method: Y axis
        For k = 0 To Frmmain._sizeOfZ
            ' Low-Y layer: for each j from 0 to depth, E coefficients at row j+1 and H
            ' coefficients at row j get kappaEyn(j) and kappaHyn(j), so E row 1 and H row 0
            ' receive the largest, outermost kappa.
            For j = 0 To _CFS_PML_Depth
                For i = 0 To Frmmain._sizeOfX
                    ' Each Psi coefficient is the update coefficient before division times the
                    ' cell size, so these copies must come before the divisions below; otherwise
                    ' they would already carry the 1/kappa factor.
                    CoeffPsiEZyNegative(i, j, k) = CezhxCoefficient(i, j + 1, k) * Frmmain.CellSizeY
                    CPsiexyn(i, j, k) = CoeffExFromHz(i, j + 1, k) * Frmmain.CellSizeY
                    CoeffPsiHZyNegative(i, j, k) = Chzex(i, j, k) * Frmmain.CellSizeY
                    CoeffPsiHXyNegative(i, j, k) = CoeffHxEz(i, j, k) * Frmmain.CellSizeY
                    ' The division happens in place, so each further call of this method divides
                    ' these cells by kappa again.
                    CezhxCoefficient(i, j + 1, k) = CezhxCoefficient(i, j + 1, k) / (kappaEyn(j))
                    CoeffExFromHz(i, j + 1, k) = CoeffExFromHz(i, j + 1, k) / (kappaEyn(j))
                    Chzex(i, j, k) = Chzex(i, j, k) / (kappaHyn(j))
                    CoeffHxEz(i, j, k) = CoeffHxEz(i, j, k) / (kappaHyn(j))
                Next
            Next
        Next

        'Adapt coefficients to pmL method: Y axis
        For k = 0 To Frmmain._sizeOfZ
            For j = 0 To _CFS_PML_Depth
                For i = 0 To Frmmain._sizeOfX
                    ' The high-Y layer covers rows sizeOfY - depth to sizeOfY for both E and H,
                    ' with j = depth taking the outermost kappa; with sizeOfY = 100 and depth = 10
                    ' that is rows 90 to 100. Low and high rows stay apart only while sizeOfY
                    ' exceeds 2 × depth + 1; otherwise shared rows are divided twice and the later
                    ' Psi copies see divided values.
                    Dim JJ As Integer = Frmmain._sizeOfY - _CFS_PML_Depth + j
                    CoeffPsiEZyPositive(i, j, k) = CezhxCoefficient(i, JJ, k) * Frmmain.CellSizeY
                    CPsiexyp(i, j, k) = CoeffExFromHz(i, JJ, k) * Frmmain.CellSizeY
                    CoeffPsiHZyPositive(i, j, k) = Chzex(i, JJ, k) * Frmmain.CellSizeY
                    CoeffPsiHXyPositive(i, j, k) = CoeffHxEz(i, JJ, k) * Frmmain.CellSizeY
                    CezhxCoefficient(i, JJ, k) = CezhxCoefficient(i, JJ, k) / (kappaEyp(j))
                    CoeffExFromHz(i, JJ, k) = CoeffExFromHz(i, JJ, k) / (kappaEyp(j))
                    Chzex(i, JJ, k) = Chzex(i, JJ, k) / (kappaHyp(j))
                    CoeffHxEz(i, JJ, k) = CoeffHxEz(i, JJ, k) / (kappaHyp(j))
                Next
            Next
        Next

        'Adapt coefficients to pmL method: X axis
        For k = 0 To Frmmain._sizeOfZ
            For j = 0 To Frmmain._sizeOfY
                For i = 0 To _CFS_PML_Depth
                    ' Low-X layer: E coefficients at column i+1 and H at column i get kappaExn(i)
                    ' and kappaHxn(i); the Psi arrays are indexed by the local i, not the grid
                    ' column.
                    CoeffPsiEyXNeg(i, j, k) = CoeffEyFromHz(i + 1, j, k) * Frmmain.CellSizeX
                    CoeffPsiEzXNeg(i, j, k) = Cezhy(i + 1, j, k) * Frmmain.CellSizeX
                    CoeffPsiHyXNegative(i, j, k) = Chyez(i, j, k) * Frmmain.CellSizeX
                    CoeffPsiHzXNegative(i, j, k) = Chzey(i, j, k) * Frmmain.CellSizeX
                    CoeffEyFromHz(i + 1, j, k) = CoeffEyFromHz(i + 1, j, k) / (kappaExn(i))
                    Cezhy(i + 1, j, k) = Cezhy(i + 1, j, k) / (kappaExn(i))
                    Chyez(i, j, k) = Chyez(i, j, k) / (kappaHxn(i))
                    Chzey(i, j, k) = Chzey(i, j, k) / (kappaHxn(i))
                Next
            Next
        Next

        'Adapt coefficients to pmL method: X axis
        For k = 0 To Frmmain._sizeOfZ
            For j = 0 To Frmmain._sizeOfY
                For i = 0 To _CFS_PML_Depth
                    ' II runs from sizeOfX - depth to sizeOfX, innermost to outermost, matching
                    ' the order of kappaExp and kappaHxp.
                    Dim II As Integer = Frmmain._sizeOfX - _CFS_PML_Depth + i
                    CPsieyxp(i, j, k) = CoeffEyFromHz(II, j, k) * Frmmain.CellSizeX
                    CPsiezxp(i, j, k) = Cezhy(II, j, k) * Frmmain.CellSizeX
                    CoeffPsiHyXPositive(i, j, k) = Chyez(II, j, k) * Frmmain.CellSizeX
                    CoeffPsiHzXPositive(i, j, k) = Chzey(II, j, k) * Frmmain.CellSizeX
                    CoeffEyFromHz(II, j, k) = CoeffEyFromHz(II, j, k) / (kappaExp(i))
                    Cezhy(II, j, k) = Cezhy(II, j, k) / (kappaExp(i))
                    Chyez(II, j, k) = Chyez(II, j, k) / (kappaHxp(i))
                    Chzey(II, j, k) = Chzey(II, j, k) / (kappaHxp(i))
                Next
            Next
        Next

        'Adapt coefficients to pmL method: Z axis
        For k = 0 To _CFS_PML_Depth
            ' The high-Z layer is handled before the low one; KK runs from sizeOfZ - depth to
            ' sizeOfZ and depends only on k.
            For j = 0 To Frmmain._sizeOfY
                For i = 0 To Frmmain._sizeOfX
                    Dim KK As Integer = Frmmain._sizeOfZ - _CFS_PML_Depth + k
                    CoeffPsiEXzPositive(i, j, k) = Cexhy(i, j, KK) * Frmmain.CellSizeZ
                    CoeffPsiEYzPositive(i, j, k) = CoeffEyFromHx(i, j, KK) * Frmmain.CellSizeZ
                    CoeffPsiHXzPositive(i, j, k) = Chxey(i, j, KK) * Frmmain.CellSizeZ
                    CoeffPsiHYzPositive(i, j, k) = Chyex(i, j, KK) * Frmmain.CellSizeZ
                    Cexhy(i, j, KK) = Cexhy(i, j, KK) / (kappaEzp(k))
                    CoeffEyFromHx(i, j, KK) = CoeffEyFromHx(i, j, KK) / (kappaEzp(k))
                    Chxey(i, j, KK) = Chxey(i, j, KK) / (kappaHzp(k))
                    Chyex(i, j, KK) = Chyex(i, j, KK) / (kappaHzp(k))
                Next
            Next
        Next

        'Adapt coefficients to pmL method: Z axis
        For k = 0 To _CFS_PML_Depth
            For j = 0 To Frmmain._sizeOfY
                For i = 0 To Frmmain._sizeOfX
                    ' The low-Z layer uses plane k for both E and H; kappaEzn(0) is the outermost
                    ' value, so plane 0 gets the largest kappa.
                    CoeffPsiEXzNegative(i, j, k) = Cexhy(i, j, k) * Frmmain.CellSizeZ
                    CoeffPsiEyZNegative(i, j, k) = CoeffEyFromHx(i, j, k) * Frmmain.CellSizeZ
                    CoeffPsiHXzNegative(i, j, k) = Chxey(i, j, k) * Frmmain.CellSizeZ
                    CoeffPsiHYzNegative(i, j, k) = Chyex(i, j, k) * Frmmain.CellSizeZ
                    ' As on the other faces, the kappa division follows the Psi copies above it,
                    ' so the Psi coefficients keep the values from before the division.
                    Cexhy(i, j, k) = Cexhy(i, j, k) / (kappaEzn(k))
                    CoeffEyFromHx(i, j, k) = CoeffEyFromHx(i, j, k) / (kappaEzn(k))
                    Chxey(i, j, k) = Chxey(i, j, k) / (kappaHzn(k))
                    Chyex(i, j, k) = Chyex(i, j, k) / (kappaHzn(k))
                Next
            Next
        Next

    End Sub

End Class
End Namespace
