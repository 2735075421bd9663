Imports System.IO
Imports PartLayout

Namespace Selrorio
Partial Public Class Frmmain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Handles the device-to-Y-parameters menu item. For each device in the current part it asks
    ''' for a file name, converts the stored scattering data to Y parameters one frequency point at
    ''' a time, and writes the result as CSV. One dialog is shown per device, so a part with three
    ''' devices prompts three times.
    ''' </summary>
    Private Sub ExportSParameters3(ByVal sender As Object, ByVal e As System.EventArgs) Handles DeviceToYParametersToolStripMenuItem.Click
        ' Everything below runs inside this single Try, and the Using blocks sit within it. If a
        ' conversion or a write throws, the writer and the file stream are disposed before the
        ' Catch shows its message. A file already created for that device stays on disk with
        ' whatever text had been written to it.
        Try
            ' The device being exported is held in the form-level field device, not in a local, so
            ' its value remains set after the handler finishes.
            For counter As Integer = 0 To currentpartObject.multipleDevice.deviceArray.Count - 1
                ' The loop's upper bound, deviceArray.Count - 1, is computed once when the For
                ' starts. With an empty array it is -1, so the body never runs, no dialog appears
                ' and nothing is written. Because device is a field, each slot read replaces what
                ' it held before. That includes being set to Nothing by an empty slot just before
                ' that slot is skipped.
                device = currentpartObject.multipleDevice.deviceArray(counter)
                ' Empty slots in deviceArray are skipped without a prompt.
                If device Is Nothing Then Continue For

                ' sfd1 refers to the form's own SaveFileDialog1, so settings made here persist
                ' between devices and between clicks.
                Dim sfd1 As SaveFileDialog = SaveFileDialog1
                ' The title is looked up from the resource table by number on every pass, and it
                ' is the same text for every device. The prompts differ only in the order they
                ' appear.
                sfd1.Title = ResourceStrings.GetString(38554)
                ' Clearing the name means each device's prompt starts empty rather than showing
                ' the previous device's file.
                sfd1.FileName = ""

                ' ShowDialog is modal. The loop waits here until the user closes the dialog, and
                ' only then converts this device or moves on to the next one.
                Dim result As DialogResult = sfd1.ShowDialog()
                ' Cancelling skips only this device. The loop still prompts for the remaining
                ' devices.
                If Not (result = Windows.Forms.DialogResult.OK) Then Continue For

                ' The resource string is appended to the name the dialog returned, so the file
                ' created is not exactly the chosen name. FileMode.Create replaces an existing
                ' file with that name.
                Using fsExport As New IO.FileStream(sfd1.FileName & ResourceStrings.GetString(7761), FileMode.Create, FileAccess.Write)
                ' The writer wraps fsExport with the default StreamWriter encoding, UTF-8. All CSV
                ' text for one device passes through this single writer, and each device gets a
                ' fresh writer and stream.
                Using swExport As New IO.StreamWriter(fsExport)

                Dim index As Integer
                ' buffer is declared without New and reused for every matrix element. Its re and
                ' im are both set immediately before each assignment into scattering.
                Dim buffer As ComplexNumbersModule.ComplexNumber
                ' spData is sized from the device before the loop, and one instance serves all of
                ' this device's points. The second argument is half of noOfSParameters, and in VB
                ' the / operator performs floating-point division.
                Dim spData As New SParameterDataClass(device.noOfPoints, device.noOfSParameters / 2)

                ' The point index runs from 0 through device.noOfPoints inclusive. The same index
                ' addresses device.sParameters and spData.
                For index = 0 To device.noOfPoints
                    ' Column k of sParameters maps to scattering in row-major order, with k = (row
                    ' - 1) * ports + col. For example, in a three-port device column 6 is (2 - 1)
                    ' * 3 + 3, which goes to scattering(2, 3). Column 0 is not part of the matrix.
                    Select Case device.noOfPorts
                        ' One port has a single column: (1 - 1) * 1 + 1 = 1. Only scattering(1, 1)
                        ' is filled.
                        Case DeviceClass.NumberOfPorts.OnePort
                            ' Only the real and imaginary fields of columns 1 onward are read as
                            ' input. Their mag and ang fields play no part in the conversion.
                            buffer.re = device.sParameters(index, 1).real
                            buffer.im = device.sParameters(index, 1).imaginary
                            ' scattering belongs to device, so it is overwritten in place for
                            ' every point. After this Select it holds only the current point's
                            ' input.
                            device.scattering(1, 1) = buffer
                        ' Two ports use columns 1 to 4. Column 3 gives (2 - 1) * 2 + 1 = 3, so it
                        ' goes to scattering(2, 1), and column 4 goes to scattering(2, 2).
                        Case DeviceClass.NumberOfPorts.TwoPort
                            buffer.re = device.sParameters(index, 1).real
                            buffer.im = device.sParameters(index, 1).imaginary
                            device.scattering(1, 1) = buffer
                            buffer.re = device.sParameters(index, 2).real
                            buffer.im = device.sParameters(index, 2).imaginary
                            device.scattering(1, 2) = buffer
                            buffer.re = device.sParameters(index, 3).real
                            buffer.im = device.sParameters(index, 3).imaginary
                            device.scattering(2, 1) = buffer
                            buffer.re = device.sParameters(index, 4).real
                            buffer.im = device.sParameters(index, 4).imaginary
                            device.scattering(2, 2) = buffer
                        ' Three ports use the nine columns 1 to 9. Row 1 of scattering is filled
                        ' first, then rows 2 and 3.
                        Case DeviceClass.NumberOfPorts.ThreePort
                            buffer.re = device.sParameters(index, 1).real
                            buffer.im = device.sParameters(index, 1).imaginary
                            device.scattering(1, 1) = buffer
                            buffer.re = device.sParameters(index, 2).real
                            buffer.im = device.sParameters(index, 2).imaginary
                            device.scattering(1, 2) = buffer
                            buffer.re = device.sParameters(index, 3).real
                            buffer.im = device.sParameters(index, 3).imaginary
                            device.scattering(1, 3) = buffer
                            buffer.re = device.sParameters(index, 4).real
                            buffer.im = device.sParameters(index, 4).imaginary
                            device.scattering(2, 1) = buffer
                            buffer.re = device.sParameters(index, 5).real
                            buffer.im = device.sParameters(index, 5).imaginary
                            device.scattering(2, 2) = buffer
                            buffer.re = device.sParameters(index, 6).real
                            buffer.im = device.sParameters(index, 6).imaginary
                            device.scattering(2, 3) = buffer
                            buffer.re = device.sParameters(index, 7).real
                            buffer.im = device.sParameters(index, 7).imaginary
                            device.scattering(3, 1) = buffer
                            buffer.re = device.sParameters(index, 8).real
                            buffer.im = device.sParameters(index, 8).imaginary
                            device.scattering(3, 2) = buffer
                            buffer.re = device.sParameters(index, 9).real
                            buffer.im = device.sParameters(index, 9).imaginary
                            device.scattering(3, 3) = buffer
                        ' Four ports use the sixteen columns 1 to 16. Column 10 gives (3 - 1) * 4
                        ' + 2 = 10, so it lands in scattering(3, 2).
                        Case DeviceClass.NumberOfPorts.FourPort
                            buffer.re = device.sParameters(index, 1).real
                            buffer.im = device.sParameters(index, 1).imaginary
                            device.scattering(1, 1) = buffer
                            buffer.re = device.sParameters(index, 2).real
                            buffer.im = device.sParameters(index, 2).imaginary
                            device.scattering(1, 2) = buffer
                            buffer.re = device.sParameters(index, 3).real
                            buffer.im = device.sParameters(index, 3).imaginary
                            device.scattering(1, 3) = buffer
                            buffer.re = device.sParameters(index, 4).real
                            buffer.im = device.sParameters(index, 4).imaginary
                            ' Column 4 closes the first row: (1 - 1) * 4 + 4 = 4 gives
                            ' scattering(1, 4).
                            device.scattering(1, 4) = buffer
                            buffer.re = device.sParameters(index, 5).real
                            buffer.im = device.sParameters(index, 5).imaginary
                            device.scattering(2, 1) = buffer
                            buffer.re = device.sParameters(index, 6).real
                            buffer.im = device.sParameters(index, 6).imaginary
                            device.scattering(2, 2) = buffer
                            buffer.re = device.sParameters(index, 7).real
                            buffer.im = device.sParameters(index, 7).imaginary
                            device.scattering(2, 3) = buffer
                            buffer.re = device.sParameters(index, 8).real
                            buffer.im = device.sParameters(index, 8).imaginary
                            device.scattering(2, 4) = buffer
                            buffer.re = device.sParameters(index, 9).real
                            buffer.im = device.sParameters(index, 9).imaginary
                            ' Column 9 opens the third row: (3 - 1) * 4 + 1 = 9 gives
                            ' scattering(3, 1).
                            device.scattering(3, 1) = buffer
                            buffer.re = device.sParameters(index, 10).real
                            buffer.im = device.sParameters(index, 10).imaginary
                            device.scattering(3, 2) = buffer
                            buffer.re = device.sParameters(index, 11).real
                            buffer.im = device.sParameters(index, 11).imaginary
                            device.scattering(3, 3) = buffer
                            buffer.re = device.sParameters(index, 12).real
                            buffer.im = device.sParameters(index, 12).imaginary
                            device.scattering(3, 4) = buffer
                            buffer.re = device.sParameters(index, 13).real
                            buffer.im = device.sParameters(index, 13).imaginary
                            device.scattering(4, 1) = buffer
                            buffer.re = device.sParameters(index, 14).real
                            buffer.im = device.sParameters(index, 14).imaginary
                            device.scattering(4, 2) = buffer
                            buffer.re = device.sParameters(index, 15).real
                            buffer.im = device.sParameters(index, 15).imaginary
                            device.scattering(4, 3) = buffer
                            buffer.re = device.sParameters(index, 16).real
                            buffer.im = device.sParameters(index, 16).imaginary
                            ' The last column, 16, is (4 - 1) * 4 + 4, the bottom-right element.
                            ' All sixteen elements are written for each four-port point before the
                            ' conversion runs.
                            device.scattering(4, 4) = buffer
                        ' For any other port count, neither scattering nor spData is touched for
                        ' this point.
                        Case Else

                    End Select
                    ' This call must come after scattering has been filled for this point, because
                    ' the device(row, col) reads below take its output. With no reload in between,
                    ' the conversion would run again on the previous point's matrix.
                    device.CalculateYParameters()
                    ' The device is indexed from 1 and spData from 0, so device(r, c) lands in
                    ' spData(index, r - 1, c - 1). For example, device(2, 1) is stored in
                    ' spData(index, 1, 0).
                    Select Case device.noOfPorts
                        ' The one-port branch writes a single cell, (0, 0), with its frequency and
                        ' its rectangular and polar parts. spData therefore holds one value per
                        ' point for such a device.
                        Case DeviceClass.NumberOfPorts.OnePort
                            ' Column 0 of sParameters carries the frequency in its mag field. Only
                            ' cell (0, 0) of each point receives it.
                            spData.sParameters(index, 0, 0).frequency = device.sParameters(index, 0).mag
                            ' The result is read through device(1, 1), the device's default
                            ' indexed property, while the input went into device.scattering. Input
                            ' and output are reached through different members of the same object.
                            spData.sParameters(index, 0, 0).real = device(1, 1).re
                            spData.sParameters(index, 0, 0).imaginary = device(1, 1).im
                            spData.sParameters(index, 0, 0).mag = ChartUtilities.ComplexMagnitude(device(1, 1).re, device(1, 1).im)
                            spData.sParameters(index, 0, 0).ang = ChartUtilities.ComplexPhaseDegrees(device(1, 1).re, device(1, 1).im)
                        ' Two ports fill four cells, with the rectangular parts of all of them
                        ' first and then magnitude and angle. The order doesn't change the result,
                        ' since every value is read from device and not from spData.
                        Case DeviceClass.NumberOfPorts.TwoPort
                            ' Frequency is copied from column 0 of the input row with the same
                            ' index. Each output point keeps the frequency of the input row it was
                            ' computed from.
                            spData.sParameters(index, 0, 0).frequency = device.sParameters(index, 0).mag
                            spData.sParameters(index, 0, 0).real = device(1, 1).re
                            spData.sParameters(index, 0, 0).imaginary = device(1, 1).im
                            ' spData column 1 receives device column 2, following the shift of
                            ' both indices down by one.
                            spData.sParameters(index, 0, 1).real = device(1, 2).re
                            spData.sParameters(index, 0, 1).imaginary = device(1, 2).im

                            ' Row 1 of spData holds the device's second row, so device(2, 2) ends
                            ' up in spData(index, 1, 1).
                            spData.sParameters(index, 1, 0).real = device(2, 1).re
                            spData.sParameters(index, 1, 0).imaginary = device(2, 1).im
                            ' With this line all four two-port cells have their rectangular parts.
                            spData.sParameters(index, 1, 1).real = device(2, 2).re
                            spData.sParameters(index, 1, 1).imaginary = device(2, 2).im

                            ' Magnitude and angle are taken from the same Y values stored just
                            ' above. The angle is in degrees, so each cell holds both the
                            ' rectangular and the polar form.
                            spData.sParameters(index, 0, 0).mag = ChartUtilities.ComplexMagnitude(device(1, 1).re, device(1, 1).im)
                            spData.sParameters(index, 0, 0).ang = ChartUtilities.ComplexPhaseDegrees(device(1, 1).re, device(1, 1).im)
                            ' The off-diagonal cell (0, 1) gets its own magnitude and angle. Cell
                            ' (1, 0) is computed separately below from device(2, 1) rather than
                            ' copied from this one.
                            spData.sParameters(index, 0, 1).mag = ChartUtilities.ComplexMagnitude(device(1, 2).re, device(1, 2).im)
                            spData.sParameters(index, 0, 1).ang = ChartUtilities.ComplexPhaseDegrees(device(1, 2).re, device(1, 2).im)

                            spData.sParameters(index, 1, 0).mag = ChartUtilities.ComplexMagnitude(device(2, 1).re, device(2, 1).im)
                            spData.sParameters(index, 1, 0).ang = ChartUtilities.ComplexPhaseDegrees(device(2, 1).re, device(2, 1).im)
                            spData.sParameters(index, 1, 1).mag = ChartUtilities.ComplexMagnitude(device(2, 2).re, device(2, 2).im)
                            ' After this line the two-port point is complete, and nothing else in
                            ' spData is written for it.
                            spData.sParameters(index, 1, 1).ang = ChartUtilities.ComplexPhaseDegrees(device(2, 2).re, device(2, 2).im)

                        ' Three ports fill nine cells. As with two ports, every rectangular part
                        ' is stored before any polar part.
                        Case DeviceClass.NumberOfPorts.ThreePort
                            spData.sParameters(index, 0, 0).frequency = device.sParameters(index, 0).mag
                            spData.sParameters(index, 0, 0).real = device(1, 1).re
                            spData.sParameters(index, 0, 0).imaginary = device(1, 1).im
                            spData.sParameters(index, 0, 1).real = device(1, 2).re
                            spData.sParameters(index, 0, 1).imaginary = device(1, 2).im
                            ' Column 2 is the last spData column for three ports and takes device
                            ' column 3.
                            spData.sParameters(index, 0, 2).real = device(1, 3).re
                            spData.sParameters(index, 0, 2).imaginary = device(1, 3).im

                            spData.sParameters(index, 1, 0).real = device(2, 1).re
                            spData.sParameters(index, 1, 0).imaginary = device(2, 1).im
                            spData.sParameters(index, 1, 1).real = device(2, 2).re
                            spData.sParameters(index, 1, 1).imaginary = device(2, 2).im
                            spData.sParameters(index, 1, 2).real = device(2, 3).re
                            spData.sParameters(index, 1, 2).imaginary = device(2, 3).im

                            ' Row 2 of spData is the device's third row: device(3, 2) is stored in
                            ' spData(index, 2, 1).
                            spData.sParameters(index, 2, 0).real = device(3, 1).re
                            spData.sParameters(index, 2, 0).imaginary = device(3, 1).im
                            spData.sParameters(index, 2, 1).real = device(3, 2).re
                            spData.sParameters(index, 2, 1).imaginary = device(3, 2).im
                            spData.sParameters(index, 2, 2).real = device(3, 3).re
                            spData.sParameters(index, 2, 2).imaginary = device(3, 3).im

                            ' The polar block walks the same nine cells in the same row-major
                            ' order as the rectangular block above.
                            spData.sParameters(index, 0, 0).mag = ChartUtilities.ComplexMagnitude(device(1, 1).re, device(1, 1).im)
                            spData.sParameters(index, 0, 0).ang = ChartUtilities.ComplexPhaseDegrees(device(1, 1).re, device(1, 1).im)
                            spData.sParameters(index, 0, 1).mag = ChartUtilities.ComplexMagnitude(device(1, 2).re, device(1, 2).im)
                            spData.sParameters(index, 0, 1).ang = ChartUtilities.ComplexPhaseDegrees(device(1, 2).re, device(1, 2).im)
                            spData.sParameters(index, 0, 2).mag = ChartUtilities.ComplexMagnitude(device(1, 3).re, device(1, 3).im)
                            spData.sParameters(index, 0, 2).ang = ChartUtilities.ComplexPhaseDegrees(device(1, 3).re, device(1, 3).im)

                            spData.sParameters(index, 1, 0).mag = ChartUtilities.ComplexMagnitude(device(2, 1).re, device(2, 1).im)
                            spData.sParameters(index, 1, 0).ang = ChartUtilities.ComplexPhaseDegrees(device(2, 1).re, device(2, 1).im)
                            spData.sParameters(index, 1, 1).mag = ChartUtilities.ComplexMagnitude(device(2, 2).re, device(2, 2).im)
                            spData.sParameters(index, 1, 1).ang = ChartUtilities.ComplexPhaseDegrees(device(2, 2).re, device(2, 2).im)
                            spData.sParameters(index, 1, 2).mag = ChartUtilities.ComplexMagnitude(device(2, 3).re, device(2, 3).im)
                            spData.sParameters(index, 1, 2).ang = ChartUtilities.ComplexPhaseDegrees(device(2, 3).re, device(2, 3).im)

                            spData.sParameters(index, 2, 0).mag = ChartUtilities.ComplexMagnitude(device(3, 1).re, device(3, 1).im)
                            spData.sParameters(index, 2, 0).ang = ChartUtilities.ComplexPhaseDegrees(device(3, 1).re, device(3, 1).im)
                            spData.sParameters(index, 2, 1).mag = ChartUtilities.ComplexMagnitude(device(3, 2).re, device(3, 2).im)
                            spData.sParameters(index, 2, 1).ang = ChartUtilities.ComplexPhaseDegrees(device(3, 2).re, device(3, 2).im)
                            ' Cell (2, 2), the last of the nine, completes the three-port point,
                            ' and the loop then moves to the next index.
                            spData.sParameters(index, 2, 2).mag = ChartUtilities.ComplexMagnitude(device(3, 3).re, device(3, 3).im)
                            spData.sParameters(index, 2, 2).ang = ChartUtilities.ComplexPhaseDegrees(device(3, 3).re, device(3, 3).im)

                        ' Four ports fill sixteen cells, each with real, imaginary, magnitude and
                        ' angle. Each point stores 64 numbers plus the single frequency in cell
                        ' (0, 0).
                        Case DeviceClass.NumberOfPorts.FourPort
                            spData.sParameters(index, 0, 0).frequency = device.sParameters(index, 0).mag
                            spData.sParameters(index, 0, 0).real = device(1, 1).re
                            spData.sParameters(index, 0, 0).imaginary = device(1, 1).im
                            spData.sParameters(index, 0, 1).real = device(1, 2).re
                            spData.sParameters(index, 0, 1).imaginary = device(1, 2).im
                            spData.sParameters(index, 0, 2).real = device(1, 3).re
                            spData.sParameters(index, 0, 2).imaginary = device(1, 3).im
                            ' spData column 3 is the highest column used, and it takes device
                            ' column 4.
                            spData.sParameters(index, 0, 3).real = device(1, 4).re
                            spData.sParameters(index, 0, 3).imaginary = device(1, 4).im

                            spData.sParameters(index, 1, 0).real = device(2, 1).re
                            spData.sParameters(index, 1, 0).imaginary = device(2, 1).im
                            spData.sParameters(index, 1, 1).real = device(2, 2).re
                            spData.sParameters(index, 1, 1).imaginary = device(2, 2).im
                            spData.sParameters(index, 1, 2).real = device(2, 3).re
                            spData.sParameters(index, 1, 2).imaginary = device(2, 3).im
                            ' device(2, 4) goes to spData(index, 1, 3), with the row and the
                            ' column each one lower.
                            spData.sParameters(index, 1, 3).real = device(2, 4).re
                            spData.sParameters(index, 1, 3).imaginary = device(2, 4).im

                            spData.sParameters(index, 2, 0).real = device(3, 1).re
                            spData.sParameters(index, 2, 0).imaginary = device(3, 1).im
                            spData.sParameters(index, 2, 1).real = device(3, 2).re
                            spData.sParameters(index, 2, 1).imaginary = device(3, 2).im
                            spData.sParameters(index, 2, 2).real = device(3, 3).re
                            spData.sParameters(index, 2, 2).imaginary = device(3, 3).im
                            spData.sParameters(index, 2, 3).real = device(3, 4).re
                            spData.sParameters(index, 2, 3).imaginary = device(3, 4).im

                            ' Row 3 of spData holds the device's fourth row, so device(4, 1) goes
                            ' to spData(index, 3, 0).
                            spData.sParameters(index, 3, 0).real = device(4, 1).re
                            spData.sParameters(index, 3, 0).imaginary = device(4, 1).im
                            spData.sParameters(index, 3, 1).real = device(4, 2).re
                            spData.sParameters(index, 3, 1).imaginary = device(4, 2).im
                            spData.sParameters(index, 3, 2).real = device(4, 3).re
                            spData.sParameters(index, 3, 2).imaginary = device(4, 3).im
                            spData.sParameters(index, 3, 3).real = device(4, 4).re
                            spData.sParameters(index, 3, 3).imaginary = device(4, 4).im

                            ' As in the smaller cases, the polar parts follow in the same
                            ' row-major order once every rectangular part has been stored.
                            spData.sParameters(index, 0, 0).mag = ChartUtilities.ComplexMagnitude(device(1, 1).re, device(1, 1).im)
                            spData.sParameters(index, 0, 0).ang = ChartUtilities.ComplexPhaseDegrees(device(1, 1).re, device(1, 1).im)
                            spData.sParameters(index, 0, 1).mag = ChartUtilities.ComplexMagnitude(device(1, 2).re, device(1, 2).im)
                            spData.sParameters(index, 0, 1).ang = ChartUtilities.ComplexPhaseDegrees(device(1, 2).re, device(1, 2).im)
                            spData.sParameters(index, 0, 2).mag = ChartUtilities.ComplexMagnitude(device(1, 3).re, device(1, 3).im)
                            spData.sParameters(index, 0, 2).ang = ChartUtilities.ComplexPhaseDegrees(device(1, 3).re, device(1, 3).im)
                            spData.sParameters(index, 0, 3).mag = ChartUtilities.ComplexMagnitude(device(1, 4).re, device(1, 4).im)
                            spData.sParameters(index, 0, 3).ang = ChartUtilities.ComplexPhaseDegrees(device(1, 4).re, device(1, 4).im)

                            spData.sParameters(index, 1, 0).mag = ChartUtilities.ComplexMagnitude(device(2, 1).re, device(2, 1).im)
                            spData.sParameters(index, 1, 0).ang = ChartUtilities.ComplexPhaseDegrees(device(2, 1).re, device(2, 1).im)
                            spData.sParameters(index, 1, 1).mag = ChartUtilities.ComplexMagnitude(device(2, 2).re, device(2, 2).im)
                            spData.sParameters(index, 1, 1).ang = ChartUtilities.ComplexPhaseDegrees(device(2, 2).re, device(2, 2).im)
                            spData.sParameters(index, 1, 2).mag = ChartUtilities.ComplexMagnitude(device(2, 3).re, device(2, 3).im)
                            spData.sParameters(index, 1, 2).ang = ChartUtilities.ComplexPhaseDegrees(device(2, 3).re, device(2, 3).im)
                            spData.sParameters(index, 1, 3).mag = ChartUtilities.ComplexMagnitude(device(2, 4).re, device(2, 4).im)
                            spData.sParameters(index, 1, 3).ang = ChartUtilities.ComplexPhaseDegrees(device(2, 4).re, device(2, 4).im)

                            spData.sParameters(index, 2, 0).mag = ChartUtilities.ComplexMagnitude(device(3, 1).re, device(3, 1).im)
                            spData.sParameters(index, 2, 0).ang = ChartUtilities.ComplexPhaseDegrees(device(3, 1).re, device(3, 1).im)
                            spData.sParameters(index, 2, 1).mag = ChartUtilities.ComplexMagnitude(device(3, 2).re, device(3, 2).im)
                            spData.sParameters(index, 2, 1).ang = ChartUtilities.ComplexPhaseDegrees(device(3, 2).re, device(3, 2).im)
                            spData.sParameters(index, 2, 2).mag = ChartUtilities.ComplexMagnitude(device(3, 3).re, device(3, 3).im)
                            spData.sParameters(index, 2, 2).ang = ChartUtilities.ComplexPhaseDegrees(device(3, 3).re, device(3, 3).im)
                            spData.sParameters(index, 2, 3).mag = ChartUtilities.ComplexMagnitude(device(3, 4).re, device(3, 4).im)
                            spData.sParameters(index, 2, 3).ang = ChartUtilities.ComplexPhaseDegrees(device(3, 4).re, device(3, 4).im)

                            ' The fourth device row supplies the polar values for spData row 3.
                            spData.sParameters(index, 3, 0).mag = ChartUtilities.ComplexMagnitude(device(4, 1).re, device(4, 1).im)
                            spData.sParameters(index, 3, 0).ang = ChartUtilities.ComplexPhaseDegrees(device(4, 1).re, device(4, 1).im)
                            spData.sParameters(index, 3, 1).mag = ChartUtilities.ComplexMagnitude(device(4, 2).re, device(4, 2).im)
                            spData.sParameters(index, 3, 1).ang = ChartUtilities.ComplexPhaseDegrees(device(4, 2).re, device(4, 2).im)
                            spData.sParameters(index, 3, 2).mag = ChartUtilities.ComplexMagnitude(device(4, 3).re, device(4, 3).im)
                            spData.sParameters(index, 3, 2).ang = ChartUtilities.ComplexPhaseDegrees(device(4, 3).re, device(4, 3).im)
                            ' Cell (3, 3), from device(4, 4), is the last write for a four-port
                            ' point. The next pass of the index loop refills scattering before
                            ' converting again.
                            spData.sParameters(index, 3, 3).mag = ChartUtilities.ComplexMagnitude(device(4, 4).re, device(4, 4).im)
                            spData.sParameters(index, 3, 3).ang = ChartUtilities.ComplexPhaseDegrees(device(4, 4).re, device(4, 4).im)
                        ' For any other port count, spData keeps its default values for this
                        ' point.
                        Case Else

                    End Select
                Next index
                ' exportSeparator is a member field, so it is assigned again for every exported
                ' device and keeps its value after this handler returns.
                exportSeparator = ResourceStrings.GetString(7118)
                ' The name passed here is the dialog's name without the suffix added when the
                ' stream was opened. The CSV text itself goes through swExport.
                GerberWriter.WriteSParameterCsv(swExport, spData, SaveFileDialog1.FileName, ResourceStrings.GetString(15897))
                ' The writer is closed before the stream so that any text still held in its buffer
                ' is flushed into the file first.
                End Using
                End Using
            Next

        Catch ex As Exception
            ' An exception on any device ends the whole export, so the devices after it are not
            ' prompted. One message is shown for the whole run.
            ChartUtilities.ShowErrorMessage(ResourceStrings.GetString(38589), ex)
        End Try
    End Sub
End Class
End Namespace
