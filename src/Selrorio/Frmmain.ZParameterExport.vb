Imports System.IO
Imports Selrorio.ComplexNumbersModule
Imports PartLayout

Namespace Selrorio
Partial Public Class Frmmain
    Inherits Form
#Region "SParameter Related Functions and Actions"

#Region "DeviceToZParameterAction"

    ''' <summary>
    ''' Converts each loaded device's measured S-parameters into Z-parameters point by point and
    ''' writes one tab-separated file per device. For each point it fills device.scattering from the
    ''' stored row and has the device compute ZParameters. It then copies real, imaginary, magnitude
    ''' and angle into a new table for that device.
    ''' </summary>
    Private Sub SaveSParametersClick(sender As Object, e As EventArgs) Handles DeviceToZParametersToolStripMenuItem.Click
        ' All devices are handled inside this one Try. The first exception from any step ends the
        ' device loop and goes to the single Catch at the end of the method, whether it comes from
        ' opening the file, reading a source row, computing Z or writing the table.
        Try
            ' Each non-null device gets its own dialog and its own file, in deviceArray order.
            ' Null slots are passed over without a prompt.
            For myCounter = 0 To currentpartObject.multipleDevice.deviceArray.Count - 1
                ' device is not declared in this method, so after the loop it still refers to the
                ' last device handled.
                device = currentpartObject.multipleDevice.deviceArray(myCounter)
                ' Everything below reads and writes through this shared device reference. When a
                ' device's points are done, and its port count is one of the four cases below, its
                ' scattering and ZParameters are left holding the values from the final source
                ' row, where counter equals noOfPoints. Nothing here resets them afterwards.
                If (device IsNot Nothing) Then

                    ' Language is read, but the only branch is Case Else. So every value of
                    ' Language takes the same branch, and the dialog title is always the same
                    ' English text.
                    Select Case Language
                        Case Else
                            ' The title is assigned on every pass, just before that device's
                            ' ShowDialog call. Each device's prompt therefore shows it, even if
                            ' something else changed the shared dialog between devices.
                            SaveFileDialog1.Title = "Save Z Parameter File"
                    End Select

                    ' The same dialog is reused for every device, so the name is cleared to keep
                    ' the previous device's choice from being offered again.
                    SaveFileDialog1.FileName = ""
                    ' Cancel skips only this device. The loop goes on and opens the dialog again
                    ' for the next one.
                    If (SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK) Then

                        ' The extension is appended to whatever name the dialog returns, so a
                        ' chosen "result.txt" becomes "result.txt.z2p". FileMode.Create replaces
                        ' an existing file of that name without a further prompt here.
                        Dim fs As New FileStream(SaveFileDialog1.FileName + ".z2p", FileMode.Create, FileAccess.Write)
                        ' sw starts as Nothing so the Finally below can tell whether the
                        ' StreamWriter was ever built. fs is opened before the inner Try. So if
                        ' the FileStream constructor throws, for example because the file is in
                        ' use or the folder cannot be written, that Finally is never entered and
                        ' control passes straight to the outer Catch.
                        Dim sw As StreamWriter = Nothing
                        ' This inner Try covers the writer, the whole point loop and the final
                        ' write of the table. Its Finally runs both on normal completion and when
                        ' an exception is leaving for the outer Catch, so the file is closed
                        ' either way. FileMode.Create has already made the file, so a failure
                        ' inside the loop leaves an empty .z2p file behind. The writer is given
                        ' the dialog name without the .z2p suffix, while the file on disk has it.
                        Try
                        ' The writer sends its text into fs. In the Finally, sw is closed before
                        ' fs, so text still buffered in the writer is flushed into the stream
                        ' while the stream is open. Closing sw also closes fs, and the later
                        ' fs.Close then meets a stream that is already closed, which FileStream
                        ' accepts.
                        sw = New StreamWriter(fs)

                        ' counter is declared here, outside the For. It serves as the row index
                        ' for both the source table and the output table.
                        Dim counter As Integer
                        ' One ComplexNumber is created per output file and reused for every
                        ' scattering entry of every point. Its re and im are both overwritten just
                        ' before each store into device.scattering.
                        Dim scatteringval As New ComplexNumber

                        'Initialize the z parameter data
                        Dim zParameters As New SParameterDataClass(device.noOfPoints, device.noOfSParameters / 2)

                        ' The upper bound is inclusive, so counter takes every value from 0
                        ' through noOfPoints. The same counter indexes both the source rows in
                        ' device.sParameters and the rows of the output table.
                        For counter = 0 To device.noOfPoints

                            'determine the number of ports to include in document
                            Select Case device.noOfPorts
                                ' Column 0 of each sParameters row is the frequency column.
                                ' Columns 1 upward hold the S entries row by row, so column k goes
                                ' to scattering(r, c) with k = (r - 1) * ports + c. For a
                                ' four-port, column 7 is (2 - 1) * 4 + 3, which gives
                                ' scattering(2, 3). For a three-port, the same column 7 is (3 - 1)
                                ' * 3 + 1, which gives scattering(3, 1).
                                Case DeviceClass.NumberOfPorts.OnePort
                                    ' For counter = 0 this reads the first stored row. With
                                    ' noOfPoints = 100 the loop runs 101 times and row 100 is the
                                    ' last one read, because the bound is inclusive.
                                    scatteringval.re = device.sParameters(counter, 1).real
                                    ' Only scattering(1, 1) is written for a one-port, so any
                                    ' other entries of device.scattering keep whatever they held
                                    ' before this point.
                                    scatteringval.im = device.sParameters(counter, 1).imaginary
                                    ' A one-port reads only column 1 of the row.
                                    device.scattering(1, 1) = scatteringval

                                ' A two-port reads columns 1 to 4 into (1, 1), (1, 2), (2, 1) and
                                ' (2, 2), in that order.
                                Case DeviceClass.NumberOfPorts.TwoPort
                                    ' For a two-port the stride is 2, so k = (r - 1) * 2 + c.
                                    ' Column 1 is (1, 1) and column 2 is (1, 2).
                                    scatteringval.re = device.sParameters(counter, 1).real
                                    scatteringval.im = device.sParameters(counter, 1).imaginary
                                    device.scattering(1, 1) = scatteringval

                                    scatteringval.re = device.sParameters(counter, 2).real
                                    scatteringval.im = device.sParameters(counter, 2).imaginary
                                    device.scattering(1, 2) = scatteringval

                                    ' Column 3 is (2 - 1) * 2 + 1, so it becomes scattering(2, 1),
                                    ' the first entry of the second row.
                                    scatteringval.re = device.sParameters(counter, 3).real
                                    scatteringval.im = device.sParameters(counter, 3).imaginary
                                    device.scattering(2, 1) = scatteringval

                                    ' Column 4 is (2 - 1) * 2 + 2. It is the last S column read
                                    ' for a two-port, so scattering(2, 2) is always written last.
                                    scatteringval.re = device.sParameters(counter, 4).real
                                    scatteringval.im = device.sParameters(counter, 4).imaginary
                                    device.scattering(2, 2) = scatteringval

                                ' A three-port reads columns 1 to 9 into the 3 by 3 block, row by
                                ' row.
                                Case DeviceClass.NumberOfPorts.ThreePort
                                    ' For a three-port the stride is 3. Columns 1 to 3 fill row 1,
                                    ' columns 4 to 6 fill row 2 and columns 7 to 9 fill row 3 of
                                    ' scattering.
                                    scatteringval.re = device.sParameters(counter, 1).real
                                    scatteringval.im = device.sParameters(counter, 1).imaginary
                                    device.scattering(1, 1) = scatteringval

                                    scatteringval.re = device.sParameters(counter, 2).real
                                    scatteringval.im = device.sParameters(counter, 2).imaginary
                                    device.scattering(1, 2) = scatteringval

                                    scatteringval.re = device.sParameters(counter, 3).real
                                    scatteringval.im = device.sParameters(counter, 3).imaginary
                                    device.scattering(1, 3) = scatteringval

                                    ' Column 4 starts the second row because (2 - 1) * 3 + 1 = 4.
                                    scatteringval.re = device.sParameters(counter, 4).real
                                    scatteringval.im = device.sParameters(counter, 4).imaginary
                                    device.scattering(2, 1) = scatteringval

                                    ' Column 5 is (2 - 1) * 3 + 2, which gives the diagonal entry
                                    ' scattering(2, 2).
                                    scatteringval.re = device.sParameters(counter, 5).real
                                    scatteringval.im = device.sParameters(counter, 5).imaginary
                                    device.scattering(2, 2) = scatteringval

                                    scatteringval.re = device.sParameters(counter, 6).real
                                    scatteringval.im = device.sParameters(counter, 6).imaginary
                                    device.scattering(2, 3) = scatteringval

                                    scatteringval.re = device.sParameters(counter, 7).real
                                    scatteringval.im = device.sParameters(counter, 7).imaginary
                                    device.scattering(3, 1) = scatteringval

                                    scatteringval.re = device.sParameters(counter, 8).real
                                    scatteringval.im = device.sParameters(counter, 8).imaginary
                                    device.scattering(3, 2) = scatteringval

                                    ' Column 9 is (3 - 1) * 3 + 3, so the ninth and last column
                                    ' read for a three-port lands in scattering(3, 3).
                                    scatteringval.re = device.sParameters(counter, 9).real
                                    scatteringval.im = device.sParameters(counter, 9).imaginary
                                    device.scattering(3, 3) = scatteringval

                                ' A four-port reads columns 1 to 16, and no column beyond 16 is
                                ' read.
                                Case DeviceClass.NumberOfPorts.FourPort
                                    ' For a four-port the stride is 4. Each group of four columns
                                    ' fills one row of scattering: 1 to 4, 5 to 8, 9 to 12 and 13
                                    ' to 16.
                                    scatteringval.re = device.sParameters(counter, 1).real
                                    scatteringval.im = device.sParameters(counter, 1).imaginary
                                    device.scattering(1, 1) = scatteringval

                                    scatteringval.re = device.sParameters(counter, 2).real
                                    scatteringval.im = device.sParameters(counter, 2).imaginary
                                    device.scattering(1, 2) = scatteringval

                                    scatteringval.re = device.sParameters(counter, 3).real
                                    scatteringval.im = device.sParameters(counter, 3).imaginary
                                    device.scattering(1, 3) = scatteringval

                                    scatteringval.re = device.sParameters(counter, 4).real
                                    scatteringval.im = device.sParameters(counter, 4).imaginary
                                    device.scattering(1, 4) = scatteringval

                                    ' Column 5 is (2 - 1) * 4 + 1, the first entry of row 2.
                                    scatteringval.re = device.sParameters(counter, 5).real
                                    scatteringval.im = device.sParameters(counter, 5).imaginary
                                    device.scattering(2, 1) = scatteringval

                                    scatteringval.re = device.sParameters(counter, 6).real
                                    scatteringval.im = device.sParameters(counter, 6).imaginary
                                    device.scattering(2, 2) = scatteringval

                                    scatteringval.re = device.sParameters(counter, 7).real
                                    scatteringval.im = device.sParameters(counter, 7).imaginary
                                    device.scattering(2, 3) = scatteringval

                                    ' Column 8 is (2 - 1) * 4 + 4, so it closes row 2 at
                                    ' scattering(2, 4).
                                    scatteringval.re = device.sParameters(counter, 8).real
                                    scatteringval.im = device.sParameters(counter, 8).imaginary
                                    device.scattering(2, 4) = scatteringval

                                    scatteringval.re = device.sParameters(counter, 9).real
                                    scatteringval.im = device.sParameters(counter, 9).imaginary
                                    device.scattering(3, 1) = scatteringval

                                    scatteringval.re = device.sParameters(counter, 10).real
                                    scatteringval.im = device.sParameters(counter, 10).imaginary
                                    device.scattering(3, 2) = scatteringval

                                    scatteringval.re = device.sParameters(counter, 11).real
                                    scatteringval.im = device.sParameters(counter, 11).imaginary
                                    device.scattering(3, 3) = scatteringval

                                    ' Column 12 is (3 - 1) * 4 + 4, which gives scattering(3, 4)
                                    ' and ends row 3.
                                    scatteringval.re = device.sParameters(counter, 12).real
                                    scatteringval.im = device.sParameters(counter, 12).imaginary
                                    device.scattering(3, 4) = scatteringval


                                    ' Row 4 begins at column 13, since (4 - 1) * 4 + 1 = 13.
                                    scatteringval.re = device.sParameters(counter, 13).real
                                    scatteringval.im = device.sParameters(counter, 13).imaginary
                                    device.scattering(4, 1) = scatteringval

                                    scatteringval.re = device.sParameters(counter, 14).real
                                    scatteringval.im = device.sParameters(counter, 14).imaginary
                                    device.scattering(4, 2) = scatteringval

                                    scatteringval.re = device.sParameters(counter, 15).real
                                    scatteringval.im = device.sParameters(counter, 15).imaginary
                                    device.scattering(4, 3) = scatteringval

                                    ' Column 16 is (4 - 1) * 4 + 4. It is the highest column this
                                    ' method reads for any port count.
                                    scatteringval.re = device.sParameters(counter, 16).real
                                    scatteringval.im = device.sParameters(counter, 16).imaginary
                                    device.scattering(4, 4) = scatteringval

                            End Select

                            ' This call sits between filling scattering for this counter and
                            ' reading ZParameters for the same counter. The first Select, this
                            ' call and the second Select run once per point, in that order.
                            device.CalculateZParameters()


                            'determine the number of ports to include 
                            Select Case device.noOfPorts
                                ' This Select branches on the same noOfPorts as the one above, and
                                ' nothing between them changes it, so both always take matching
                                ' cases. A port count outside the four listed cases matches
                                ' neither Select. In that case no scattering entry is set and
                                ' nothing is stored for that point, although CalculateZParameters
                                ' still runs.
                                Case DeviceClass.NumberOfPorts.OnePort
                                    ' device.scattering and device.ZParameters are indexed from 1,
                                    ' while the zParameters table is indexed from 0. So
                                    ' ZParameters(r, c) lands in sParameters(counter, r - 1, c -
                                    ' 1). Only element (0, 0) of each point is given a frequency
                                    ' here, copied from the mag field of column 0 of the source
                                    ' row.
                                    zParameters.sParameters(counter, 0, 0).frequency = device.sParameters(counter, 0).mag
                                    ' Real and imaginary parts are copied unchanged from the
                                    ' computed ZParameters entry. No scaling or conversion happens
                                    ' between the device and the output table here.
                                    zParameters.sParameters(counter, 0, 0).real = device.ZParameters(1, 1).re
                                    zParameters.sParameters(counter, 0, 0).imaginary = device.ZParameters(1, 1).im

                                    ' Magnitude and angle come from the computed Z value, not from
                                    ' the mag and ang of the source S entry.
                                    zParameters.sParameters(counter, 0, 0).mag = ChartUtilities.ComplexMagnitude(device.ZParameters(1, 1).re, device.ZParameters(1, 1).im)
                                    ' Both helpers are given the real part first and the imaginary
                                    ' part second, the same pair just stored into real and
                                    ' imaginary. If either of those stores is changed to read a
                                    ' different entry, the matching calls here must change with
                                    ' it, or an entry's two forms will disagree.
                                    zParameters.sParameters(counter, 0, 0).ang = ChartUtilities.ComplexPhaseDegrees(device.ZParameters(1, 1).re, device.ZParameters(1, 1).im)

                                ' A two-port fills the 2 by 2 block at indices 0 and 1. The first
                                ' group below sets real and imaginary for all four entries, and
                                ' the second sets mag and ang for the same four, in the same
                                ' order.
                                Case DeviceClass.NumberOfPorts.TwoPort
                                    ' The frequency is written once per point from row counter of
                                    ' the source. Output row counter therefore always carries the
                                    ' frequency of the same source row whose S entries produced
                                    ' its Z values.
                                    zParameters.sParameters(counter, 0, 0).frequency = device.sParameters(counter, 0).mag
                                    zParameters.sParameters(counter, 0, 0).real = device.ZParameters(1, 1).re
                                    zParameters.sParameters(counter, 0, 0).imaginary = device.ZParameters(1, 1).im


                                    ' Entries other than (0, 0) get no frequency of their own in
                                    ' this method.
                                    zParameters.sParameters(counter, 0, 1).real = device.ZParameters(1, 2).re
                                    ' ZParameters(1, 2) is stored at (0, 1), because one is taken
                                    ' off each index.
                                    zParameters.sParameters(counter, 0, 1).imaginary = device.ZParameters(1, 2).im


                                    ' ZParameters(2, 1) is stored at (1, 0). The first output
                                    ' index is the Z row and the second is the Z column, as in the
                                    ' source.
                                    zParameters.sParameters(counter, 1, 0).real = device.ZParameters(2, 1).re
                                    zParameters.sParameters(counter, 1, 0).imaginary = device.ZParameters(2, 1).im


                                    ' ZParameters(2, 2), the fourth and last two-port entry, is
                                    ' stored at (1, 1).
                                    zParameters.sParameters(counter, 1, 1).real = device.ZParameters(2, 2).re
                                    zParameters.sParameters(counter, 1, 1).imaginary = device.ZParameters(2, 2).im


                                    ' Magnitude and angle are filled in a second pass, but they
                                    ' read the same ZParameters entries as the real and imaginary
                                    ' values above. So each stored entry describes one complex
                                    ' value in two forms.
                                    zParameters.sParameters(counter, 0, 0).mag = ChartUtilities.ComplexMagnitude(device.ZParameters(1, 1).re, device.ZParameters(1, 1).im)
                                    ' Each mag and ang pair below matches the real and imaginary
                                    ' pair stored above at the same indices. The four pairs run in
                                    ' the same row-by-row order as the first group.
                                    zParameters.sParameters(counter, 0, 0).ang = ChartUtilities.ComplexPhaseDegrees(device.ZParameters(1, 1).re, device.ZParameters(1, 1).im)

                                    zParameters.sParameters(counter, 0, 1).mag = ChartUtilities.ComplexMagnitude(device.ZParameters(1, 2).re, device.ZParameters(1, 2).im)
                                    zParameters.sParameters(counter, 0, 1).ang = ChartUtilities.ComplexPhaseDegrees(device.ZParameters(1, 2).re, device.ZParameters(1, 2).im)

                                    zParameters.sParameters(counter, 1, 0).mag = ChartUtilities.ComplexMagnitude(device.ZParameters(2, 1).re, device.ZParameters(2, 1).im)
                                    zParameters.sParameters(counter, 1, 0).ang = ChartUtilities.ComplexPhaseDegrees(device.ZParameters(2, 1).re, device.ZParameters(2, 1).im)

                                    ' (1, 1) is the last pair. After it, a two-port point holds a
                                    ' frequency on (0, 0) and four entries that each have real,
                                    ' imaginary, mag and ang set.
                                    zParameters.sParameters(counter, 1, 1).mag = ChartUtilities.ComplexMagnitude(device.ZParameters(2, 2).re, device.ZParameters(2, 2).im)
                                    zParameters.sParameters(counter, 1, 1).ang = ChartUtilities.ComplexPhaseDegrees(device.ZParameters(2, 2).re, device.ZParameters(2, 2).im)

                                ' A three-port fills the 3 by 3 block at indices 0 to 2. Nine real
                                ' and imaginary pairs come first, then nine mag and ang pairs,
                                ' both in row-by-row order.
                                Case DeviceClass.NumberOfPorts.ThreePort
                                    ' As in the other cases, only (0, 0) receives the frequency of
                                    ' the point.
                                    zParameters.sParameters(counter, 0, 0).frequency = device.sParameters(counter, 0).mag
                                    zParameters.sParameters(counter, 0, 0).real = device.ZParameters(1, 1).re
                                    zParameters.sParameters(counter, 0, 0).imaginary = device.ZParameters(1, 1).im

                                    zParameters.sParameters(counter, 0, 1).real = device.ZParameters(1, 2).re
                                    zParameters.sParameters(counter, 0, 1).imaginary = device.ZParameters(1, 2).im

                                    ' ZParameters(1, 3) is stored at (0, 2), the last column of
                                    ' the first output row.
                                    zParameters.sParameters(counter, 0, 2).real = device.ZParameters(1, 3).re
                                    zParameters.sParameters(counter, 0, 2).imaginary = device.ZParameters(1, 3).im

                                    zParameters.sParameters(counter, 1, 0).real = device.ZParameters(2, 1).re
                                    zParameters.sParameters(counter, 1, 0).imaginary = device.ZParameters(2, 1).im

                                    zParameters.sParameters(counter, 1, 1).real = device.ZParameters(2, 2).re
                                    zParameters.sParameters(counter, 1, 1).imaginary = device.ZParameters(2, 2).im

                                    zParameters.sParameters(counter, 1, 2).real = device.ZParameters(2, 3).re
                                    zParameters.sParameters(counter, 1, 2).imaginary = device.ZParameters(2, 3).im

                                    ' ZParameters(3, 1) is stored at (2, 0), since one is taken
                                    ' off each index.
                                    zParameters.sParameters(counter, 2, 0).real = device.ZParameters(3, 1).re
                                    zParameters.sParameters(counter, 2, 0).imaginary = device.ZParameters(3, 1).im

                                    zParameters.sParameters(counter, 2, 1).real = device.ZParameters(3, 2).re
                                    zParameters.sParameters(counter, 2, 1).imaginary = device.ZParameters(3, 2).im

                                    ' ZParameters(3, 3), the ninth entry, is stored at (2, 2).
                                    ' That completes the real and imaginary values for a
                                    ' three-port.
                                    zParameters.sParameters(counter, 2, 2).real = device.ZParameters(3, 3).re
                                    zParameters.sParameters(counter, 2, 2).imaginary = device.ZParameters(3, 3).im

                                    ' This is the second group for the three-port. Each call pair
                                    ' reads the same ZParameters entry whose real and imaginary
                                    ' values were stored at these indices above.
                                    zParameters.sParameters(counter, 0, 0).mag = ChartUtilities.ComplexMagnitude(device.ZParameters(1, 1).re, device.ZParameters(1, 1).im)
                                    zParameters.sParameters(counter, 0, 0).ang = ChartUtilities.ComplexPhaseDegrees(device.ZParameters(1, 1).re, device.ZParameters(1, 1).im)

                                    zParameters.sParameters(counter, 0, 1).mag = ChartUtilities.ComplexMagnitude(device.ZParameters(1, 2).re, device.ZParameters(1, 2).im)
                                    zParameters.sParameters(counter, 0, 1).ang = ChartUtilities.ComplexPhaseDegrees(device.ZParameters(1, 2).re, device.ZParameters(1, 2).im)

                                    zParameters.sParameters(counter, 0, 2).mag = ChartUtilities.ComplexMagnitude(device.ZParameters(1, 3).re, device.ZParameters(1, 3).im)
                                    zParameters.sParameters(counter, 0, 2).ang = ChartUtilities.ComplexPhaseDegrees(device.ZParameters(1, 3).re, device.ZParameters(1, 3).im)

                                    zParameters.sParameters(counter, 1, 0).mag = ChartUtilities.ComplexMagnitude(device.ZParameters(2, 1).re, device.ZParameters(2, 1).im)
                                    zParameters.sParameters(counter, 1, 0).ang = ChartUtilities.ComplexPhaseDegrees(device.ZParameters(2, 1).re, device.ZParameters(2, 1).im)

                                    zParameters.sParameters(counter, 1, 1).mag = ChartUtilities.ComplexMagnitude(device.ZParameters(2, 2).re, device.ZParameters(2, 2).im)
                                    zParameters.sParameters(counter, 1, 1).ang = ChartUtilities.ComplexPhaseDegrees(device.ZParameters(2, 2).re, device.ZParameters(2, 2).im)

                                    ' Row 2 of the Z block, ZParameters(2, 3), goes to output row
                                    ' 1, column 2.
                                    zParameters.sParameters(counter, 1, 2).mag = ChartUtilities.ComplexMagnitude(device.ZParameters(2, 3).re, device.ZParameters(2, 3).im)
                                    zParameters.sParameters(counter, 1, 2).ang = ChartUtilities.ComplexPhaseDegrees(device.ZParameters(2, 3).re, device.ZParameters(2, 3).im)

                                    zParameters.sParameters(counter, 2, 0).mag = ChartUtilities.ComplexMagnitude(device.ZParameters(3, 1).re, device.ZParameters(3, 1).im)
                                    zParameters.sParameters(counter, 2, 0).ang = ChartUtilities.ComplexPhaseDegrees(device.ZParameters(3, 1).re, device.ZParameters(3, 1).im)

                                    zParameters.sParameters(counter, 2, 1).mag = ChartUtilities.ComplexMagnitude(device.ZParameters(3, 2).re, device.ZParameters(3, 2).im)
                                    zParameters.sParameters(counter, 2, 1).ang = ChartUtilities.ComplexPhaseDegrees(device.ZParameters(3, 2).re, device.ZParameters(3, 2).im)

                                    ' Entry (2, 2) closes the three-port point. Nothing with an
                                    ' index above 2 is written into the table for a three-port.
                                    zParameters.sParameters(counter, 2, 2).mag = ChartUtilities.ComplexMagnitude(device.ZParameters(3, 3).re, device.ZParameters(3, 3).im)
                                    zParameters.sParameters(counter, 2, 2).ang = ChartUtilities.ComplexPhaseDegrees(device.ZParameters(3, 3).re, device.ZParameters(3, 3).im)

                                ' A four-port fills the full 4 by 4 block at indices 0 to 3, the
                                ' largest block this method writes. Sixteen real and imaginary
                                ' pairs come first, then sixteen mag and ang pairs.
                                Case DeviceClass.NumberOfPorts.FourPort
                                    ' Only (0, 0) of the point takes a frequency, as in the
                                    ' smaller cases.
                                    zParameters.sParameters(counter, 0, 0).frequency = device.sParameters(counter, 0).mag

                                    zParameters.sParameters(counter, 0, 0).real = device.ZParameters(1, 1).re
                                    zParameters.sParameters(counter, 0, 0).imaginary = device.ZParameters(1, 1).im

                                    zParameters.sParameters(counter, 0, 1).real = device.ZParameters(1, 2).re
                                    zParameters.sParameters(counter, 0, 1).imaginary = device.ZParameters(1, 2).im

                                    zParameters.sParameters(counter, 0, 2).real = device.ZParameters(1, 3).re
                                    zParameters.sParameters(counter, 0, 2).imaginary = device.ZParameters(1, 3).im

                                    ' ZParameters(1, 4) is stored at (0, 3), which ends the first
                                    ' output row.
                                    zParameters.sParameters(counter, 0, 3).real = device.ZParameters(1, 4).re
                                    zParameters.sParameters(counter, 0, 3).imaginary = device.ZParameters(1, 4).im


                                    ' The second output row, index 1, takes Z row 2:
                                    ' ZParameters(2, c) goes to (1, c - 1) for c from 1 to 4.
                                    zParameters.sParameters(counter, 1, 0).real = device.ZParameters(2, 1).re
                                    zParameters.sParameters(counter, 1, 0).imaginary = device.ZParameters(2, 1).im

                                    zParameters.sParameters(counter, 1, 1).real = device.ZParameters(2, 2).re
                                    zParameters.sParameters(counter, 1, 1).imaginary = device.ZParameters(2, 2).im

                                    zParameters.sParameters(counter, 1, 2).real = device.ZParameters(2, 3).re
                                    zParameters.sParameters(counter, 1, 2).imaginary = device.ZParameters(2, 3).im

                                    zParameters.sParameters(counter, 1, 3).real = device.ZParameters(2, 4).re
                                    zParameters.sParameters(counter, 1, 3).imaginary = device.ZParameters(2, 4).im

                                    ' The third output row, index 2, takes Z row 3. For example,
                                    ' ZParameters(3, 1) goes to (2, 0).
                                    zParameters.sParameters(counter, 2, 0).real = device.ZParameters(3, 1).re
                                    zParameters.sParameters(counter, 2, 0).imaginary = device.ZParameters(3, 1).im

                                    zParameters.sParameters(counter, 2, 1).real = device.ZParameters(3, 2).re
                                    zParameters.sParameters(counter, 2, 1).imaginary = device.ZParameters(3, 2).im

                                    zParameters.sParameters(counter, 2, 2).real = device.ZParameters(3, 3).re
                                    zParameters.sParameters(counter, 2, 2).imaginary = device.ZParameters(3, 3).im

                                    zParameters.sParameters(counter, 2, 3).real = device.ZParameters(3, 4).re
                                    zParameters.sParameters(counter, 2, 3).imaginary = device.ZParameters(3, 4).im


                                    ' The fourth output row, index 3, takes Z row 4. For example,
                                    ' ZParameters(4, 1) goes to (3, 0).
                                    zParameters.sParameters(counter, 3, 0).real = device.ZParameters(4, 1).re
                                    zParameters.sParameters(counter, 3, 0).imaginary = device.ZParameters(4, 1).im

                                    zParameters.sParameters(counter, 3, 1).real = device.ZParameters(4, 2).re
                                    zParameters.sParameters(counter, 3, 1).imaginary = device.ZParameters(4, 2).im

                                    zParameters.sParameters(counter, 3, 2).real = device.ZParameters(4, 3).re
                                    zParameters.sParameters(counter, 3, 2).imaginary = device.ZParameters(4, 3).im

                                    ' ZParameters(4, 4), the sixteenth and last entry, is stored
                                    ' at (3, 3).
                                    zParameters.sParameters(counter, 3, 3).real = device.ZParameters(4, 4).re
                                    zParameters.sParameters(counter, 3, 3).imaginary = device.ZParameters(4, 4).im

                                    ' This is the second group for the four-port. The row-by-row
                                    ' order and index mapping match the first group, so each
                                    ' output entry's mag and ang come from the same Z value as its
                                    ' real and imaginary parts.
                                    zParameters.sParameters(counter, 0, 0).mag = ChartUtilities.ComplexMagnitude(device.ZParameters(1, 1).re, device.ZParameters(1, 1).im)
                                    zParameters.sParameters(counter, 0, 0).ang = ChartUtilities.ComplexPhaseDegrees(device.ZParameters(1, 1).re, device.ZParameters(1, 1).im)

                                    zParameters.sParameters(counter, 0, 1).mag = ChartUtilities.ComplexMagnitude(device.ZParameters(1, 2).re, device.ZParameters(1, 2).im)
                                    zParameters.sParameters(counter, 0, 1).ang = ChartUtilities.ComplexPhaseDegrees(device.ZParameters(1, 2).re, device.ZParameters(1, 2).im)

                                    zParameters.sParameters(counter, 0, 2).mag = ChartUtilities.ComplexMagnitude(device.ZParameters(1, 3).re, device.ZParameters(1, 3).im)
                                    zParameters.sParameters(counter, 0, 2).ang = ChartUtilities.ComplexPhaseDegrees(device.ZParameters(1, 3).re, device.ZParameters(1, 3).im)

                                    zParameters.sParameters(counter, 0, 3).mag = ChartUtilities.ComplexMagnitude(device.ZParameters(1, 4).re, device.ZParameters(1, 4).im)
                                    zParameters.sParameters(counter, 0, 3).ang = ChartUtilities.ComplexPhaseDegrees(device.ZParameters(1, 4).re, device.ZParameters(1, 4).im)


                                    ' Output row 1 again takes Z row 2, now for magnitude and
                                    ' angle.
                                    zParameters.sParameters(counter, 1, 0).mag = ChartUtilities.ComplexMagnitude(device.ZParameters(2, 1).re, device.ZParameters(2, 1).im)
                                    zParameters.sParameters(counter, 1, 0).ang = ChartUtilities.ComplexPhaseDegrees(device.ZParameters(2, 1).re, device.ZParameters(2, 1).im)

                                    zParameters.sParameters(counter, 1, 1).mag = ChartUtilities.ComplexMagnitude(device.ZParameters(2, 2).re, device.ZParameters(2, 2).im)
                                    zParameters.sParameters(counter, 1, 1).ang = ChartUtilities.ComplexPhaseDegrees(device.ZParameters(2, 2).re, device.ZParameters(2, 2).im)

                                    zParameters.sParameters(counter, 1, 2).mag = ChartUtilities.ComplexMagnitude(device.ZParameters(2, 3).re, device.ZParameters(2, 3).im)
                                    zParameters.sParameters(counter, 1, 2).ang = ChartUtilities.ComplexPhaseDegrees(device.ZParameters(2, 3).re, device.ZParameters(2, 3).im)

                                    zParameters.sParameters(counter, 1, 3).mag = ChartUtilities.ComplexMagnitude(device.ZParameters(2, 4).re, device.ZParameters(2, 4).im)
                                    zParameters.sParameters(counter, 1, 3).ang = ChartUtilities.ComplexPhaseDegrees(device.ZParameters(2, 4).re, device.ZParameters(2, 4).im)

                                    ' Output row 2 again takes Z row 3.
                                    zParameters.sParameters(counter, 2, 0).mag = ChartUtilities.ComplexMagnitude(device.ZParameters(3, 1).re, device.ZParameters(3, 1).im)
                                    zParameters.sParameters(counter, 2, 0).ang = ChartUtilities.ComplexPhaseDegrees(device.ZParameters(3, 1).re, device.ZParameters(3, 1).im)

                                    zParameters.sParameters(counter, 2, 1).mag = ChartUtilities.ComplexMagnitude(device.ZParameters(3, 2).re, device.ZParameters(3, 2).im)
                                    zParameters.sParameters(counter, 2, 1).ang = ChartUtilities.ComplexPhaseDegrees(device.ZParameters(3, 2).re, device.ZParameters(3, 2).im)

                                    zParameters.sParameters(counter, 2, 2).mag = ChartUtilities.ComplexMagnitude(device.ZParameters(3, 3).re, device.ZParameters(3, 3).im)
                                    zParameters.sParameters(counter, 2, 2).ang = ChartUtilities.ComplexPhaseDegrees(device.ZParameters(3, 3).re, device.ZParameters(3, 3).im)

                                    zParameters.sParameters(counter, 2, 3).mag = ChartUtilities.ComplexMagnitude(device.ZParameters(3, 4).re, device.ZParameters(3, 4).im)
                                    zParameters.sParameters(counter, 2, 3).ang = ChartUtilities.ComplexPhaseDegrees(device.ZParameters(3, 4).re, device.ZParameters(3, 4).im)


                                    ' Output row 3, the last, again takes Z row 4, as in the first
                                    ' group.
                                    zParameters.sParameters(counter, 3, 0).mag = ChartUtilities.ComplexMagnitude(device.ZParameters(4, 1).re, device.ZParameters(4, 1).im)
                                    zParameters.sParameters(counter, 3, 0).ang = ChartUtilities.ComplexPhaseDegrees(device.ZParameters(4, 1).re, device.ZParameters(4, 1).im)

                                    zParameters.sParameters(counter, 3, 1).mag = ChartUtilities.ComplexMagnitude(device.ZParameters(4, 2).re, device.ZParameters(4, 2).im)
                                    zParameters.sParameters(counter, 3, 1).ang = ChartUtilities.ComplexPhaseDegrees(device.ZParameters(4, 2).re, device.ZParameters(4, 2).im)

                                    zParameters.sParameters(counter, 3, 2).mag = ChartUtilities.ComplexMagnitude(device.ZParameters(4, 3).re, device.ZParameters(4, 3).im)
                                    zParameters.sParameters(counter, 3, 2).ang = ChartUtilities.ComplexPhaseDegrees(device.ZParameters(4, 3).re, device.ZParameters(4, 3).im)

                                    ' This is the last store for a point. When this Select ends,
                                    ' the loop moves to the next counter, and rows already written
                                    ' for earlier points are not touched again before the whole
                                    ' table goes to the writer.
                                    zParameters.sParameters(counter, 3, 3).mag = ChartUtilities.ComplexMagnitude(device.ZParameters(4, 4).re, device.ZParameters(4, 4).im)
                                    zParameters.sParameters(counter, 3, 3).ang = ChartUtilities.ComplexPhaseDegrees(device.ZParameters(4, 4).re, device.ZParameters(4, 4).im)

                            End Select


                        Next

                        'Write the Z parameter file
                        exportSeparator = Chr(9)
                        ' exportSeparator is set to a tab just above and is not restored here, so
                        ' it is still a tab after this method returns.
                        GerberWriter.WriteSParameterCsv(sw, zParameters, SaveFileDialog1.FileName, "Selrorio")

                        Finally
                        'Close the stream writer
                        If sw IsNot Nothing Then sw.Close()

                        'Close the file stream
                        fs.Close()
                        End Try
                    End If
                End If
            Next
        Catch ex As Exception
            ' An exception from any device ends the whole loop, so devices after the failing one
            ' get no dialog. Files already written for earlier devices stay on disk. This message
            ' box is the only report of the failure.
            ChartUtilities.ShowErrorMessage("In converting devices to Z-Parameters", ex)
        End Try

    End Sub

#End Region

#End Region

End Class
End Namespace
