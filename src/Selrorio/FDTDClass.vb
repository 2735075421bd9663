' Holds the shared state of a finite-difference time-domain solver: three electric and three
' magnetic field grids, per-cell update coefficients and material arrays, convolutional PML
' auxiliary arrays and their per-depth profile tables, port and source buffers, and near-field to
' far-field buffers. Everything is a public field, read and written by other parts of the partial
' class and by Frmmain, so the array shapes are a contract between them. Initialise_NF_FF_Arrays
' sizes the face current buffers, the per-frequency current arrays held on Frmmain and the
' frequency bin table, and it places the antenna centre in cell indices. Because the surface
' arrays have no bounds until that method runs, it must be called before any code indexes them.
Namespace Selrorio
Partial Public Class FDTDClass


    ''' <summary>
    ''' previousI has no bounds, so it is Nothing until something ReDims it. fourierCounter and test
    ''' start at 0.
    ''' </summary>
    Public previousI() As Single, fourierCounter, test As Integer
    ''' <summary>
    ''' inn and out are 0 and 1, which matches two-element arrays such as portNumbers, whose upper
    ''' bound is 1.
    ''' </summary>
    Public Const inn As Integer = 0, out As Integer = 1

    Public wireHeightFdtd As Integer ' used in metal grid initialisation, for zHeight of wire conductivity
    Public FDTDdeviceFlag As Boolean
    Public _substrateHeight As Single
    Public _airHeight As Single
    Public _width As Single
    Public _height As Single
    Public _angularStep As Single
    Public _frequencyStep As ComplexNumbersModule.ComplexNumber
    Public _zHeight As Single
    Public _copperThickness As Single, _metalConductivity As Single
    Public RelativePermittivity As Single
    Public _permeability As Single
    Public _time As Single
    Public _portLenght As Single
    Public _portEreff As Single
    Public _portFrequency As Single
    Public plotCursorX As Single
    Public plotCursorY As Single
    Public widthPerPixelPB3 As Single
    Public heightPerPixelPB3 As Single
    Public loss As Single
    Public displayCounterTotal, displayCounter As Integer
    Public exScale As Single
    Public activePort As Integer
    Public devicePartHalfHeight As Integer
    Public Vin1, Vin2, Vin3 As Single
    Public VOut1, VOut2, VOut3 As Single

    Public VinOld(,) As Single


    ''' <summary>
    ''' EStore is three-dimensional and HistoryField is four-dimensional. Both are Nothing until
    ''' resized, while EStorecounter and EDeviceNumber are Integer counters that start at 0.
    ''' </summary>
    Public EStore(,,) As Single, HistoryField(,,,) As Single, EStorecounter, EDeviceNumber As Integer
    Public kappaMax As Single, sigmaMax As Single, alfaMax As Single, alfaMin As Single, sigmaFactor As Single
    Public order As Single
    Public maxDisplayViewGrid As Single
    Public minDisplayViewGrid As Single
    Public maxDisplayPlotGrid As Single
    Public minDisplayPlotGrid As Single
    Public maxFrequency As Single
    Public PulseShapeFactor As Single, PulseDelay As Single, PulseTimeWidth As Single
    Public maxMin As Frmmain.MaxMinMagAng
    Public BlackmanE As Single, BlackmanH As Single
    Public sourceInjectPointX As Integer
    Public substrateConductivity As Single
    Public inductorArrayList As New ArrayList
    Public inductorSourceArrayList As New ArrayList
    ''' <summary>
    ''' Each of these complex grids is created at construction with upper bound 1 in every
    ''' dimension, which gives two entries per axis. A larger size needs a ReDim, and a ReDim
    ''' without Preserve discards the contents.
    ''' </summary>
    Public ComplexGrid2(1, 1, 1, 1) As ComplexNumbersModule.ComplexNumber, ComplexGrid(1, 1, 1) As ComplexNumbersModule.ComplexNumber, SourceTermsB(1, 1, 1) As ComplexNumbersModule.ComplexNumber, SDevice(1, 1, 1, 1) As ComplexNumbersModule.ComplexNumber
    Public FFTNumberOfPoints As Integer, FFTPosition As Integer, FFTRollingArray(,,,) As Single, FFTStepFrequency As Single
    Public partsGrid(,,) As Integer
    Public metalGrid(,,) As Single
    Public edgeGrid(,,) As Boolean

    ''' <summary>
    ''' The field component arrays are declared without bounds and are Nothing until sized for the
    ''' grid. Any indexing before that throws.
    ''' </summary>
    Public MagneticFieldX(,,) As Single
    Public MagneticFieldY(,,) As Single
    Public MagneticFieldZ(,,) As Single

    Public ElectricFieldX(,,) As Single
    Public ElectricFieldY(,,) As Single
    Public ElectricFieldZ(,,) As Single
    Public CurrentDensity(,,) As Single

    'Cex coefficients

    Public Cexe(,,) As Single
    Public CoeffExFromHz(,,) As Single
    Public Cexhy(,,) As Single
    Public Cexj(,,) As Single

    'Cey coefficients

    Public Ceye(,,) As Single
    Public CoeffEyFromHx(,,) As Single
    Public CoeffEyFromHz(,,) As Single
    Public ElectricYCurrentCoef(,,) As Single

    'Cez coefficients

    Public Ceze(,,) As Single
    Public Cezhy(,,) As Single
    Public CezhxCoefficient(,,) As Single
    Public CezjCoefficient(,,) As Single

    'Chx coefficients

    Public CoeffHxH(,,) As Single
    Public Chxey(,,) As Single
    Public CoeffHxEz(,,) As Single
    Public MagneticXMagCoef(,,) As Single

    'Chy coefficients

    Public Chyh(,,) As Single
    Public Chyez(,,) As Single
    Public Chyex(,,) As Single
    Public Chym(,,) As Single

    'Chz coefficients

    Public CoeffHzH(,,) As Single
    Public Chzex(,,) As Single
    Public Chzey(,,) As Single
    Public MagneticZMagCoef(,,) As Single

    Public ErX(,,) As Single
    Public ErY(,,) As Single
    Public ErZ(,,) As Single

    Public sigmaex(,,) As Single
    Public sigmaey(,,) As Single
    Public ConductivityZ(,,) As Single
    Public FluxX(,,) As Single
    Public FluxY(,,) As Single
    Public FluxZ(,,) As Single
    Public sigmaUx(,,) As Single
    Public sigmaUy(,,) As Single
    Public sigmaUz(,,) As Single
    Public CezsCoefficient(,,) As Single

    Public PsiEyXNeg(,,) As Single

    Public PsiEzXNeg(,,) As Single

    Public PsiHyXNegative(,,) As Single

    Public PsiHzXNegative(,,) As Single

    Public psieyxp(,,) As Single

    Public psiezxp(,,) As Single

    Public PsiHyXPositive(,,) As Single

    Public PsiHzXPositive(,,) As Single


    Public CoeffPsiEyXNeg(,,) As Single

    Public CoeffPsiEzXNeg(,,) As Single

    Public CoeffPsiHyXNegative(,,) As Single

    Public CoeffPsiHzXNegative(,,) As Single

    Public CoeffPsiEyZNegative(,,) As Single


    Public CPsieyxp(,,) As Single

    Public CPsiezxp(,,) As Single

    Public CoeffPsiHyXPositive(,,) As Single

    Public CoeffPsiHzXPositive(,,) As Single


    ''' <summary>
    ''' These one-dimensional profile arrays are sized when an instance is constructed, using the
    ''' Shared _CFS_PML_Depth at that moment. The depth must therefore be set before the object is
    ''' created. With the default of 0, each array has a single entry, and changing the depth later
    ''' does not resize arrays that already exist.
    ''' </summary>
    Public AlphaXNeg(_CFS_PML_Depth) As Single, CoeffAErXNegative(_CFS_PML_Depth) As Single, BetaXNeg(_CFS_PML_Depth) As Single, CoeffBErXNegative(_CFS_PML_Depth) As Single
    Public AlphaUXNegative(_CFS_PML_Depth) As Single, CoeffAUrXNegative(_CFS_PML_Depth) As Single, BetaUXNegative(_CFS_PML_Depth) As Single, CoeffBUrXNegative(_CFS_PML_Depth) As Single

    Public AlphaXPos(_CFS_PML_Depth) As Single, aErxp(_CFS_PML_Depth) As Single, BetaXPos(_CFS_PML_Depth) As Single, bErxp(_CFS_PML_Depth) As Single
    Public AlphaUXPositive(_CFS_PML_Depth) As Single, CoeffAUrXPositive(_CFS_PML_Depth) As Single, BetaUXPositive(_CFS_PML_Depth) As Single, CoeffBUrXPositive(_CFS_PML_Depth) As Single

    Public psiexyn(,,) As Single
    Public PsiEZyNegative(,,) As Single
    Public PsiHXyNegative(,,) As Single
    Public PsiHZyNegative(,,) As Single

    Public psiexyp(,,) As Single
    Public PsiEZyPositive(,,) As Single
    Public PsiHXyPositive(,,) As Single
    Public PsiHZyPositive(,,) As Single

    Public CPsiexyn(,,) As Single
    Public CoeffPsiEZyNegative(,,) As Single
    Public CoeffPsiHXyNegative(,,) As Single
    Public CoeffPsiHZyNegative(,,) As Single
    Public CPsiexyp(,,) As Single
    Public CoeffPsiEZyPositive(,,) As Single
    Public CoeffPsiHXyPositive(,,) As Single
    Public CoeffPsiHZyPositive(,,) As Single

    Public CoeffPsiHYzNegative(,,) As Single


    Public AlphaEYNegative(_CFS_PML_Depth) As Single, aEryn(_CFS_PML_Depth) As Single, BetaEYNegative(_CFS_PML_Depth) As Single, bEryn(_CFS_PML_Depth) As Single
    Public AlphaUYNegative(_CFS_PML_Depth) As Single, aUryn(_CFS_PML_Depth) As Single, BetaUYNegative(_CFS_PML_Depth) As Single, bUryn(_CFS_PML_Depth) As Single

    Public AlphaEYPositive(_CFS_PML_Depth) As Single, aEryp(_CFS_PML_Depth) As Single, BetaEYPositive(_CFS_PML_Depth) As Single, bEryp(_CFS_PML_Depth) As Single
    Public AlphaUYPositive(_CFS_PML_Depth) As Single, aUryp(_CFS_PML_Depth) As Single, BetaUYPositive(_CFS_PML_Depth) As Single, bUryp(_CFS_PML_Depth) As Single

    Public PsiEXzPositive(,,) As Single
    Public PsiEYzPositive(,,) As Single
    Public PsiHXzPositive(,,) As Single
    Public PsiHYzPositive(,,) As Single
    Public PsiHXzNegative(,,) As Single
    Public PsiHYzNegative(,,) As Single
    Public PsiEXzNegative(,,) As Single
    Public PsiEYzNegative(,,) As Single
    Public CoeffPsiEXzPositive(,,) As Single
    Public CoeffPsiEXzNegative(,,) As Single
    Public CoeffPsiEYzPositive(,,) As Single
    Public CoeffPsiHXzPositive(,,) As Single
    Public CoeffPsiHYzPositive(,,) As Single
    Public CoeffPsiHXzNegative(,,) As Single
    Public AlphaEZPositive(_CFS_PML_Depth) As Single, BetaEZPositive(_CFS_PML_Depth) As Single, AlphaUZPositive(_CFS_PML_Depth) As Single, BetaUZPositive(_CFS_PML_Depth) As Single
    Public CoeffAE0ZNegative(_CFS_PML_Depth) As Single, CoeffBE0ZNegative(_CFS_PML_Depth) As Single, AlphaUZNegative(_CFS_PML_Depth) As Single, BetaUZNegative(_CFS_PML_Depth) As Single
    Public CoeffAErZPositive(_CFS_PML_Depth) As Single, CoeffBErZPositive(_CFS_PML_Depth) As Single, CoeffAUrZPositive(_CFS_PML_Depth) As Single, CoeffBUrZPositive(_CFS_PML_Depth) As Single
    Public CoeffAErZNegative(_CFS_PML_Depth) As Single, CoeffBErZNegative(_CFS_PML_Depth) As Single, CoeffAUrZNegative(_CFS_PML_Depth) As Single, CoeffBUrZNegative(_CFS_PML_Depth) As Single
    ' port variables
    Public SurfaceCurrentXYPos(,) As Single

    Public SurfaceCurrentXZPos(,) As Single

    Public SurfaceCurrentYXPos(,) As Single

    Public SurfaceCurrentYZPos(,) As Single

    Public SurfaceCurrentZXPos(,) As Single

    Public SurfaceCurrentZYPos(,) As Single

    Public SurfaceCurrentXYNeg(,) As Single

    Public SurfaceCurrentXZNeg(,) As Single

    Public SurfaceCurrentYXNeg(,) As Single

    Public SurfaceCurrentYZNeg(,) As Single

    Public SurfaceCurrentZXNeg(,) As Single

    Public SurfaceCurrentZYNeg(,) As Single

    Public SurfaceMagneticXYPos(,) As Single

    Public SurfaceMagneticXZPos(,) As Single

    Public SurfaceMagneticYXPos(,) As Single

    Public SurfaceMagneticYZPos(,) As Single

    Public SurfaceMagneticZXPos(,) As Single

    Public SurfaceMagneticZYPos(,) As Single

    Public SurfaceMagneticXYNeg(,) As Single

    Public SurfaceMagneticXZNeg(,) As Single

    Public SurfaceMagneticYXNeg(,) As Single

    Public SurfaceMagneticYZNeg(,) As Single

    Public SurfaceMagneticZXNeg(,) As Single

    Public SurfaceMagneticZYNeg(,) As Single

    Public AntennaFieldE() As ComplexNumbersModule.ComplexNumber
    Public AntennaFieldH() As ComplexNumbersModule.ComplexNumber
    ''' <summary>
    ''' The initial size uses whatever noOfPoints holds when field initialisers run.
    ''' Initialise_NF_FF_Arrays later resizes it to the frequency count, keeping three columns (0 to
    ''' 2).
    ''' </summary>
    Public power(noOfPoints, 2) As ComplexNumbersModule.ComplexNumber
    Public _sizeOfSubstrate As Integer
    Public _courantNumber As Single
    Public _abcCoeff As Single ' used for absorbing boundary coeffients (last box outside free space or 1/2 cell)

    ''' <summary>
    ''' Because this is Shared, one depth applies to every instance. Besides sizing the profile
    ''' arrays, it is added as a cell offset when Initialise_NF_FF_Arrays locates the antenna
    ''' centre.
    ''' </summary>
    Public Shared _CFS_PML_Depth As Integer       ' Convolutional FD PML depth
    ''' <summary>
    ''' These are SI vacuum constants held as Double. eta0 is recomputed from the first two rather
    ''' than copied from VacuumImpedance, and both come to about 376.73.
    ''' </summary>
    Public Const VacuumPermittivity As Double = 8.85418782E-12
    Public Const VacuumPermeability As Double = 1.25663706E-06
    Public Const VacuumImpedance As Double = 376.73031
    Public emptyFlag As Boolean
    Public sourceCoefficient As Single
    Public sourceRect As RectangleF
    Public measurementRect As RectangleF
    Public resistanceRect As RectangleF
    Public maxVSource As Single
    Public minVSource As Single
    ''' <summary>
    ''' The upper bounds are 21 and 5, so the table holds 22 by 6 complex entries.
    ''' </summary>
    Public sParameters(21, 5) As ComplexNumbersModule.ComplexNumber
    Public metalLayer As Integer
    Public metalLayerBottom As Integer
    Public portNumbers(1) As portData
    Public FFTFourierConstants() As Frmmain.fourier
    Public result(,) As ComplexNumbersModule.ComplexNumber, Vmeasure() As Single, Imeasure() As Single
    Public SourceCurrentGrid(,) As Single
    Public vSource() As ComplexNumbersModule.ComplexNumber
    Public iSource() As ComplexNumbersModule.ComplexNumber
    Public portVFFT(,) As ComplexNumbersModule.ComplexNumber
    Public portIFFT(,) As ComplexNumbersModule.ComplexNumber
    Public portVFFTDeviceV(,,) As ComplexNumbersModule.ComplexNumber
    Public portIFFTDevice(,,) As ComplexNumbersModule.ComplexNumber
    Public numberOfPorts As Integer
    Public noOfPoints As Integer

    Public ports() As Frmmain.portPosition

    Public FDTDNumberOfPorts As Integer
    Public portCounter As Integer
    Public portNumberCounter As Integer

    ' port array list contains the Sparameter port numbers
    Public portArray As New ArrayList
    Public partArray As New ArrayList
    Public deviceCounter As Integer ' keeps track of the number of devices as they are being loaded

    'far field
    Public eta0 As Single
    Public exp_jk_rpr() As ComplexNumbersModule.ComplexNumber
    Public dx_sinth_cosphi(,) As Single
    Public dy_sinth_sinphi(,) As Single
    Public dz_costh(,) As Single
    Public dy_dz_costh_sinphi(,) As Single
    Public dy_dz_sinth(,) As Single
    Public dy_dz_cosphi(,) As Single
    Public dx_dz_costh_cosphi(,) As Single
    Public dx_dz_sinth(,) As Single
    Public dx_dz_sinphi(,) As Single
    Public dx_dy_costh_cosphi(,) As Single
    Public dx_dy_costh_sinphi(,) As Single
    Public dx_dy_sinphi(,) As Single
    Public dx_dy_cosphi(,) As Single

    Public farfield_dirTheta(,) As Single
    Public farfield_dir(,) As Single
    Public farfield_dirPhi(,) As Single

    ''' <summary>
    ''' Initialise_NF_FF_Arrays fills this table with a fixed constant times each antenna frequency.
    ''' The final slot stays 0.
    ''' </summary>
    Public FrequencyBins() As Single
    Sub DebugCPMLCoefficients(ByVal s As String, ByRef array() As Single)
        Dim i As Integer
        For i = 0 To array.GetUpperBound(0)

        Next i
    End Sub
    ''' <summary>
    ''' Allocates every buffer the near-to-far-field step writes into, for noOfPoints frequencies on
    ''' a grid whose index upper bounds are ni, nj and nk. Each ReDim without Preserve drops old
    ''' data and zero-fills, so calling this during a run clears any accumulated surface values. The
    ''' Single parameter noOfPoints shadows the Integer field of the same name, and the field is not
    ''' changed here. loadedFlag only affects whether MainForm's far-field storage is resized.
    ''' </summary>
    Sub Initialise_NF_FF_Arrays(ByVal noOfPoints As Single, ByVal ni As Integer, ByVal nj As Integer, ByVal nk As Integer, ByVal loadedFlag As Boolean)
        ' The second letter of each name picks which index is dropped. Names ending in Y use (ni,
        ' nk), names ending in Z use (ni, nj), and names ending in X use (nj, nk). Bounds are
        ' inclusive, so with ni = 40 and nk = 30, SurfaceCurrentXYPos gets 41 by 31 entries.
        ReDim SurfaceCurrentXYPos(ni, nk)

        ReDim SurfaceCurrentXZPos(ni, nj)

        ReDim SurfaceCurrentYXPos(nj, nk)

        ReDim SurfaceCurrentYZPos(ni, nj)

        ReDim SurfaceCurrentZXPos(nj, nk)

        ReDim SurfaceCurrentZYPos(ni, nk)

        ReDim SurfaceCurrentXYNeg(ni, nk)

        ReDim SurfaceCurrentXZNeg(ni, nj)

        ReDim SurfaceCurrentYXNeg(nj, nk)

        ReDim SurfaceCurrentYZNeg(ni, nj)

        ReDim SurfaceCurrentZXNeg(nj, nk)

        ReDim SurfaceCurrentZYNeg(ni, nk)

        ' The magnetic surface buffers repeat the current buffers' layout exactly, so J and M
        ' values on the same face share an index pair.
        ReDim SurfaceMagneticXYPos(ni, nk)

        ReDim SurfaceMagneticXZPos(ni, nj)

        ReDim SurfaceMagneticYXPos(nj, nk)

        ReDim SurfaceMagneticYZPos(ni, nj)

        ReDim SurfaceMagneticZXPos(nj, nk)

        ReDim SurfaceMagneticZYPos(ni, nk)

        ReDim SurfaceMagneticXYNeg(ni, nk)

        ReDim SurfaceMagneticXZNeg(ni, nj)

        ReDim SurfaceMagneticYXNeg(nj, nk)

        ReDim SurfaceMagneticYZNeg(ni, nj)

        ReDim SurfaceMagneticZXNeg(nj, nk)

        ReDim SurfaceMagneticZYNeg(ni, nk)


        ' These use the same face layout as above, with a leading frequency index running from 0
        ' to noOfPoints. Each array therefore holds noOfPoints + 1 planes and is stored on Frmmain
        ' rather than on this class.
        ReDim Frmmain.CurrentJxyPositive(noOfPoints, ni, nk)

        ReDim Frmmain.CurrentJxzPositive(noOfPoints, ni, nj)

        ReDim Frmmain.CurrentJyxPositive(noOfPoints, nj, nk)

        ReDim Frmmain.CurrentJyzPositive(noOfPoints, ni, nj)

        ReDim Frmmain.CurrentJzxPositive(noOfPoints, nj, nk)

        ReDim Frmmain.CurrentJzyPositive(noOfPoints, ni, nk)

        ReDim Frmmain.CurrentJxyNegative(noOfPoints, ni, nk)

        ReDim Frmmain.CurrentJxzNegative(noOfPoints, ni, nj)

        ReDim Frmmain.CurrentJyxNegative(noOfPoints, nj, nk)

        ReDim Frmmain.CurrentJyzNegative(noOfPoints, ni, nj)

        ReDim Frmmain.CurrentJzxNegative(noOfPoints, nj, nk)

        ReDim Frmmain.CurrentJzyNegative(noOfPoints, ni, nk)

        ' The magnetic counterparts follow the same pattern as the J arrays, one pair per face and
        ' sign.
        ReDim Frmmain.CurrentMxyPositive(noOfPoints, ni, nk)

        ReDim Frmmain.CurrentMxzPositive(noOfPoints, ni, nj)

        ReDim Frmmain.CurrentMyxPositive(noOfPoints, nj, nk)

        ReDim Frmmain.CurrentMyzPositive(noOfPoints, ni, nj)

        ReDim Frmmain.CurrentMzxPositive(noOfPoints, nj, nk)

        ReDim Frmmain.CurrentMzyPositive(noOfPoints, ni, nk)

        ReDim Frmmain.CurrentMxyNegative(noOfPoints, ni, nk)

        ReDim Frmmain.CurrentMxzNegative(noOfPoints, ni, nj)

        ReDim Frmmain.CurrentMyxNegative(noOfPoints, nj, nk)

        ReDim Frmmain.CurrentMyzNegative(noOfPoints, ni, nj)

        ReDim Frmmain.CurrentMzxNegative(noOfPoints, nj, nk)

        ReDim Frmmain.CurrentMzyNegative(noOfPoints, ni, nk)

        ' sqrt(1.25663706E-06 / 8.85418782E-12) is about 376.73, and the result is stored as
        ' Single.
        eta0 = Math.Sqrt(VacuumPermeability / VacuumPermittivity)   ' impedence of free space


        ' Both Fourier constant tables get noOfPoints + 1 entries and lose any previous values.
        ReDim Frmmain.AntennaFourierConstants(noOfPoints)
        ReDim Frmmain.InverseAntennaFourierConstants(noOfPoints)


        ' Far-field storage is resized only when loadedFlag is False and Frmmain.fdtdRunFlag is
        ' True. Otherwise the existing far-field arrays keep their size and contents.
        If Not loadedFlag And Frmmain.fdtdRunFlag Then
            MainForm.Redim_Farfield(noOfPoints, Frmmain.noOfAngles, 2)
        End If


        ' Each gets indices 0 to noOfPoints, one slot per frequency index. power again has three
        ' columns.
        ReDim AntennaFieldE(noOfPoints)
        ReDim AntennaFieldH(noOfPoints)
        ReDim power(noOfPoints, 2)

        ReDim FrequencyBins(noOfPoints)
        ' This constant is applied to each frequency below. For example, a frequency of 1E9 gives
        ' a bin value of about -20.958.
        Dim c_km1 As Single = -2.0958451E-08
        Dim i As Integer
        Dim frequency As Single
        ' Converts the antenna centre's x position to a cell index by dividing by the cell size
        ' and by 1000, then adding the cells that lie before the structure: the port extension,
        ' the PML depth and the margin. For example, x = 10 and CellSizeX = 0.0005 give 20, and
        ' adding portdxLeft = 2, depth 10 and margin 5 gives 37.
        Frmmain.ci = Frmmain.FDTDAntennaCenter.x / Frmmain.CellSizeX / 1000 + Frmmain.portdxLeft + FDTDClass._CFS_PML_Depth + Frmmain.FDTDmarginX
        ' The y index uses portdyBottom as its port offset. The z index below has no port term,
        ' only the PML depth and the margin.
        Frmmain.cj = Frmmain.FDTDAntennaCenter.y / Frmmain.CellSizeY / 1000 + Frmmain.portdyBottom + FDTDClass._CFS_PML_Depth + Frmmain.FDTDmarginY
        Frmmain.ck = Frmmain.FDTDAntennaCenter.z / Frmmain.CellSizeZ / 1000 + FDTDClass._CFS_PML_Depth + Frmmain.FDTDmarginZ
        ' The loop stops at noOfPoints - 1, so FrequencyBins(noOfPoints) stays 0 after the ReDim.
        ' NoOfAntennaFrequenciesArrayList must hold at least noOfPoints entries convertible to
        ' Single, or the ArrayList indexer or CType throws.
        For i = 0 To noOfPoints - 1
            frequency = CType(Frmmain.NoOfAntennaFrequenciesArrayList(i), Single)
            FrequencyBins(i) = c_km1 * frequency

        Next i

    End Sub

End Class
End Namespace
