' Builds coefficient tables for a convolutional PML on all six faces of the grid, then rescales
' the main field-update coefficients inside those slabs. Six one-dimensional loops grade kappa,
' sigma and an alpha term across each slab and turn them into per-index decay (Beta/b) and
' convolution (Alpha/a) factors, one set for vacuum and one for the Frmmain.Permittivity medium.
' Six grid loops then store each affected update coefficient times the cell size as a psi
' coefficient, divide the original by the local kappa, and mark the cell in partsGrid with 14. The
' update coefficients must already be filled when this runs.
Namespace Selrorio
Partial Public Class FDTDClass

    ''' <summary>
    ''' Needs _CFS_PML_Depth of at least one, and grid sizes at least that deep on every axis.
    ''' kappaMax, alfaMax, alfaMin, sigmaFactor, order and sigmaMax are class members that this call
    ''' overwrites; sigmaMax is left holding the permittivity-scaled value for the positive z face.
    ''' </summary>
    Public Sub FillCoefficients_CPML2()
        ' Single-precision vacuum permeability in H/m; its ratio to VacuumPermittivity converts
        ' the electric loss profiles into the magnetic ones below.
        Const VacuumPermeability As Single = 1.256637E-6F
        Dim cor, corm As Single
        Dim sigma, sigman, sigmanm, sigmam, sigmamm As Single
        Dim delta, deltam As Single
        Dim ii, jj, kk, nn, dd As Integer
        ' Local kappa profiles, indices 0 to _CFS_PML_Depth. RGb0* hold kappa at the electric
        ' sample points (offset 0.75) and RGbm* at the magnetic points (offset 0.25). The x loops
        ' write their magnetic profile into RGbmyn/RGbmyp, the y loops into RGbmzn/RGbmzp and the
        ' z loops into RGbmxn/RGbmxp.
        Dim RGb0xn(_CFS_PML_Depth) As Single
        Dim RGb0xp(_CFS_PML_Depth) As Single
        Dim RGb0yn(_CFS_PML_Depth) As Single
        Dim RGb0yp(_CFS_PML_Depth) As Single
        Dim RGb0zn(_CFS_PML_Depth) As Single
        Dim RGb0zp(_CFS_PML_Depth) As Single
        Dim RGbmxn(_CFS_PML_Depth) As Single
        Dim RGbmxp(_CFS_PML_Depth) As Single
        Dim RGbmyn(_CFS_PML_Depth) As Single
        Dim RGbmyp(_CFS_PML_Depth) As Single
        Dim RGbmzn(_CFS_PML_Depth) As Single
        Dim RGbmzp(_CFS_PML_Depth) As Single
        ' Grading constants: kappa grows from 1 toward 7 with delta cubed, sigma follows delta
        ' cubed, and alpha falls from 0.05 at the inner edge toward 0 at the outer edge.
        kappaMax = 7.0
        alfaMax = 0.05
        alfaMin = 0.0
        sigmaFactor = 1.5
        order = 3.0
        dd = _CFS_PML_Depth
        ' Negative x face: delta counts down as kk rises, so index 0 is the outer edge. With dd =
        ' 10, kk = 1 gives delta = (10 - 0.75)/10 = 0.925 and deltam = 0.975, so kappa = 1 + 6 *
        ' 0.925^3 ≈ 5.75 at the outermost electric point.
        For kk = 1 To (dd + 1)
            delta = ((dd + 1 - kk) - 0.75) / (dd)
            deltam = ((dd + 1 - kk) - 0.25) / (dd)
            RGb0xn(kk - 1) = 1.0 + (kappaMax - 1) * delta ^ order
            RGbmyn(kk - 1) = 1.0 + (kappaMax - 1) * deltam ^ order

            ' cor grows toward the interior: at delta 0.925 it is 0.05 * 0.075 = 0.00375. corm is
            ' the same term at the magnetic point times mu0/eps0, so dividing it by mu0 later
            ' gives the same rate as cor over eps0.
            cor = alfaMin + (alfaMax - alfaMin) * (1 - delta)
            corm = alfaMin + (alfaMax - alfaMin) * (1 - deltam)
            corm = (VacuumPermeability / VacuumPermittivity) * corm
            ' sigmaMax = 1.5 * 4 / (150 * pi * CellSizeX), about 0.0127 / CellSizeX; for a 1 mm
            ' cell that is roughly 12.7.
            sigmaMax = sigmaFactor * (order + 1) / (150.0 * Math.PI * Frmmain.CellSizeX)
            sigma = sigmaMax * (delta ^ order)
            ' The mu0/eps0 factor matches the magnetic loss to the electric one, so sigman/mu0
            ' equals sigma/eps0 evaluated at the deltam point.
            sigman = (VacuumPermeability / VacuumPermittivity) * sigmaMax * (deltam ^ order)
            sigmanm = corm / Frmmain.Permittivity
            ' Second profile for the filled medium: sigmaMax is divided by the square root of
            ' Frmmain.Permittivity, so a permittivity of 4 halves it. sigmam and sigmamm use this
            ' reduced value.
            sigmaMax = sigmaFactor * (order + 1) / (150.0 * Math.Sqrt(Frmmain.Permittivity) * Math.PI * Frmmain.CellSizeX)
            sigmam = sigmaMax * (delta ^ order)
            sigmamm = VacuumPermeability / (VacuumPermittivity * Frmmain.Permittivity) * sigmaMax * (deltam ^ order)

            ' Beta is the per-step decay exp(-dt/eps0 * (sigma/kappa + alpha)), and Alpha is the
            ' matching convolution weight (Beta - 1) * sigma / (kappa * (sigma + kappa * alpha)) /
            ' dx. Both follow the usual recursive-convolution CPML form. For kk up to dd, sigma
            ' and cor are positive, so with a positive time step Beta lies between 0 and 1.
            BetaXNeg(kk - 1) = Math.Exp(-Frmmain.TimeStep / VacuumPermittivity * (sigma / RGb0xn(kk - 1) + cor))
            ' The Er variants repeat the same two factors using eps0 * Permittivity and the
            ' reduced sigmam, for cells of the filled medium; cor enters unscaled.
            CoeffBErXNegative(kk - 1) = Math.Exp(-Frmmain.TimeStep / (VacuumPermittivity * Frmmain.Permittivity) * (sigmam / RGb0xn(kk - 1) + cor))
            AlphaXNeg(kk - 1) = 1 / Frmmain.CellSizeX * (BetaXNeg(kk - 1) - 1) * (sigma / (RGb0xn(kk - 1) * (sigma + RGb0xn(kk - 1) * cor)))
            CoeffAErXNegative(kk - 1) = 1 / Frmmain.CellSizeX * (CoeffBErXNegative(kk - 1) - 1) * (sigmam / (RGb0xn(kk - 1) * (sigmam + RGb0xn(kk - 1) * cor)))
            ' Magnetic factors use mu0 and the deltam point with its own kappa from RGbmyn.
            ' Because sigman and corm carry the mu0/eps0 factor, this exponent equals the electric
            ' one taken at deltam.
            BetaUXNegative(kk - 1) = Math.Exp(-Frmmain.TimeStep / VacuumPermeability * (sigman / RGbmyn(kk - 1) + corm))
            CoeffBUrXNegative(kk - 1) = Math.Exp(-Frmmain.TimeStep / VacuumPermeability * (sigmamm / RGbmyn(kk - 1) + sigmanm))
            AlphaUXNegative(kk - 1) = 1 / Frmmain.CellSizeX * (BetaUXNegative(kk - 1) - 1) * (sigman / (RGbmyn(kk - 1) * (sigman + RGbmyn(kk - 1) * corm)))
            CoeffAUrXNegative(kk - 1) = 1 / Frmmain.CellSizeX * (CoeffBUrXNegative(kk - 1) - 1) * (sigmamm / (RGbmyn(kk - 1) * (sigmamm + RGbmyn(kk - 1) * sigmanm)))
        Next kk
        ' Positive x face: delta counts up, so index 0 sits next to the interior. With dd = 10, kk
        ' = 1 gives delta 0.025 and kappa ≈ 1.0001, while kk = 10 gives delta 0.925, the value the
        ' negative face has at index 0.
        For kk = 1 To (dd + 1)
            delta = ((kk - 0.75) / (dd))
            deltam = ((kk - 0.25) / (dd))
            RGb0xp(kk - 1) = 1.0 + (kappaMax - 1) * delta ^ order
            RGbmyp(kk - 1) = 1.0 + (kappaMax - 1) * deltam ^ order

            cor = alfaMin + (alfaMax - alfaMin) * (1 - delta)
            corm = alfaMin + (alfaMax - alfaMin) * (1 - deltam)
            corm = (VacuumPermeability / VacuumPermittivity) * corm
            sigmaMax = sigmaFactor * (order + 1) / (150.0 * Math.PI * Frmmain.CellSizeX)
            sigma = sigmaMax * (delta ^ order)

            sigman = (VacuumPermeability / VacuumPermittivity) * sigmaMax * (deltam ^ order)
            sigmanm = corm / Frmmain.Permittivity
            sigmaMax = sigmaFactor * (order + 1) / (150.0 * Math.Sqrt(Frmmain.Permittivity) * Math.PI * Frmmain.CellSizeX)
            sigmam = sigmaMax * (delta ^ order)
            sigmamm = VacuumPermeability / (VacuumPermittivity * Frmmain.Permittivity) * sigmaMax * (deltam ^ order)

            BetaXPos(kk - 1) = Math.Exp(-Frmmain.TimeStep / VacuumPermittivity * (sigma / RGb0xp(kk - 1) + cor))
            bErxp(kk - 1) = Math.Exp(-Frmmain.TimeStep / (VacuumPermittivity * Frmmain.Permittivity) * (sigmam / RGb0xp(kk - 1) + cor))
            AlphaXPos(kk - 1) = 1 / Frmmain.CellSizeX * (BetaXPos(kk - 1) - 1) * (sigma / (RGb0xp(kk - 1) * (sigma + RGb0xp(kk - 1) * cor)))
            aErxp(kk - 1) = 1 / Frmmain.CellSizeX * (bErxp(kk - 1) - 1) * (sigmam / (RGb0xp(kk - 1) * (sigmam + RGb0xp(kk - 1) * cor)))
            BetaUXPositive(kk - 1) = Math.Exp(-Frmmain.TimeStep / VacuumPermeability * (sigman / RGbmyp(kk - 1) + corm))
            CoeffBUrXPositive(kk - 1) = Math.Exp(-Frmmain.TimeStep / VacuumPermeability * (sigmamm / RGbmyp(kk - 1) + sigmanm))
            AlphaUXPositive(kk - 1) = 1 / Frmmain.CellSizeX * (BetaUXPositive(kk - 1) - 1) * (sigman / (RGbmyp(kk - 1) * (sigman + RGbmyp(kk - 1) * corm)))
            CoeffAUrXPositive(kk - 1) = 1 / Frmmain.CellSizeX * (CoeffBUrXPositive(kk - 1) - 1) * (sigmamm / (RGbmyp(kk - 1) * (sigmamm + RGbmyp(kk - 1) * sigmanm)))

        Next kk
        ' Negative y face, same profile as the negative x face but using CellSizeY; its magnetic
        ' kappa goes into RGbmzn.
        For kk = 1 To (dd + 1)
            delta = ((dd + 1 - kk) - 0.75) / (dd)
            deltam = ((dd + 1 - kk) - 0.25) / (dd)
            RGb0yn(kk - 1) = 1.0 + (kappaMax - 1) * delta ^ order
            RGbmzn(kk - 1) = 1.0 + (kappaMax - 1) * deltam ^ order

            cor = alfaMin + (alfaMax - alfaMin) * (1 - delta)
            corm = alfaMin + (alfaMax - alfaMin) * (1 - deltam)
            corm = (VacuumPermeability / VacuumPermittivity) * corm
            sigmaMax = sigmaFactor * (order + 1) / (150.0 * Math.PI * Frmmain.CellSizeY)
            sigma = sigmaMax * (delta ^ order)

            sigman = (VacuumPermeability / VacuumPermittivity) * sigmaMax * (deltam ^ order)
            sigmanm = corm / Frmmain.Permittivity
            sigmaMax = sigmaFactor * (order + 1) / (150.0 * Math.Sqrt(Frmmain.Permittivity) * Math.PI * Frmmain.CellSizeY)
            sigmam = sigmaMax * (delta ^ order)
            sigmamm = VacuumPermeability / (VacuumPermittivity * Frmmain.Permittivity) * sigmaMax * (deltam ^ order)

            BetaEYNegative(kk - 1) = Math.Exp(-Frmmain.TimeStep / VacuumPermittivity * (sigma / RGb0yn(kk - 1) + cor))
            bEryn(kk - 1) = Math.Exp(-Frmmain.TimeStep / (VacuumPermittivity * Frmmain.Permittivity) * (sigmam / RGb0yn(kk - 1) + cor))
            AlphaEYNegative(kk - 1) = 1 / Frmmain.CellSizeY * (BetaEYNegative(kk - 1) - 1) * (sigma / (RGb0yn(kk - 1) * (sigma + RGb0yn(kk - 1) * cor)))
            aEryn(kk - 1) = 1 / Frmmain.CellSizeY * (bEryn(kk - 1) - 1) * (sigmam / (RGb0yn(kk - 1) * (sigmam + RGb0yn(kk - 1) * cor)))
            BetaUYNegative(kk - 1) = Math.Exp(-Frmmain.TimeStep / VacuumPermeability * (sigman / RGbmzn(kk - 1) + corm))
            bUryn(kk - 1) = Math.Exp(-Frmmain.TimeStep / VacuumPermeability * (sigmamm / RGbmyn(kk - 1) + sigmanm))
            AlphaUYNegative(kk - 1) = 1 / Frmmain.CellSizeY * (BetaUYNegative(kk - 1) - 1) * (sigman / (RGbmzn(kk - 1) * (sigman + RGbmzn(kk - 1) * corm)))
            aUryn(kk - 1) = 1 / Frmmain.CellSizeY * (bUryn(kk - 1) - 1) * (sigmamm / (RGbmyn(kk - 1) * (sigmamm + RGbmyn(kk - 1) * sigmanm)))
        Next
        ' Positive y face, mirroring the positive x loop with CellSizeY; its magnetic kappa goes
        ' into RGbmzp.
        For kk = 1 To (dd + 1)

            delta = ((kk - 0.75) / (dd))
            deltam = ((kk - 0.25) / (dd))
            RGb0yp(kk - 1) = 1.0 + (kappaMax - 1) * delta ^ order
            RGbmzp(kk - 1) = 1.0 + (kappaMax - 1) * deltam ^ order

            cor = alfaMin + (alfaMax - alfaMin) * (1 - delta)
            corm = alfaMin + (alfaMax - alfaMin) * (1 - deltam)
            corm = (VacuumPermeability / VacuumPermittivity) * corm
            sigmaMax = sigmaFactor * (order + 1) / (150.0 * Math.PI * Frmmain.CellSizeY)
            sigma = sigmaMax * (delta ^ order)

            sigman = (VacuumPermeability / VacuumPermittivity) * sigmaMax * (deltam ^ order)
            sigmanm = corm / Frmmain.Permittivity
            sigmaMax = sigmaFactor * (order + 1) / (150.0 * Math.Sqrt(Frmmain.Permittivity) * Math.PI * Frmmain.CellSizeY)
            sigmam = sigmaMax * (delta ^ order)
            sigmamm = VacuumPermeability / (VacuumPermittivity * Frmmain.Permittivity) * sigmaMax * (deltam ^ order)

            BetaEYPositive(kk - 1) = Math.Exp(-Frmmain.TimeStep / VacuumPermittivity * (sigma / RGb0yp(kk - 1) + cor))
            bEryp(kk - 1) = Math.Exp(-Frmmain.TimeStep / (VacuumPermittivity * Frmmain.Permittivity) * (sigmam / RGb0yp(kk - 1) + cor))
            AlphaEYPositive(kk - 1) = 1 / Frmmain.CellSizeY * (BetaEYPositive(kk - 1) - 1) * (sigma / (RGb0yp(kk - 1) * (sigma + RGb0yp(kk - 1) * cor)))
            aEryp(kk - 1) = 1 / Frmmain.CellSizeY * (bEryp(kk - 1) - 1) * (sigmam / (RGb0yp(kk - 1) * (sigmam + RGb0yp(kk - 1) * cor)))
            BetaUYPositive(kk - 1) = Math.Exp(-Frmmain.TimeStep / VacuumPermeability * (sigman / RGbmzp(kk - 1) + corm))
            bUryp(kk - 1) = Math.Exp(-Frmmain.TimeStep / VacuumPermeability * (sigmamm / RGbmyp(kk - 1) + sigmanm))
            AlphaUYPositive(kk - 1) = 1 / Frmmain.CellSizeY * (BetaUYPositive(kk - 1) - 1) * (sigman / (RGbmzp(kk - 1) * (sigman + RGbmzp(kk - 1) * corm)))
            aUryp(kk - 1) = 1 / Frmmain.CellSizeY * (bUryp(kk - 1) - 1) * (sigmamm / (RGbmyp(kk - 1) * (sigmamm + RGbmyp(kk - 1) * sigmanm)))
        Next

        ' Negative z face with CellSizeZ; its magnetic kappa goes into RGbmxn, which the last grid
        ' loop reads.
        For kk = 1 To (dd + 1)

            delta = ((dd + 1 - kk) - 0.75) / (dd)
            deltam = ((dd + 1 - kk) - 0.25) / (dd)
            RGb0zn(kk - 1) = 1.0 + (kappaMax - 1) * delta ^ order
            RGbmxn(kk - 1) = 1.0 + (kappaMax - 1) * deltam ^ order

            cor = alfaMin + (alfaMax - alfaMin) * (1 - delta)
            corm = alfaMin + (alfaMax - alfaMin) * (1 - deltam)
            corm = (VacuumPermeability / VacuumPermittivity) * corm
            sigmaMax = sigmaFactor * (order + 1) / (150.0 * Math.PI * Frmmain.CellSizeZ)
            sigma = sigmaMax * (delta ^ order)

            sigman = (VacuumPermeability / VacuumPermittivity) * sigmaMax * (deltam ^ order)
            sigmanm = corm / Frmmain.Permittivity
            sigmaMax = sigmaFactor * (order + 1) / (150.0 * Math.Sqrt(Frmmain.Permittivity) * Math.PI * Frmmain.CellSizeZ)
            sigmam = sigmaMax * (delta ^ order)
            sigmamm = VacuumPermeability / (VacuumPermittivity * Frmmain.Permittivity) * sigmaMax * (deltam ^ order)

            CoeffBE0ZNegative(kk - 1) = Math.Exp(-Frmmain.TimeStep / VacuumPermittivity * (sigma / RGb0zn(kk - 1) + cor))
            CoeffBErZNegative(kk - 1) = Math.Exp(-Frmmain.TimeStep / (VacuumPermittivity * Frmmain.Permittivity) * (sigmam / RGb0zn(kk - 1) + cor))
            CoeffAE0ZNegative(kk - 1) = 1 / Frmmain.CellSizeZ * (CoeffBE0ZNegative(kk - 1) - 1) * (sigma / (RGb0zn(kk - 1) * (sigma + RGb0zn(kk - 1) * cor)))
            CoeffAErZNegative(kk - 1) = 1 / Frmmain.CellSizeZ * (CoeffBErZNegative(kk - 1) - 1) * (sigmam / (RGb0zn(kk - 1) * (sigmam + RGb0zn(kk - 1) * cor)))
            BetaUZNegative(kk - 1) = Math.Exp(-Frmmain.TimeStep / VacuumPermeability * (sigman / RGbmxn(kk - 1) + corm))
            CoeffBUrZNegative(kk - 1) = Math.Exp(-Frmmain.TimeStep / VacuumPermeability * (sigmamm / RGbmxn(kk - 1) + sigmanm))
            AlphaUZNegative(kk - 1) = 1 / Frmmain.CellSizeZ * (BetaUZNegative(kk - 1) - 1) * (sigman / (RGbmxn(kk - 1) * (sigman + RGbmxn(kk - 1) * corm)))
            CoeffAUrZNegative(kk - 1) = 1 / Frmmain.CellSizeZ * (CoeffBUrZNegative(kk - 1) - 1) * (sigmamm / (RGbmxn(kk - 1) * (sigmamm + RGbmxn(kk - 1) * sigmanm)))
        Next

        ' Positive z face with CellSizeZ; its magnetic kappa goes into RGbmxp.
        For kk = 1 To (dd + 1)

            delta = ((kk - 0.75) / (dd))
            deltam = ((kk - 0.25) / (dd))
            RGb0zp(kk - 1) = 1.0 + (kappaMax - 1) * delta ^ order
            RGbmxp(kk - 1) = 1.0 + (kappaMax - 1) * deltam ^ order

            cor = alfaMin + (alfaMax - alfaMin) * (1 - delta)
            corm = alfaMin + (alfaMax - alfaMin) * (1 - deltam)
            corm = (VacuumPermeability / VacuumPermittivity) * corm
            sigmaMax = sigmaFactor * (order + 1) / (150.0 * Math.PI * Frmmain.CellSizeZ)
            sigma = sigmaMax * (delta ^ order)

            sigman = (VacuumPermeability / VacuumPermittivity) * sigmaMax * (deltam ^ order)
            sigmanm = corm / Frmmain.Permittivity
            sigmaMax = sigmaFactor * (order + 1) / (150.0 * Math.Sqrt(Frmmain.Permittivity) * Math.PI * Frmmain.CellSizeZ)
            sigmam = sigmaMax * (delta ^ order)
            sigmamm = VacuumPermeability / (VacuumPermittivity * Frmmain.Permittivity) * sigmaMax * (deltam ^ order)

            BetaEZPositive(kk - 1) = Math.Exp(-Frmmain.TimeStep / VacuumPermittivity * (sigma / RGb0zp(kk - 1) + cor))
            CoeffBErZPositive(kk - 1) = Math.Exp(-Frmmain.TimeStep / (VacuumPermittivity * Frmmain.Permittivity) * (sigmam / RGb0zp(kk - 1) + cor))
            AlphaEZPositive(kk - 1) = 1 / Frmmain.CellSizeZ * (BetaEZPositive(kk - 1) - 1) * (sigma / (RGb0zp(kk - 1) * (sigma + RGb0zp(kk - 1) * cor)))
            CoeffAErZPositive(kk - 1) = 1 / Frmmain.CellSizeZ * (CoeffBErZPositive(kk - 1) - 1) * (sigmam / (RGb0zp(kk - 1) * (sigmam + RGb0zp(kk - 1) * cor)))
            BetaUZPositive(kk - 1) = Math.Exp(-Frmmain.TimeStep / VacuumPermeability * (sigman / RGbmxp(kk - 1) + corm))
            CoeffBUrZPositive(kk - 1) = Math.Exp(-Frmmain.TimeStep / VacuumPermeability * (sigmamm / RGbmxp(kk - 1) + sigmanm))
            AlphaUZPositive(kk - 1) = 1 / Frmmain.CellSizeZ * (BetaUZPositive(kk - 1) - 1) * (sigman / (RGbmxp(kk - 1) * (sigman + RGbmxp(kk - 1) * corm)))
            CoeffAUrZPositive(kk - 1) = 1 / Frmmain.CellSizeZ * (CoeffBUrZPositive(kk - 1) - 1) * (sigmamm / (RGbmxp(kk - 1) * (sigmamm + RGbmxp(kk - 1) * sigmanm)))
        Next

        ' Negative y slab, j = 0 to dd across the whole x-z plane. Each psi coefficient is the
        ' update coefficient times CellSizeY, taken before the division below so it carries no
        ' 1/kappa. Swapping the two steps would fold kappa into the psi term as well.
        For kk = 0 To Frmmain._sizeOfZ
            For jj = 0 To dd
                For ii = 0 To Frmmain._sizeOfX

                    ' 14 marks the cell as belonging to a PML slab. Cells on edges and corners are
                    ' marked by more than one loop, which leaves the same value.
                    partsGrid(ii, jj, kk) = 14
                    CoeffPsiEZyNegative(ii, jj, kk) = CezhxCoefficient(ii, jj + 1, kk) * Frmmain.CellSizeY
                    CPsiexyn(ii, jj, kk) = CoeffExFromHz(ii, jj + 1, kk) * Frmmain.CellSizeY
                    CoeffPsiHZyNegative(ii, jj, kk) = Chzex(ii, jj, kk) * Frmmain.CellSizeY
                    CoeffPsiHXyNegative(ii, jj, kk) = CoeffHxEz(ii, jj, kk) * Frmmain.CellSizeY

                    ' Each coefficient array is divided only by one axis's loop; here y divides
                    ' CezhxCoefficient, CoeffExFromHz, Chzex and CoeffHxEz. As a result,
                    ' overlapping slabs never apply two kappas to the same array. The division is
                    ' in place, so another call divides again.
                    CezhxCoefficient(ii, jj + 1, kk) = CezhxCoefficient(ii, jj + 1, kk) / RGb0yn(jj)

                    CoeffExFromHz(ii, jj + 1, kk) = CoeffExFromHz(ii, jj + 1, kk) / RGb0yn(jj)
                    Chzex(ii, jj, kk) = Chzex(ii, jj, kk) / RGbmzn(jj)
                    CoeffHxEz(ii, jj, kk) = CoeffHxEz(ii, jj, kk) / RGbmzn(jj)

                Next ii
            Next jj
        Next kk


        ' Positive y slab: the same steps as the negative one at the far end of y, with psi arrays
        ' still indexed by jj.
        For kk = 0 To Frmmain._sizeOfZ
            For jj = 0 To dd
                For ii = 0 To Frmmain._sizeOfX

                    ' Maps jj = 0..dd onto the last dd + 1 planes; for example, it gives 90..100
                    ' when _sizeOfY is 100 and the depth is 10.
                    nn = Frmmain._sizeOfY - _CFS_PML_Depth + jj
                    partsGrid(ii, nn, kk) = 14
                    CoeffPsiEZyPositive(ii, jj, kk) = CezhxCoefficient(ii, nn, kk) * Frmmain.CellSizeY
                    CPsiexyp(ii, jj, kk) = CoeffExFromHz(ii, nn, kk) * Frmmain.CellSizeY
                    CoeffPsiHZyPositive(ii, jj, kk) = Chzex(ii, nn, kk) * Frmmain.CellSizeY
                    CoeffPsiHXyPositive(ii, jj, kk) = CoeffHxEz(ii, nn, kk) * Frmmain.CellSizeY

                    CezhxCoefficient(ii, nn, kk) = CezhxCoefficient(ii, nn, kk) / RGb0yp(jj)
                    CoeffExFromHz(ii, nn, kk) = CoeffExFromHz(ii, nn, kk) / RGb0yp(jj)
                    Chzex(ii, nn, kk) = Chzex(ii, nn, kk) / RGbmzp(jj)
                    CoeffHxEz(ii, nn, kk) = CoeffHxEz(ii, nn, kk) / RGbmzp(jj)


                Next
            Next
        Next


        ' Negative x slab, run from dd down to 0. Each iteration reads and writes only its own ii
        ' or ii + 1 entries, so the direction does not change the result.
        For kk = 0 To Frmmain._sizeOfZ
            For jj = 0 To Frmmain._sizeOfY
                For ii = dd To 0 Step -1
                    partsGrid(ii, jj, kk) = 14
                    CoeffPsiEyXNeg(ii, jj, kk) = CoeffEyFromHz(ii + 1, jj, kk) * Frmmain.CellSizeX
                    CoeffPsiEzXNeg(ii, jj, kk) = Cezhy(ii + 1, jj, kk) * Frmmain.CellSizeX
                    CoeffPsiHyXNegative(ii, jj, kk) = Chyez(ii, jj, kk) * Frmmain.CellSizeX
                    CoeffPsiHzXNegative(ii, jj, kk) = Chzey(ii, jj, kk) * Frmmain.CellSizeX

                    ' Electric coefficients at ii + 1 use the RGb0xn profile; magnetic ones at ii
                    ' use the x-side magnetic profile stored as RGbmyn.
                    CoeffEyFromHz(ii + 1, jj, kk) = CoeffEyFromHz(ii + 1, jj, kk) / RGb0xn(ii)
                    Cezhy(ii + 1, jj, kk) = Cezhy(ii + 1, jj, kk) / RGb0xn(ii)

                    Chyez(ii, jj, kk) = Chyez(ii, jj, kk) / RGbmyn(ii)
                    Chzey(ii, jj, kk) = Chzey(ii, jj, kk) / RGbmyn(ii)


                Next
            Next
        Next

        For kk = 0 To Frmmain._sizeOfZ
            For jj = 0 To Frmmain._sizeOfY
                For ii = 0 To dd

                    ' Maps ii onto the last dd + 1 x planes, e.g. 50..60 for _sizeOfX = 60 and
                    ' depth 10. ii = 0 pairs the innermost plane with the near-1 kappa of the
                    ' positive profile.
                    nn = Frmmain._sizeOfX - _CFS_PML_Depth + ii
                    partsGrid(nn, jj, kk) = 14

                    CPsieyxp(ii, jj, kk) = (CoeffEyFromHz(nn, jj, kk) * Frmmain.CellSizeX)
                    CPsiezxp(ii, jj, kk) = (Cezhy(nn, jj, kk) * Frmmain.CellSizeX)
                    CoeffPsiHyXPositive(ii, jj, kk) = (Chyez(nn, jj, kk) * Frmmain.CellSizeX)
                    CoeffPsiHzXPositive(ii, jj, kk) = (Chzey(nn, jj, kk) * Frmmain.CellSizeX)


                    CoeffEyFromHz(nn, jj, kk) = CoeffEyFromHz(nn, jj, kk) / RGb0xp(ii)
                    Cezhy(nn, jj, kk) = Cezhy(nn, jj, kk) / RGb0xp(ii)

                    Chyez(nn, jj, kk) = Chyez(nn, jj, kk) / RGbmyp(ii)
                    Chzey(nn, jj, kk) = Chzey(nn, jj, kk) / RGbmyp(ii)
                Next
            Next
        Next

        ' Positive z slab, same mapping on z. Cexhy, CoeffEyFromHx, Chxey and Chyex are the arrays
        ' that only the z loops rescale.
        For kk = 0 To dd
            For jj = 0 To Frmmain._sizeOfY
                For ii = 0 To Frmmain._sizeOfX

                    nn = Frmmain._sizeOfZ - _CFS_PML_Depth + kk
                    partsGrid(ii, jj, nn) = 14

                    CoeffPsiEXzPositive(ii, jj, kk) = (Cexhy(ii, jj, nn) * Frmmain.CellSizeZ)
                    CoeffPsiEYzPositive(ii, jj, kk) = (CoeffEyFromHx(ii, jj, nn) * Frmmain.CellSizeZ)
                    CoeffPsiHXzPositive(ii, jj, kk) = (Chxey(ii, jj, nn) * Frmmain.CellSizeZ)
                    CoeffPsiHYzPositive(ii, jj, kk) = (Chyex(ii, jj, nn) * Frmmain.CellSizeZ)


                    Cexhy(ii, jj, nn) = Cexhy(ii, jj, nn) / RGb0zp(kk)
                    CoeffEyFromHx(ii, jj, nn) = CoeffEyFromHx(ii, jj, nn) / RGb0zp(kk)
                    Chxey(ii, jj, nn) = Chxey(ii, jj, nn) / RGbmxp(kk)
                    Chyex(ii, jj, nn) = Chyex(ii, jj, nn) / RGbmxp(kk)

                Next
            Next
        Next

        ' Negative z slab, like the negative x one. Electric coefficients at kk + 1 use
        ' RGb0zn(kk), and magnetic ones at kk use the z-side magnetic profile held in RGbmxn. The
        ' descending loop gives the same result as an ascending one.
        For kk = dd To 0 Step -1
            For jj = 0 To Frmmain._sizeOfY
                For ii = 0 To Frmmain._sizeOfX
                    partsGrid(ii, jj, kk) = 14
                    CoeffPsiEXzNegative(ii, jj, kk) = (Cexhy(ii, jj, kk + 1) * Frmmain.CellSizeZ)
                    CoeffPsiEyZNegative(ii, jj, kk) = (CoeffEyFromHx(ii, jj, kk + 1) * Frmmain.CellSizeZ)
                    CoeffPsiHXzNegative(ii, jj, kk) = (Chxey(ii, jj, kk) * Frmmain.CellSizeZ)
                    CoeffPsiHYzNegative(ii, jj, kk) = (Chyex(ii, jj, kk) * Frmmain.CellSizeZ)

                    Cexhy(ii, jj, kk + 1) = Cexhy(ii, jj, kk + 1) / RGb0zn(kk)
                    CoeffEyFromHx(ii, jj, kk + 1) = CoeffEyFromHx(ii, jj, kk + 1) / RGb0zn(kk)


                    Chxey(ii, jj, kk) = Chxey(ii, jj, kk) / RGbmxn(kk)
                    Chyex(ii, jj, kk) = Chyex(ii, jj, kk) / RGbmxn(kk)
                Next
            Next
        Next
    End Sub
End Class
End Namespace
