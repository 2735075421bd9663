' Fills direction tables for a far-field calculation along three fixed angular cuts, each sampled
' at noOfAngles + 1 evenly spaced angles. CalculateAngles first resizes all per-angle and
' per-point arrays, then writes the theta and phi angles of each cut into Frmmain's arrays. It
' then turns those angles into products of Frmmain's cell sizes and their sines and cosines,
' stored per angle and cut. It ends by calling CalculateFourierConstantsAntenna after the antenna
' Fourier arrays have been resized. Frmmain.farfield_theta and farfield_phi must already allow
' indexes up to (noOfAngles, 2), because they are written here without being resized.
Namespace Selrorio
Partial Public Class FDTDClass

    ''' <summary>
    ''' noOfAngles is an upper bound, not a count: every angle loop runs from 0 to noOfAngles
    ''' inclusive. noOfPoints sizes only the per-point far-field arrays and the two antenna Fourier
    ''' arrays.
    ''' </summary>
    Public Sub CalculateAngles(ByVal noOfPoints As Integer, ByVal noOfAngles As Integer)
        Dim d As Integer

        ' ReDim without Preserve discards earlier contents, so each call starts from zeroed
        ' tables. The second dimension, 0 to 2, selects one of the three cuts. exp_jk_rpr is only
        ' sized here, not filled.
        ReDim exp_jk_rpr(noOfAngles)
        ReDim dx_sinth_cosphi(noOfAngles, 2)
        ReDim dy_sinth_sinphi(noOfAngles, 2)
        ReDim dz_costh(noOfAngles, 2)
        ReDim dy_dz_costh_sinphi(noOfAngles, 2)
        ReDim dy_dz_sinth(noOfAngles, 2)
        ReDim dy_dz_cosphi(noOfAngles, 2)
        ReDim dx_dz_costh_cosphi(noOfAngles, 2)
        ReDim dx_dz_sinth(noOfAngles, 2)
        ReDim dx_dz_sinphi(noOfAngles, 2)
        ReDim dx_dy_costh_cosphi(noOfAngles, 2)
        ReDim dx_dy_costh_sinphi(noOfAngles, 2)
        ReDim dx_dy_sinphi(noOfAngles, 2)
        ReDim dx_dy_cosphi(noOfAngles, 2)

        ' These arrays are indexed by point and angle but not by cut.
        ReDim farfield_dirTheta(noOfPoints, noOfAngles)
        ReDim farfield_dir(noOfPoints, noOfAngles)
        ReDim farfield_dirPhi(noOfPoints, noOfAngles)

        ' These arrays are resized before the Fourier step at the end, which runs after them.
        ReDim Frmmain.AntennaFourierConstants(noOfPoints)
        ReDim Frmmain.InverseAntennaFourierConstants(noOfPoints)

        ' The angle step is in degrees. For noOfAngles = 4 the step is 90, so d = 0..4 gives -180,
        ' -90, 0, 90 and 180 degrees. The first and last entries name the same direction. With
        ' noOfAngles = 0 the step is infinite, and d = 0 yields a NaN angle.
        Dim incrAngle As Single = CSng(360.0 / noOfAngles)

        ' Cut 0 holds theta at 90 degrees (pi/2) and sweeps phi through the full circle, which
        ' traces the plane that contains the x and y axes. The factor 0.017453292519943295 is
        ' pi/180 and converts degrees to radians.
        For d = 0 To noOfAngles
            Frmmain.farfield_theta(d, 0) = 1.5707964F
            Frmmain.farfield_phi(d, 0) = CSng(0.017453292519943295 * (d * incrAngle - 180.0F))
        Next

        ' For each angle of cut 0, this multiplies one or two of the X, Y and Z cell sizes by
        ' sines and cosines of theta and phi. The array name lists the factors in each product,
        ' which is then narrowed to Single.
        For d = 0 To noOfAngles
            dx_sinth_cosphi(d, 0) = CSng(Frmmain.CellSizeX * Math.Sin(Frmmain.farfield_theta(d, 0)) * Math.Cos(Frmmain.farfield_phi(d, 0)))
            dy_sinth_sinphi(d, 0) = CSng(Frmmain.CellSizeY * Math.Sin(Frmmain.farfield_theta(d, 0)) * Math.Sin(Frmmain.farfield_phi(d, 0)))
            dz_costh(d, 0) = CSng(Frmmain.CellSizeZ * Math.Cos(Frmmain.farfield_theta(d, 0)))
            dy_dz_costh_sinphi(d, 0) = CSng(Frmmain.CellSizeY * Frmmain.CellSizeZ * Math.Cos(Frmmain.farfield_theta(d, 0)) * Math.Sin(Frmmain.farfield_phi(d, 0)))
            dy_dz_sinth(d, 0) = CSng(Frmmain.CellSizeY * Frmmain.CellSizeZ * Math.Sin(Frmmain.farfield_theta(d, 0)))
            dy_dz_cosphi(d, 0) = CSng(Frmmain.CellSizeY * Frmmain.CellSizeZ * Math.Cos(Frmmain.farfield_phi(d, 0)))
            dx_dz_costh_cosphi(d, 0) = CSng(Frmmain.CellSizeX * Frmmain.CellSizeZ * Math.Cos(Frmmain.farfield_theta(d, 0)) * Math.Cos(Frmmain.farfield_phi(d, 0)))
            dx_dz_sinth(d, 0) = CSng(Frmmain.CellSizeX * Frmmain.CellSizeZ * Math.Sin(Frmmain.farfield_theta(d, 0)))
            dx_dz_sinphi(d, 0) = CSng(Frmmain.CellSizeX * Frmmain.CellSizeZ * Math.Sin(Frmmain.farfield_phi(d, 0)))
            dx_dy_costh_cosphi(d, 0) = CSng(Frmmain.CellSizeX * Frmmain.CellSizeY * Math.Cos(Frmmain.farfield_theta(d, 0)) * Math.Cos(Frmmain.farfield_phi(d, 0)))
            dx_dy_costh_sinphi(d, 0) = CSng(Frmmain.CellSizeX * Frmmain.CellSizeY * Math.Cos(Frmmain.farfield_theta(d, 0)) * Math.Sin(Frmmain.farfield_phi(d, 0)))
            dx_dy_sinphi(d, 0) = CSng(Frmmain.CellSizeX * Frmmain.CellSizeY * Math.Sin(Frmmain.farfield_phi(d, 0)))
            dx_dy_cosphi(d, 0) = CSng(Frmmain.CellSizeX * Frmmain.CellSizeY * Math.Cos(Frmmain.farfield_phi(d, 0)))
        Next

        ' Cut 1 fixes phi at 0 and sweeps theta from -180 to 180 degrees. Negative theta reaches
        ' the half of the plane with x < 0, so the cut covers the whole x-z plane.
        For d = 0 To noOfAngles
            Frmmain.farfield_theta(d, 1) = CSng(0.017453292519943295 * (d * incrAngle - 180.0F))
            Frmmain.farfield_phi(d, 1) = 0.0F
        Next

        ' These are the same products as for cut 0, taken from the cut 1 angles. With phi = 0,
        ' every sin(phi) term is zero.
        For d = 0 To noOfAngles
            dx_sinth_cosphi(d, 1) = CSng(Frmmain.CellSizeX * Math.Sin(Frmmain.farfield_theta(d, 1)) * Math.Cos(Frmmain.farfield_phi(d, 1)))
            dy_sinth_sinphi(d, 1) = CSng(Frmmain.CellSizeY * Math.Sin(Frmmain.farfield_theta(d, 1)) * Math.Sin(Frmmain.farfield_phi(d, 1)))
            dz_costh(d, 1) = CSng(Frmmain.CellSizeZ * Math.Cos(Frmmain.farfield_theta(d, 1)))
            dy_dz_costh_sinphi(d, 1) = CSng(Frmmain.CellSizeY * Frmmain.CellSizeZ * Math.Cos(Frmmain.farfield_theta(d, 1)) * Math.Sin(Frmmain.farfield_phi(d, 1)))
            dy_dz_sinth(d, 1) = CSng(Frmmain.CellSizeY * Frmmain.CellSizeZ * Math.Sin(Frmmain.farfield_theta(d, 1)))
            dy_dz_cosphi(d, 1) = CSng(Frmmain.CellSizeY * Frmmain.CellSizeZ * Math.Cos(Frmmain.farfield_phi(d, 1)))
            dx_dz_costh_cosphi(d, 1) = CSng(Frmmain.CellSizeX * Frmmain.CellSizeZ * Math.Cos(Frmmain.farfield_theta(d, 1)) * Math.Cos(Frmmain.farfield_phi(d, 1)))
            dx_dz_sinth(d, 1) = CSng(Frmmain.CellSizeX * Frmmain.CellSizeZ * Math.Sin(Frmmain.farfield_theta(d, 1)))
            dx_dz_sinphi(d, 1) = CSng(Frmmain.CellSizeX * Frmmain.CellSizeZ * Math.Sin(Frmmain.farfield_phi(d, 1)))
            dx_dy_costh_cosphi(d, 1) = CSng(Frmmain.CellSizeX * Frmmain.CellSizeY * Math.Cos(Frmmain.farfield_theta(d, 1)) * Math.Cos(Frmmain.farfield_phi(d, 1)))
            dx_dy_costh_sinphi(d, 1) = CSng(Frmmain.CellSizeX * Frmmain.CellSizeY * Math.Cos(Frmmain.farfield_theta(d, 1)) * Math.Sin(Frmmain.farfield_phi(d, 1)))
            dx_dy_sinphi(d, 1) = CSng(Frmmain.CellSizeX * Frmmain.CellSizeY * Math.Sin(Frmmain.farfield_phi(d, 1)))
            dx_dy_cosphi(d, 1) = CSng(Frmmain.CellSizeX * Frmmain.CellSizeY * Math.Cos(Frmmain.farfield_phi(d, 1)))
        Next

        ' Cut 2 fixes phi at 90 degrees and sweeps theta the same way, which covers the y-z plane.
        For d = 0 To noOfAngles
            Frmmain.farfield_theta(d, 2) = CSng(0.017453292519943295 * (d * incrAngle - 180.0F))
            Frmmain.farfield_phi(d, 2) = 1.5707964F
        Next

        ' These are the same products again for cut 2. Here the cos(phi) terms come out only near
        ' zero in Single precision, not exactly zero.
        For d = 0 To noOfAngles
            dx_sinth_cosphi(d, 2) = CSng(Frmmain.CellSizeX * Math.Sin(Frmmain.farfield_theta(d, 2)) * Math.Cos(Frmmain.farfield_phi(d, 2)))
            dy_sinth_sinphi(d, 2) = CSng(Frmmain.CellSizeY * Math.Sin(Frmmain.farfield_theta(d, 2)) * Math.Sin(Frmmain.farfield_phi(d, 2)))
            dz_costh(d, 2) = CSng(Frmmain.CellSizeZ * Math.Cos(Frmmain.farfield_theta(d, 2)))
            dy_dz_costh_sinphi(d, 2) = CSng(Frmmain.CellSizeY * Frmmain.CellSizeZ * Math.Cos(Frmmain.farfield_theta(d, 2)) * Math.Sin(Frmmain.farfield_phi(d, 2)))
            dy_dz_sinth(d, 2) = CSng(Frmmain.CellSizeY * Frmmain.CellSizeZ * Math.Sin(Frmmain.farfield_theta(d, 2)))
            dy_dz_cosphi(d, 2) = CSng(Frmmain.CellSizeY * Frmmain.CellSizeZ * Math.Cos(Frmmain.farfield_phi(d, 2)))
            dx_dz_costh_cosphi(d, 2) = CSng(Frmmain.CellSizeX * Frmmain.CellSizeZ * Math.Cos(Frmmain.farfield_theta(d, 2)) * Math.Cos(Frmmain.farfield_phi(d, 2)))
            dx_dz_sinth(d, 2) = CSng(Frmmain.CellSizeX * Frmmain.CellSizeZ * Math.Sin(Frmmain.farfield_theta(d, 2)))
            dx_dz_sinphi(d, 2) = CSng(Frmmain.CellSizeX * Frmmain.CellSizeZ * Math.Sin(Frmmain.farfield_phi(d, 2)))
            dx_dy_costh_cosphi(d, 2) = CSng(Frmmain.CellSizeX * Frmmain.CellSizeY * Math.Cos(Frmmain.farfield_theta(d, 2)) * Math.Cos(Frmmain.farfield_phi(d, 2)))
            dx_dy_costh_sinphi(d, 2) = CSng(Frmmain.CellSizeX * Frmmain.CellSizeY * Math.Cos(Frmmain.farfield_theta(d, 2)) * Math.Sin(Frmmain.farfield_phi(d, 2)))
            dx_dy_sinphi(d, 2) = CSng(Frmmain.CellSizeX * Frmmain.CellSizeY * Math.Sin(Frmmain.farfield_phi(d, 2)))
            dx_dy_cosphi(d, 2) = CSng(Frmmain.CellSizeX * Frmmain.CellSizeY * Math.Cos(Frmmain.farfield_phi(d, 2)))
        Next

        ' CalculateFourierConstantsAntenna takes no argument, so the loop calls it
        ' NoOfAntennaFrequencies + 1 times with the same state each time.
        For d = 0 To Frmmain.NoOfAntennaFrequencies
            CalculateFourierConstantsAntenna()
        Next
    End Sub

End Class
End Namespace
