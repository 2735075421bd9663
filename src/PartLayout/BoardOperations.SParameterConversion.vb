Option Compare Text
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System
Imports System.IO.Ports
Imports Selrorio

Namespace PartLayout
Partial Module BoardOperations

    ''' <summary>
    ''' Fills device.sParameters for point indexes 0 through noOfPoints inclusive. Both rawPoints
    ''' and the first array dimension need noOfPoints + 1 entries, or an out-of-range error is
    ''' raised. Column 0 holds the scaled frequency in both its frequency and mag fields. Columns 1
    ''' to ports squared hold the parameters, and any higher columns keep whatever they held before.
    ''' </summary>
    Public Sub ConvertSParameters(ByRef rawPoints As ArrayList, ByRef device As DeviceClass, ByVal frequencyUnit As String)

        ' Holds the record read from rawPoints at index i. Only its frequency field and the Mag
        ' and Ang fields for the current port count are read. rawPoints and device are passed
        ' ByRef, but neither reference is reassigned here, so results reach the caller only
        ' through writes into device.sParameters.
        Dim point As Frmmain.sParametersStruc
        ' Chosen once before the loop, then applied to every frequency, so all rows written by one
        ' call share the same unit.
        Dim unitFactor As Double
        ' Serves as the row index for both rawPoints and device.sParameters, so row i always comes
        ' from list item i. A noOfPoints of 0 converts exactly one point, and a negative value
        ' makes the loop run zero times and leaves the array untouched.
        Dim i As Integer
        ' Option Compare Text makes these matches case-insensitive, so "khz" or "GHZ" also match.
        ' Any other string, including an empty one, leaves unitFactor at 0, so every stored
        ' frequency becomes 0. For example, 2.4 with "GHz" is stored as 2400000000.
        Select Case frequencyUnit
            ' A factor of 1 keeps the raw value, so 50 stays 50.
            Case "Hz"
                unitFactor = 1
            ' Turns kilohertz into hertz, so 915 becomes 915000.
            Case "KHz"
                unitFactor = 1000
            ' For example, 100 becomes 100000000.
            Case "MHz"
                unitFactor = 1000000
            Case "GHz"
                ' The # type character makes this literal a Double, matching the type of
                ' unitFactor.
                unitFactor = 1000000000.0#
        End Select
        ' For each frequency point
        For i = 0 To device.noOfPoints Step 1
            ' Option Strict Off lets the ArrayList item convert implicitly, so an item that is not
            ' a sParametersStruc throws at run time.
            point = rawPoints.Item(i)
            ' get the frequency into the output parameters
            device.sParameters(i, 0).frequency = point.frequency * unitFactor
            ' put the frequency into the field used for Magnitude
            device.sParameters(i, 0).mag = point.frequency * unitFactor
            ' copy the parameters into the output array.    Note that the
            ' quantity indices are base 1
            Select Case device.noOfPorts
                ' Parameters go in row-major order from column 1, where column = (first digit - 1)
                ' * ports + second digit. With one port only s11 is written, in column 1. A
                ' noOfPorts value outside these four cases writes only column 0.
                Case DeviceClass.NumberOfPorts.OnePort
                    ' The Mag and Ang inputs are stored unchanged as real and imaginary, and that
                    ' same pair is passed to Magnitude and PhaseAngleDegrees.
                    device.sParameters(i, 1).real = point.s11Mag
                    device.sParameters(i, 1).imaginary = point.s11Ang
                    ' Magnitude and PhaseAngleDegrees receive the raw input pair rather than the
                    ' cell's real and imaginary fields, so both results depend only on point and
                    ' not on what the cell held before.
                    device.sParameters(i, 1).mag = Magnitude(point.s11Mag, point.s11Ang)
                    ' The angle is stored for other readers of the array; nothing else in this
                    ' method reads it back.
                    device.sParameters(i, 1).ang = PhaseAngleDegrees(point.s11Mag, point.s11Ang)
                    ' The log value reads the mag just stored, so this line must stay after the
                    ' mag assignment. Placed earlier, it would convert the previous contents of
                    ' the cell.
                    device.sParameters(i, 1).log = DecibelsFromRatio(device.sParameters(i, 1).mag)
                ' Two ports use columns 1 to 4, e.g. s21 = (2-1)*2+1 = column 3.
                Case DeviceClass.NumberOfPorts.TwoPort
                    ' The real and imaginary group and the mag and angle group read only point, so
                    ' they could be reordered among themselves. Only the log group below depends
                    ' on earlier writes to the cells.
                    device.sParameters(i, 1).real = point.s11Mag
                    device.sParameters(i, 1).imaginary = point.s11Ang
                    ' s12 goes to column (1-1)*2+2 = 2.
                    device.sParameters(i, 2).real = point.s12Mag
                    device.sParameters(i, 2).imaginary = point.s12Ang
                    device.sParameters(i, 3).real = point.s21Mag
                    device.sParameters(i, 3).imaginary = point.s21Ang
                    ' s22 is the last two-port parameter, in column (2-1)*2+2 = 4, which equals
                    ' ports squared.
                    device.sParameters(i, 4).real = point.s22Mag
                    device.sParameters(i, 4).imaginary = point.s22Ang
                    ' Each mag and angle line reads the same input pair as the real and imaginary
                    ' lines for its column, so any change to the column mapping must be made in
                    ' the copy, mag/angle and log groups together.
                    device.sParameters(i, 1).mag = Magnitude(point.s11Mag, point.s11Ang)
                    device.sParameters(i, 1).ang = PhaseAngleDegrees(point.s11Mag, point.s11Ang)
                    device.sParameters(i, 2).mag = Magnitude(point.s12Mag, point.s12Ang)
                    device.sParameters(i, 2).ang = PhaseAngleDegrees(point.s12Mag, point.s12Ang)
                    device.sParameters(i, 3).mag = Magnitude(point.s21Mag, point.s21Ang)
                    device.sParameters(i, 3).ang = PhaseAngleDegrees(point.s21Mag, point.s21Ang)
                    device.sParameters(i, 4).mag = Magnitude(point.s22Mag, point.s22Ang)
                    device.sParameters(i, 4).ang = PhaseAngleDegrees(point.s22Mag, point.s22Ang)
                    ' As in every block, the log lines come after all mag assignments because each
                    ' one reads its own cell's mag.
                    device.sParameters(i, 1).log = DecibelsFromRatio(device.sParameters(i, 1).mag)
                    device.sParameters(i, 2).log = DecibelsFromRatio(device.sParameters(i, 2).mag)
                    device.sParameters(i, 3).log = DecibelsFromRatio(device.sParameters(i, 3).mag)
                    device.sParameters(i, 4).log = DecibelsFromRatio(device.sParameters(i, 4).mag)
                ' Three ports use columns 1 to 9, e.g. s23 = (2-1)*3+3 = column 6 and s31 = column
                ' 7.
                Case DeviceClass.NumberOfPorts.ThreePort
                    ' The three-port block makes the same three passes over columns 1 to 9: copy
                    ' the pairs, then compute mag and angle, then compute log.
                    device.sParameters(i, 1).real = point.s11Mag
                    device.sParameters(i, 1).imaginary = point.s11Ang
                    device.sParameters(i, 2).real = point.s12Mag
                    device.sParameters(i, 2).imaginary = point.s12Ang
                    ' s13 ends the first row at column (1-1)*3+3 = 3.
                    device.sParameters(i, 3).real = point.s13Mag
                    device.sParameters(i, 3).imaginary = point.s13Ang
                    ' s21 starts the second row at column (2-1)*3+1 = 4.
                    device.sParameters(i, 4).real = point.s21Mag
                    device.sParameters(i, 4).imaginary = point.s21Ang
                    device.sParameters(i, 5).real = point.s22Mag
                    device.sParameters(i, 5).imaginary = point.s22Ang
                    device.sParameters(i, 6).real = point.s23Mag
                    device.sParameters(i, 6).imaginary = point.s23Ang
                    device.sParameters(i, 7).real = point.s31Mag
                    device.sParameters(i, 7).imaginary = point.s31Ang
                    device.sParameters(i, 8).real = point.s32Mag
                    device.sParameters(i, 8).imaginary = point.s32Ang
                    ' s33 fills column (3-1)*3+3 = 9, the last column written for three ports.
                    device.sParameters(i, 9).real = point.s33Mag
                    device.sParameters(i, 9).imaginary = point.s33Ang
                    ' Here column 4 pairs with s21 and column 7 with s31, following the same
                    ' mapping as the real and imaginary lines above.
                    device.sParameters(i, 1).mag = Magnitude(point.s11Mag, point.s11Ang)
                    device.sParameters(i, 1).ang = PhaseAngleDegrees(point.s11Mag, point.s11Ang)
                    device.sParameters(i, 2).mag = Magnitude(point.s12Mag, point.s12Ang)
                    device.sParameters(i, 2).ang = PhaseAngleDegrees(point.s12Mag, point.s12Ang)
                    device.sParameters(i, 3).mag = Magnitude(point.s13Mag, point.s13Ang)
                    device.sParameters(i, 3).ang = PhaseAngleDegrees(point.s13Mag, point.s13Ang)
                    device.sParameters(i, 4).mag = Magnitude(point.s21Mag, point.s21Ang)
                    device.sParameters(i, 4).ang = PhaseAngleDegrees(point.s21Mag, point.s21Ang)
                    device.sParameters(i, 5).mag = Magnitude(point.s22Mag, point.s22Ang)
                    device.sParameters(i, 5).ang = PhaseAngleDegrees(point.s22Mag, point.s22Ang)
                    device.sParameters(i, 6).mag = Magnitude(point.s23Mag, point.s23Ang)
                    device.sParameters(i, 6).ang = PhaseAngleDegrees(point.s23Mag, point.s23Ang)
                    device.sParameters(i, 7).mag = Magnitude(point.s31Mag, point.s31Ang)
                    device.sParameters(i, 7).ang = PhaseAngleDegrees(point.s31Mag, point.s31Ang)
                    device.sParameters(i, 8).mag = Magnitude(point.s32Mag, point.s32Ang)
                    device.sParameters(i, 8).ang = PhaseAngleDegrees(point.s32Mag, point.s32Ang)
                    device.sParameters(i, 9).mag = Magnitude(point.s33Mag, point.s33Ang)
                    device.sParameters(i, 9).ang = PhaseAngleDegrees(point.s33Mag, point.s33Ang)
                    ' Each of these nine log values reads mag from the column it writes, so no
                    ' cell's log depends on any other cell.
                    device.sParameters(i, 1).log = DecibelsFromRatio(device.sParameters(i, 1).mag)
                    device.sParameters(i, 2).log = DecibelsFromRatio(device.sParameters(i, 2).mag)
                    device.sParameters(i, 3).log = DecibelsFromRatio(device.sParameters(i, 3).mag)
                    device.sParameters(i, 4).log = DecibelsFromRatio(device.sParameters(i, 4).mag)
                    device.sParameters(i, 5).log = DecibelsFromRatio(device.sParameters(i, 5).mag)
                    device.sParameters(i, 6).log = DecibelsFromRatio(device.sParameters(i, 6).mag)
                    device.sParameters(i, 7).log = DecibelsFromRatio(device.sParameters(i, 7).mag)
                    device.sParameters(i, 8).log = DecibelsFromRatio(device.sParameters(i, 8).mag)
                    device.sParameters(i, 9).log = DecibelsFromRatio(device.sParameters(i, 9).mag)
                ' Four ports use columns 1 to 16, e.g. s23 = (2-1)*4+3 = column 7 and s44 = column
                ' 16.
                Case DeviceClass.NumberOfPorts.FourPort
                    ' Each row of four parameters takes four consecutive columns, so row r starts
                    ' at column (r-1)*4+1.
                    device.sParameters(i, 1).real = point.s11Mag
                    device.sParameters(i, 1).imaginary = point.s11Ang
                    device.sParameters(i, 2).real = point.s12Mag
                    device.sParameters(i, 2).imaginary = point.s12Ang
                    device.sParameters(i, 3).real = point.s13Mag
                    device.sParameters(i, 3).imaginary = point.s13Ang
                    ' s14 ends the first row at column 4.
                    device.sParameters(i, 4).real = point.s14Mag
                    device.sParameters(i, 4).imaginary = point.s14Ang
                    ' s21 starts the second row at column (2-1)*4+1 = 5.
                    device.sParameters(i, 5).real = point.s21Mag
                    device.sParameters(i, 5).imaginary = point.s21Ang
                    device.sParameters(i, 6).real = point.s22Mag
                    device.sParameters(i, 6).imaginary = point.s22Ang
                    device.sParameters(i, 7).real = point.s23Mag
                    device.sParameters(i, 7).imaginary = point.s23Ang
                    device.sParameters(i, 8).real = point.s24Mag
                    device.sParameters(i, 8).imaginary = point.s24Ang
                    ' s31 starts the third row at column (3-1)*4+1 = 9.
                    device.sParameters(i, 9).real = point.s31Mag
                    device.sParameters(i, 9).imaginary = point.s31Ang
                    device.sParameters(i, 10).real = point.s32Mag
                    device.sParameters(i, 10).imaginary = point.s32Ang
                    device.sParameters(i, 11).real = point.s33Mag
                    device.sParameters(i, 11).imaginary = point.s33Ang
                    device.sParameters(i, 12).real = point.s34Mag
                    device.sParameters(i, 12).imaginary = point.s34Ang
                    ' s41 starts the last row at column (4-1)*4+1 = 13.
                    device.sParameters(i, 13).real = point.s41Mag
                    device.sParameters(i, 13).imaginary = point.s41Ang
                    device.sParameters(i, 14).real = point.s42Mag
                    device.sParameters(i, 14).imaginary = point.s42Ang
                    device.sParameters(i, 15).real = point.s43Mag
                    device.sParameters(i, 15).imaginary = point.s43Ang
                    device.sParameters(i, 16).real = point.s44Mag
                    device.sParameters(i, 16).imaginary = point.s44Ang
                    ' With 16 cells per point, this group makes 32 calls to Magnitude and
                    ' PhaseAngleDegrees for each frequency point.
                    device.sParameters(i, 1).mag = Magnitude(point.s11Mag, point.s11Ang)
                    device.sParameters(i, 1).ang = PhaseAngleDegrees(point.s11Mag, point.s11Ang)
                    device.sParameters(i, 2).mag = Magnitude(point.s12Mag, point.s12Ang)
                    device.sParameters(i, 2).ang = PhaseAngleDegrees(point.s12Mag, point.s12Ang)
                    device.sParameters(i, 3).mag = Magnitude(point.s13Mag, point.s13Ang)
                    device.sParameters(i, 3).ang = PhaseAngleDegrees(point.s13Mag, point.s13Ang)
                    device.sParameters(i, 4).mag = Magnitude(point.s14Mag, point.s14Ang)
                    device.sParameters(i, 4).ang = PhaseAngleDegrees(point.s14Mag, point.s14Ang)
                    device.sParameters(i, 5).mag = Magnitude(point.s21Mag, point.s21Ang)
                    device.sParameters(i, 5).ang = PhaseAngleDegrees(point.s21Mag, point.s21Ang)
                    device.sParameters(i, 6).mag = Magnitude(point.s22Mag, point.s22Ang)
                    device.sParameters(i, 6).ang = PhaseAngleDegrees(point.s22Mag, point.s22Ang)
                    device.sParameters(i, 7).mag = Magnitude(point.s23Mag, point.s23Ang)
                    device.sParameters(i, 7).ang = PhaseAngleDegrees(point.s23Mag, point.s23Ang)
                    ' s24 pairs with column 8 here, matching its real and imaginary assignment.
                    device.sParameters(i, 8).mag = Magnitude(point.s24Mag, point.s24Ang)
                    device.sParameters(i, 8).ang = PhaseAngleDegrees(point.s24Mag, point.s24Ang)
                    device.sParameters(i, 9).mag = Magnitude(point.s31Mag, point.s31Ang)
                    device.sParameters(i, 9).ang = PhaseAngleDegrees(point.s31Mag, point.s31Ang)
                    device.sParameters(i, 10).mag = Magnitude(point.s32Mag, point.s32Ang)
                    device.sParameters(i, 10).ang = PhaseAngleDegrees(point.s32Mag, point.s32Ang)
                    device.sParameters(i, 11).mag = Magnitude(point.s33Mag, point.s33Ang)
                    device.sParameters(i, 11).ang = PhaseAngleDegrees(point.s33Mag, point.s33Ang)
                    device.sParameters(i, 12).mag = Magnitude(point.s34Mag, point.s34Ang)
                    device.sParameters(i, 12).ang = PhaseAngleDegrees(point.s34Mag, point.s34Ang)
                    device.sParameters(i, 13).mag = Magnitude(point.s41Mag, point.s41Ang)
                    device.sParameters(i, 13).ang = PhaseAngleDegrees(point.s41Mag, point.s41Ang)
                    device.sParameters(i, 14).mag = Magnitude(point.s42Mag, point.s42Ang)
                    device.sParameters(i, 14).ang = PhaseAngleDegrees(point.s42Mag, point.s42Ang)
                    device.sParameters(i, 15).mag = Magnitude(point.s43Mag, point.s43Ang)
                    device.sParameters(i, 15).ang = PhaseAngleDegrees(point.s43Mag, point.s43Ang)
                    device.sParameters(i, 16).mag = Magnitude(point.s44Mag, point.s44Ang)
                    device.sParameters(i, 16).ang = PhaseAngleDegrees(point.s44Mag, point.s44Ang)
                    ' All 16 log lines run after the last mag assignment. Any log line moved into
                    ' the group above would still need its own column's mag to be set before it.
                    device.sParameters(i, 1).log = DecibelsFromRatio(device.sParameters(i, 1).mag)
                    device.sParameters(i, 2).log = DecibelsFromRatio(device.sParameters(i, 2).mag)
                    device.sParameters(i, 3).log = DecibelsFromRatio(device.sParameters(i, 3).mag)
                    device.sParameters(i, 4).log = DecibelsFromRatio(device.sParameters(i, 4).mag)
                    device.sParameters(i, 5).log = DecibelsFromRatio(device.sParameters(i, 5).mag)
                    device.sParameters(i, 6).log = DecibelsFromRatio(device.sParameters(i, 6).mag)
                    device.sParameters(i, 7).log = DecibelsFromRatio(device.sParameters(i, 7).mag)
                    device.sParameters(i, 8).log = DecibelsFromRatio(device.sParameters(i, 8).mag)
                    device.sParameters(i, 9).log = DecibelsFromRatio(device.sParameters(i, 9).mag)
                    device.sParameters(i, 10).log = DecibelsFromRatio(device.sParameters(i, 10).mag)
                    device.sParameters(i, 11).log = DecibelsFromRatio(device.sParameters(i, 11).mag)
                    device.sParameters(i, 12).log = DecibelsFromRatio(device.sParameters(i, 12).mag)
                    device.sParameters(i, 13).log = DecibelsFromRatio(device.sParameters(i, 13).mag)
                    device.sParameters(i, 14).log = DecibelsFromRatio(device.sParameters(i, 14).mag)
                    device.sParameters(i, 15).log = DecibelsFromRatio(device.sParameters(i, 15).mag)
                    ' Column 16 is the last cell written for a point. The loop then moves to the
                    ' next index and reads a fresh item from rawPoints.
                    device.sParameters(i, 16).log = DecibelsFromRatio(device.sParameters(i, 16).mag)
            End Select
        Next i
    End Sub
End Module
End Namespace
