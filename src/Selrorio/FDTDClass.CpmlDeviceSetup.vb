' Sets up storage for a CPML absorbing boundary and couples lumped devices, described by Y
' parameters at discrete frequencies, to the time-stepping field grid. CalculateFourierConstants
' fills the per-frequency phase constants, and both device routines read them, so it must run
' before either. InitialiseDevice2 sizes the per-device spectrum accumulators that the second
' device routine adds into on every step. Each step, a device routine reads port voltages through
' GetV, turns them into port currents through the Y parameters, and injects them with
' UpdateCurrentSource2. Option Compare Text makes string comparisons here, such as the device-name
' test, case-insensitive.
Option Compare Text
Imports System.Drawing.Drawing2D
Imports System.Math
Imports Selrorio.Frmmain

Namespace Selrorio
Partial Public Class FDTDClass






    ''' <summary>
    ''' Allocates the auxiliary psi arrays, their update coefficients and the 1-D profile arrays for
    ''' both faces on each axis; because ReDim is used without Preserve, calling it again discards
    ''' all stored psi values and zeroes them.
    ''' </summary>
    Sub Initialise_CPML2()
        Dim PML_Depthplus1 As Integer
        ' A ReDim bound is the upper index, so each boundary dimension holds indices 0 to depth+1;
        ' a depth of 10 gives 12 cells.
        PML_Depthplus1 = _CFS_PML_Depth + 1
        ' X-face arrays put the boundary depth first and span the full Y and Z extent.
        ReDim PsiEyXNeg(PML_Depthplus1, _sizeOfY, _sizeOfZ)
        ReDim PsiEzXNeg(PML_Depthplus1, _sizeOfY, _sizeOfZ)
        ReDim PsiHyXNegative(PML_Depthplus1, _sizeOfY, _sizeOfZ)
        ReDim PsiHzXNegative(PML_Depthplus1, _sizeOfY, _sizeOfZ)
        ReDim psieyxp(PML_Depthplus1, _sizeOfY, _sizeOfZ)
        ReDim psiezxp(PML_Depthplus1, _sizeOfY, _sizeOfZ)
        ReDim PsiHyXPositive(PML_Depthplus1, _sizeOfY, _sizeOfZ)
        ReDim PsiHzXPositive(PML_Depthplus1, _sizeOfY, _sizeOfZ)

        ReDim CoeffPsiEyXNeg(PML_Depthplus1, _sizeOfY, _sizeOfZ)
        ReDim CoeffPsiEzXNeg(PML_Depthplus1, _sizeOfY, _sizeOfZ)
        ReDim CoeffPsiHyXNegative(PML_Depthplus1, _sizeOfY, _sizeOfZ)
        ReDim CoeffPsiHzXNegative(PML_Depthplus1, _sizeOfY, _sizeOfZ)
        ReDim CPsieyxp(PML_Depthplus1, _sizeOfY, _sizeOfZ)
        ReDim CPsiezxp(PML_Depthplus1, _sizeOfY, _sizeOfZ)
        ReDim CoeffPsiHyXPositive(PML_Depthplus1, _sizeOfY, _sizeOfZ)
        ReDim CoeffPsiHzXPositive(PML_Depthplus1, _sizeOfY, _sizeOfZ)

        ' One value per boundary cell, because the profiles vary only with depth into the layer.
        ReDim AlphaXNeg(PML_Depthplus1)
        ReDim CoeffAErXNegative(PML_Depthplus1)
        ReDim BetaXNeg(PML_Depthplus1)
        ReDim CoeffBErXNegative(PML_Depthplus1)
        ReDim AlphaUXNegative(PML_Depthplus1)
        ReDim BetaUXNegative(PML_Depthplus1)
        ReDim CoeffAUrXNegative(PML_Depthplus1)
        ReDim CoeffBUrXNegative(PML_Depthplus1)
        ReDim AlphaXPos(PML_Depthplus1)
        ReDim aErxp(PML_Depthplus1)
        ReDim BetaXPos(PML_Depthplus1)
        ReDim bErxp(PML_Depthplus1)
        ReDim AlphaUXPositive(PML_Depthplus1)
        ReDim BetaUXPositive(PML_Depthplus1)
        ReDim CoeffAUrXPositive(PML_Depthplus1)
        ReDim CoeffBUrXPositive(PML_Depthplus1)

        ' Y-face arrays put the boundary depth in the middle index.
        ReDim psiexyn(_sizeOfX, PML_Depthplus1, _sizeOfZ)
        ReDim PsiEZyNegative(_sizeOfX, PML_Depthplus1, _sizeOfZ)
        ReDim PsiHXyNegative(_sizeOfX, PML_Depthplus1, _sizeOfZ)
        ReDim PsiHZyNegative(_sizeOfX, PML_Depthplus1, _sizeOfZ)
        ReDim psiexyp(_sizeOfX, PML_Depthplus1, _sizeOfZ)
        ReDim PsiEZyPositive(_sizeOfX, PML_Depthplus1, _sizeOfZ)
        ReDim PsiHXyPositive(_sizeOfX, PML_Depthplus1, _sizeOfZ)
        ReDim PsiHZyPositive(_sizeOfX, PML_Depthplus1, _sizeOfZ)

        ReDim CPsiexyn(_sizeOfX, PML_Depthplus1, _sizeOfZ)
        ReDim CoeffPsiEZyNegative(_sizeOfX, PML_Depthplus1, _sizeOfZ)
        ReDim CoeffPsiHXyNegative(_sizeOfX, PML_Depthplus1, _sizeOfZ)
        ReDim CoeffPsiHZyNegative(_sizeOfX, PML_Depthplus1, _sizeOfZ)
        ReDim CPsiexyp(_sizeOfX, PML_Depthplus1, _sizeOfZ)
        ReDim CoeffPsiEZyPositive(_sizeOfX, PML_Depthplus1, _sizeOfZ)
        ReDim CoeffPsiHXyPositive(_sizeOfX, PML_Depthplus1, _sizeOfZ)
        ReDim CoeffPsiHZyPositive(_sizeOfX, PML_Depthplus1, _sizeOfZ)

        ReDim AlphaEYNegative(PML_Depthplus1)
        ReDim aEryn(PML_Depthplus1)
        ReDim BetaEYNegative(PML_Depthplus1)
        ReDim bEryn(PML_Depthplus1)
        ReDim AlphaUYNegative(PML_Depthplus1)
        ReDim BetaUYNegative(PML_Depthplus1)
        ReDim aUryn(PML_Depthplus1)
        ReDim bUryn(PML_Depthplus1)
        ReDim AlphaEYPositive(PML_Depthplus1)
        ReDim aEryp(PML_Depthplus1)
        ReDim BetaEYPositive(PML_Depthplus1)
        ReDim bEryp(PML_Depthplus1)
        ReDim AlphaUYPositive(PML_Depthplus1)
        ReDim BetaUYPositive(PML_Depthplus1)
        ReDim aUryp(PML_Depthplus1)
        ReDim bUryp(PML_Depthplus1)

        ' Z-face arrays put the boundary depth in the last index.
        ReDim PsiEXzPositive(_sizeOfX, _sizeOfY, PML_Depthplus1)
        ReDim PsiEYzPositive(_sizeOfX, _sizeOfY, PML_Depthplus1)

        ReDim PsiHXzNegative(_sizeOfX, _sizeOfY, PML_Depthplus1)
        ReDim PsiHYzNegative(_sizeOfX, _sizeOfY, PML_Depthplus1)
        ReDim PsiHXzPositive(_sizeOfX, _sizeOfY, PML_Depthplus1)
        ReDim PsiHYzPositive(_sizeOfX, _sizeOfY, PML_Depthplus1)
        ReDim PsiEXzNegative(_sizeOfX, _sizeOfY, PML_Depthplus1)
        ReDim PsiEYzNegative(_sizeOfX, _sizeOfY, PML_Depthplus1)

        ReDim CoeffPsiEXzNegative(_sizeOfX, _sizeOfY, PML_Depthplus1)
        ReDim CoeffPsiEyZNegative(_sizeOfX, _sizeOfY, PML_Depthplus1)

        ReDim CoeffPsiEXzPositive(_sizeOfX, _sizeOfY, PML_Depthplus1)
        ReDim CoeffPsiEYzPositive(_sizeOfX, _sizeOfY, PML_Depthplus1)
        ReDim CoeffPsiHXzPositive(_sizeOfX, _sizeOfY, PML_Depthplus1)
        ReDim CoeffPsiHYzPositive(_sizeOfX, _sizeOfY, PML_Depthplus1)
        ReDim CoeffPsiHYzNegative(_sizeOfX, _sizeOfY, PML_Depthplus1)
        ReDim CoeffPsiHXzNegative(_sizeOfX, _sizeOfY, PML_Depthplus1)

        ReDim AlphaEZPositive(PML_Depthplus1)
        ReDim BetaEZPositive(PML_Depthplus1)
        ReDim AlphaUZPositive(PML_Depthplus1)
        ReDim BetaUZPositive(PML_Depthplus1)
        ReDim CoeffAE0ZNegative(PML_Depthplus1)
        ReDim CoeffBE0ZNegative(PML_Depthplus1)
        ReDim AlphaUZNegative(PML_Depthplus1)
        ReDim BetaUZNegative(PML_Depthplus1)
        ReDim CoeffAErZPositive(PML_Depthplus1)
        ReDim CoeffBErZPositive(PML_Depthplus1)
        ReDim CoeffAUrZPositive(PML_Depthplus1)
        ReDim CoeffBUrZPositive(PML_Depthplus1)
        ReDim CoeffAErZNegative(PML_Depthplus1)
        ReDim CoeffBErZNegative(PML_Depthplus1)
        ReDim CoeffAUrZNegative(PML_Depthplus1)
        ReDim CoeffBUrZNegative(PML_Depthplus1)

    End Sub

    ''' <summary>
    ''' Accumulates a running frequency-domain transform of the input-port voltage, multiplies it by
    ''' the device Y parameters, and sums it back to a time value that is injected as currents at
    ''' the two source positions.
    ''' </summary>
    Sub CalculateDeviceYParametersToTimeDomainFromFrequencyDomain2(ByRef device As DeviceClass, ByRef steps As Integer, ByRef EDeviceNumber As Integer, ByRef deviceCounter As Integer)

        Dim Y11re, Y12re, V1, vIn, vOut, dt As ComplexNumber
        Dim port As portPosition
        Dim frequencyDomainV2(FDTDNoOfPoints, 1) As ComplexNumber, InputArray(1) As ComplexNumber
        Dim count, portCounter As Integer, vAtHead As Single, V() As ComplexNumber
        ' A fresh zeroed V on each call keeps the inverse sum from carrying over between time
        ' steps.
        ReDim V(1)
        port = device.port
        ' Obtain the incident voltage (incident on the device
        InputArray(0).re = 0 : InputArray(0).im = 0
        InputArray(1).re = 0 : InputArray(1).im = 0  ' just setting the arry data to zero (well at least the component)
        ' Only the input measurement voltage feeds the transform; both port slots accumulate the
        ' same vIn.
        vAtHead = GetV(port.measurementPositionIn, port.topFlag)
        vIn.re = vAtHead : vIn.im = 0
        vOut.re = GetV(port.measurementPositionOut, port.topFlag) : vOut.im = 0
        dt.re = TimeStep : dt.im = 0

        ' Each call adds one term per frequency, so portVFFTDeviceV must be zeroed by
        ' InitialiseDevice2 before the first step.
        For portCounter = 0 To 1
            For count = 0 To FDTDNoOfPoints
                portVFFTDeviceV(deviceCounter, count, portCounter) = ComplexAdd(portVFFTDeviceV(deviceCounter, count, portCounter), ComplexMult(ComplexMult(jExp(fourierConstants(count).constant * steps), vIn), dt))
            Next
        Next

        ' For port p, the spectrum is multiplied by row p+1 of the Y matrix, columns 1 and 2, and
        ' the two products are added.
        For portCounter = 0 To 1
            For count = 0 To FDTDNoOfPoints
                V1 = ComplexMult(portVFFTDeviceV(deviceCounter, count, portCounter), device.YParametersRange(count, portCounter + 1, 1))
                Y11re = V1
                Y12re = ComplexMult(portVFFTDeviceV(deviceCounter, count, portCounter), device.YParametersRange(count, portCounter + 1, 2))

                frequencyDomainV2(count, portCounter) = ComplexAdd(Y11re, Y12re)
            Next
        Next

        ' The inverse sum divides by dt, undoing the dt factor applied during accumulation.
        For portCounter = 0 To 1
            For count = 0 To FDTDNoOfPoints
                V(portCounter) = ComplexAdd(V(portCounter), ComplexMult(ComplexDiv(frequencyDomainV2(count, portCounter), dt), jExp(inverseFourierConstants(count).constant * steps)))
            Next
        Next
        ' Frequencies run from 0 to FDTDNoOfPoints inclusive, so the divisor is FDTDNoOfPoints+1;
        ' only the real part is scaled and used.
        For portCounter = 0 To 1
            V(portCounter).re = V(portCounter).re / (FDTDNoOfPoints + 1)
        Next

        ' The port orientation decides which source position receives which port's value.
        If port.positive Then
            UpdateCurrentSource2(V(1).re, port.sourcePositionOut)
            UpdateCurrentSource2(V(0).re, port.sourcePositionIn)
        Else
            UpdateCurrentSource2(V(1).re, port.sourcePositionIn)
            UpdateCurrentSource2(V(0).re, port.sourcePositionOut)
        End If
    End Sub

    ''' <summary>
    ''' Builds time-domain kernel values from the Y parameters into a circular buffer, convolves
    ''' them with stored port voltages, and injects the results as currents; the result array is
    ''' also returned.
    ''' </summary>
    Function CalculateDeviceYParametersToTimeDomainFromFrequencyDomain(ByRef device As DeviceClass, ByRef steps As Integer, ByRef EDeviceNumber As Integer) As Single()
        Dim count, port, dataPortCounter, arrayCounter, sParameterCounter, port2 As Integer
        Dim V1, V2, y11re As ComplexNumber
        Dim input() As Single = New Single(3) {}
        Dim p11, p12, p21, p22 As Single
        Dim portPosition As portPosition

        portPosition = device.port
        ' The circular slot for this step; with FDTDNoOfPoints = 4, step 10 uses slot 2.
        EStorecounter = steps Mod FDTDNoOfPoints
        ' The loop bound is the square root of the S-parameter count, so four parameters give
        ' ports 1 and 2.
        For port = 1 To Math.Sqrt(device.noOfSParameters)
            For port2 = 1 To Math.Sqrt(device.noOfSParameters)
                V2.re = 0
                V2.im = 0
                For count = 0 To FDTDNoOfPoints
                    V1 = ComplexMult(jExp(fourierConstants(count).constant * steps), ComplexConjugate(device.YParametersRange(count, port, port2)))
                    y11re = ComplexMult(jExp(-fourierConstants(count).constant * steps), device.YParametersRange(count, port, port2))

                    ' Kernel entries are written starting at the current slot and wrap round the
                    ' buffer.
                    arrayCounter = (EStorecounter + count) Mod FDTDNoOfPoints
                    HistoryField(EDeviceNumber, arrayCounter, port - 1, port2 - 1) = V1.re + y11re.re
                Next
            Next
        Next
        ' The current input and output voltages are stored in the same slot, so they join the
        ' convolution below.
        EStore(EDeviceNumber, EStorecounter, 0) = GetV(portPosition.measurementPositionIn, portPosition.topFlag)
        EStore(EDeviceNumber, EStorecounter, 1) = GetV(portPosition.measurementPositionOut, portPosition.topFlag)
        p11 = 0
        p12 = 0
        p21 = 0
        p22 = 0
        ' Pairs voltage and kernel slots so that their indices sum to 2·EStorecounter−1 modulo
        ' FDTDNoOfPoints; with 4 points and slot 1, the pairs are (1,0), (2,3), (3,2), (0,1).
        For dataPortCounter = 0 To FDTDNoOfPoints - 1
            sParameterCounter = (FDTDNoOfPoints - dataPortCounter - 1 + EStorecounter) Mod FDTDNoOfPoints
            arrayCounter = (EStorecounter + dataPortCounter) Mod FDTDNoOfPoints
            p11 = p11 + EStore(EDeviceNumber, arrayCounter, 0) * HistoryField(EDeviceNumber, sParameterCounter, 0, 0)
            p12 = p12 + EStore(EDeviceNumber, arrayCounter, 1) * HistoryField(EDeviceNumber, sParameterCounter, 0, 1)
            p21 = p21 + EStore(EDeviceNumber, arrayCounter, 0) * HistoryField(EDeviceNumber, sParameterCounter, 1, 0)
            p22 = p22 + EStore(EDeviceNumber, arrayCounter, 1) * HistoryField(EDeviceNumber, sParameterCounter, 1, 1)
        Next
        ' Each port current adds its self and cross terms before scaling.
        input(0) = (p11 + p12) / (FDTDNoOfPoints * 133)
        input(1) = (p21 + p22) / (FDTDNoOfPoints * 133)
        ' A positive port sends port 1's value to the input source; otherwise the two positions
        ' are swapped.
        If portPosition.positive Then
            UpdateCurrentSource2(input(0), portPosition.sourcePositionIn)
            UpdateCurrentSource2(input(1), portPosition.sourcePositionOut)
        Else
            UpdateCurrentSource2(input(0), portPosition.sourcePositionOut)
            UpdateCurrentSource2(input(1), portPosition.sourcePositionIn)
        End If

        ' Only the first two of the four elements are set; elements 2 and 3 stay zero.
        Return input
    End Function


    ''' <summary>
    ''' Zeroes the per-device spectrum arrays and reports whether any device or subcircuit on the
    ''' top board contains a device not named Voltage_Probe, meaning device coupling is needed.
    ''' </summary>
    Function InitialiseDevice2(ByRef noOfDevices As Integer) As Boolean
        ' noOfDevices, noOfPoints and numberOfPorts are upper bounds, so every index up to each
        ' value is valid.
        ReDim portVFFTDeviceV(noOfDevices, noOfPoints, numberOfPorts)
        ReDim portIFFTDevice(noOfDevices, noOfPoints, numberOfPorts)

        Dim part As partObjectClass
        Dim count As Integer
        Dim device As DeviceClass
        Dim flag As Boolean = False
        For Each part In boardComponentsTop
            If part.part.partType = Devicee Or part.part.partType = Subcircuitt Then
                For count = 1 To part.multipleDevice.deviceArray.Count
                    device = part.multipleDevice.deviceArray(count - 1)
                    ' Under Option Compare Text this name test ignores case.
                    If Not device.name = "Voltage_Probe" Then
                        flag = True
                        ' This leaves only the inner loop; the outer loop goes on, but the flag
                        ' cannot return to False.
                        Exit For
                    End If
                Next
            End If
        Next
        Return flag
    End Function
    ''' <summary>
    ''' Fills the antenna constant arrays, one entry per listed antenna frequency; those arrays must
    ''' hold at least NoOfAntennaFrequencies entries.
    ''' </summary>
    Sub CalculateFourierConstantsAntenna()

        Dim count As Integer
        Dim frequency As Single
        For count = 0 To NoOfAntennaFrequencies - 1
            frequency = NoOfAntennaFrequenciesArrayList(count)
            FourierConstantsSingle(frequency, count, AntennaFourierConstants, InverseAntennaFourierConstants)

        Next
    End Sub

    ''' <summary>
    ''' Builds the evenly spaced simulation frequencies and their forward and inverse constants, and
    ''' records each frequency in the S-parameter table.
    ''' </summary>
    Sub CalculateFourierConstants()
        Dim count As Integer
        For count = 0 To FDTDNoOfPoints
            ' This assigns the shared frequency field, which keeps the last frequency after the
            ' loop; for example, a start of 1, a step of 0.5 and a range of 1e9 give 2e9 at count
            ' 2.
            frequency = (startFrequency + count * stepFrequency) * frequencyRange
            FDTDSParameterData.sParameters(count, 0, 0).frequency = frequency
            FourierConstantsSingle(frequency, count, fourierConstants, inverseFourierConstants)
        Next
    End Sub
    ''' <summary>
    ''' Arrays are reference types, so writing an element changes the caller's array.
    ''' </summary>
    Sub FourierConstantsSingle(ByVal frequency As Single, ByVal index As Integer, ByRef fourierConstants() As fourier, ByRef inversefourierConstants() As fourier)
        fourierConstants(index).frequency = frequency
        inversefourierConstants(index).frequency = frequency
        ' This is the phase per time step; multiplied by the step number, it gives the phase of
        ' that sample. For example, 1e9 Hz with a time step of 1e-12 s gives about -0.006283.
        fourierConstants(index).constant = -2 * Math.PI * frequency * TimeStep ' TimeStep is the time step
        inversefourierConstants(index).constant = -fourierConstants(index).constant
    End Sub

End Class
End Namespace
