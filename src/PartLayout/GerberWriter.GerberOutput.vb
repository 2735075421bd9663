' Writes one complete Gerber-style output for the layout to the given stream: a fixed header,
' aperture definitions, the board outline, copper and board polygons, vias, per-part copper pours
' and via drill flashes, then a closing line. Subcircuit parts' pour geometry is appended to the
' shared pour lists for the run and removed again at the end. The device list is updated in place
' with orientation flags and aperture data before any geometry is written. Every emitted Y value
' is mirrored as A4PaperY minus an offset, and the output text comes from ResourceStrings entries
' joined with computed numbers.
Option Compare Text

Imports System.IO
Imports Selrorio

Namespace PartLayout
Partial Module GerberWriter


    Public Sub WriteGerberOutput(ByRef writer As StreamWriter, ByRef partList As ArrayList, ByRef pour As CopperPourClass, ByRef deviceList As ArrayList, ByVal headerText As String, ByVal copperOption As Boolean)
        ' item and resPart are reused as loop variables throughout the method, so their values are
        ' only meaningful inside the loop that set them.
        Dim item, resPart As partObjectClass
        Dim outline(7) As PointF
        Dim apertureList As New ArrayList
        ' The list sizes are captured before subcircuit geometry is merged in, so the cleanup
        ' loops at the end remove exactly the entries added here. The caller's pour object is
        ' therefore changed while the method runs.
        Dim copperCount As Integer = pour.copperArrayList.Count
        Dim boardCount As Integer = pour.boardArrayList.Count
        Dim viasCount As Integer = pour.viasArraylist.Count
        Dim y, x As Integer
        For Each resPart In partList
            ' Only subcircuit parts carry their own copperPour. Their copper, board and via
            ' entries are appended after the existing ones, so the original entries keep indices 0
            ' to count-1.
            If (resPart.part.partType = Frmmain.Subcircuitt) Then
                For y = 0 To resPart.copperPour.copperArrayList.Count - 1 Step 1
                    pour.copperArrayList.Add(resPart.copperPour.copperArrayList(y))
                Next
                For y = 0 To resPart.copperPour.boardArrayList.Count - 1 Step 1
                    pour.boardArrayList.Add(resPart.copperPour.boardArrayList(y))
                Next
                For y = 0 To resPart.copperPour.viasArraylist.Count - 1 Step 1
                    pour.viasArraylist.Add(resPart.copperPour.viasArraylist(y))
                Next
            End If
        Next

        apertureList.Clear()
        writer.WriteLine(ResourceStrings.GetString(57688))
        writer.WriteLine(ResourceStrings.GetString(57707))
        writer.WriteLine(ResourceStrings.GetString(57734))
        writer.WriteLine(ResourceStrings.GetString(57749))
        writer.WriteLine(ResourceStrings.GetString(57768))
        writer.WriteLine(ResourceStrings.GetString(57787))
        writer.WriteLine(ResourceStrings.GetString(57806) + headerText + ResourceStrings.GetString(57813))
        writer.WriteLine(ResourceStrings.GetString(57818))
        writer.WriteLine(ResourceStrings.GetString(57829))
        writer.WriteLine(ResourceStrings.GetString(57848))
        writer.WriteLine(ResourceStrings.GetString(57865))

        ' Each device's vertical and horizontal flags are first cleared and then derived from
        ' orientationVertical. Exactly one flag is true unless the type matches no case or no
        ' matching part is found.
        For y = 0 To deviceList.Count - 1 Step 1
            item = deviceList(y)
            item.part.vertical = False
            item.part.horizontal = False
            Select Case item.part.partType
                Case Frmmain.Subcircuitt
                    ' For a subcircuit, every contained part gets its own flags, and the part is
                    ' written back into partArray after the change.
                    For x = 0 To item.multipleDevice.partArray.Count - 1
                        resPart = item.multipleDevice.partArray(x)
                        If (resPart.part.orientationVertical) Then
                            resPart.part.vertical = True
                            resPart.part.horizontal = False
                        Else
                            resPart.part.vertical = False
                            resPart.part.horizontal = True
                        End If
                        item.multipleDevice.partArray(x) = resPart
                    Next
                Case Frmmain.Microstriplinee, Frmmain.Viass
                    ' The device takes its orientation from the placed parts that share its
                    ' partTypeNumber. If several parts match, the last one in partList decides. If
                    ' none match, both flags stay False.
                    For Each resPart In partList
                        If (resPart.part.partTypeNumber = item.part.partTypeNumber) Then
                            If (resPart.part.orientationVertical) Then
                                item.part.vertical = True
                                item.part.horizontal = False
                            Else
                                item.part.vertical = False
                                item.part.horizontal = True
                            End If
                        End If
                    Next
                ' Coupled microstrip follows the same matching rule as the microstrip and via case
                ' above.
                Case Frmmain.Microstripcoupledd
                    For Each resPart In partList
                        If (resPart.part.partTypeNumber = item.part.partTypeNumber) Then
                            If (resPart.part.orientationVertical) Then
                                item.part.vertical = True
                                item.part.horizontal = False
                            Else
                                item.part.vertical = False
                                item.part.horizontal = True
                            End If
                        End If
                    Next
            End Select
            ' The modified item is stored back into deviceList so that later passes see the
            ' updated flags.
            deviceList(y) = item
        Next
        writer.WriteLine(ResourceStrings.GetString(57878))


        Dim apertureNumber, apertureCounter As Integer
        Dim apertureEntry As ApertureEntry
        Dim foundAperture As Boolean
        ' Aperture numbers count upward from 11 and are shared by device apertures and via
        ' apertures, so no two definitions get the same number.
        apertureNumber = 11 'start appertures from here
        apertureCounter = 1
        For y = 0 To deviceList.Count - 1
            item = deviceList(y)
            If (item.part.partType = Frmmain.Subcircuitt) Then
                For x = 0 To item.multipleDevice.partArray.Count - 1
                    resPart = item.multipleDevice.partArray(x)
                    ' Subcircuit members get apertures individually through the same shared list
                    ' and counters, so equal sizes across devices can share one aperture.
                    WriteApertures(writer, resPart, apertureList, apertureNumber, apertureEntry, apertureCounter)
                    item.multipleDevice.partArray(x) = resPart
                Next
            Else
                WriteApertures(writer, item, apertureList, apertureNumber, apertureEntry, apertureCounter)
            End If
            deviceList(y) = item
        Next

        ' Vias reuse an existing aperture whose Weight equals their diameter exactly. Only a new
        ' diameter emits a definition line and consumes the next number.
        For y = 0 To pour.viasArraylist.Count - 1
            item = pour.viasArraylist(y)
            For Each apertureEntry In apertureList
                foundAperture = False
                If (item.vias.diameter = apertureEntry.Weight) Then
                    item.vias.apperture = apertureEntry.Index
                    foundAperture = True
                    Exit For
                End If
            Next
            If Not (foundAperture) Then
                ' The definition writes the diameter times 1000. For example, a diameter of 0.6 is
                ' written as 600 under the current apertureNumber, and that number then advances
                ' by one.
                writer.WriteLine(ResourceStrings.GetString(58030) + CStr(apertureNumber) + ResourceStrings.GetString(58039) + CStr(item.vias.diameter * 1000) + ResourceStrings.GetString(57813))
                item.vias.apperture = apertureNumber
                apertureEntry.Index = apertureNumber
                apertureEntry.Weight = item.vias.diameter
                apertureList.Add(apertureEntry)
                apertureNumber += 1
            End If
            ' The assigned aperture is stored back into the via entry, which the via flash loop
            ' below reads through item.vias.apperture.
            pour.viasArraylist(y) = item
        Next

        writer.WriteLine(ResourceStrings.GetString(57913))
        ' The board rectangle starts at the printing origin and runs through the four corners back
        ' to the start. X values add circuitBoardWidth, and Y values are mirrored against
        ' A4PaperY.
        writer.WriteLine(ResourceStrings.GetString(57928) + FormatMicrons(Frmmain.printingOriginOffsetTop.X) + ResourceStrings.GetString(15897) + FormatMicrons(Frmmain.A4PaperY - Frmmain.printingOriginOffsetTop.Y) + ResourceStrings.GetString(57937))
        writer.WriteLine(ResourceStrings.GetString(15730) + FormatMicrons(Frmmain.printingOriginOffsetTop.X + Frmmain.circuitBoardWidth) + ResourceStrings.GetString(57946))
        writer.WriteLine(ResourceStrings.GetString(15897) + FormatMicrons(Frmmain.A4PaperY - (Frmmain.printingOriginOffsetTop.Y + Frmmain.circuitBoardHeight)) + ResourceStrings.GetString(57946))
        writer.WriteLine(ResourceStrings.GetString(15730) + FormatMicrons(Frmmain.printingOriginOffsetTop.X) + ResourceStrings.GetString(57946))
        writer.WriteLine(ResourceStrings.GetString(15897) + FormatMicrons(Frmmain.A4PaperY - (Frmmain.printingOriginOffsetTop.Y + Frmmain.circuitBoardHeight)) + ResourceStrings.GetString(57946))
        writer.WriteLine(ResourceStrings.GetString(15730) + FormatMicrons(Frmmain.printingOriginOffsetTop.X) + ResourceStrings.GetString(15897) + FormatMicrons(Frmmain.A4PaperY - Frmmain.printingOriginOffsetTop.Y) + ResourceStrings.GetString(57946))
        writer.WriteLine(ResourceStrings.GetString(58044))
        writer.WriteLine(ResourceStrings.GetString(58073))
        ' Each copper entry is an array of points, of which only indices 0 to 3 are used. Point 0
        ' is written again at the end to close the polygon.
        For Each outline In pour.copperArrayList
            writer.WriteLine(ResourceStrings.GetString(58003))
            ' Point coordinates are divided by 10 before the origin offset is added. For example,
            ' offset Y 10 and point Y 200 give 10 + 20 = 30, and the written value is A4PaperY -
            ' 30.
            writer.WriteLine(ResourceStrings.GetString(15730) + FormatMicrons(Frmmain.printingOriginOffsetTop.X + outline(0).X / 10) + ResourceStrings.GetString(15897) + FormatMicrons(Frmmain.A4PaperY - (Frmmain.printingOriginOffsetTop.Y + outline(0).Y / 10)) + ResourceStrings.GetString(57937))
            writer.WriteLine(ResourceStrings.GetString(15730) + FormatMicrons(Frmmain.printingOriginOffsetTop.X + outline(1).X / 10) + ResourceStrings.GetString(15897) + FormatMicrons(Frmmain.A4PaperY - (Frmmain.printingOriginOffsetTop.Y + outline(1).Y / 10)) + ResourceStrings.GetString(57946))
            writer.WriteLine(ResourceStrings.GetString(15730) + FormatMicrons(Frmmain.printingOriginOffsetTop.X + outline(2).X / 10) + ResourceStrings.GetString(15897) + FormatMicrons(Frmmain.A4PaperY - (Frmmain.printingOriginOffsetTop.Y + outline(2).Y / 10)) + ResourceStrings.GetString(57946))
            writer.WriteLine(ResourceStrings.GetString(15730) + FormatMicrons(Frmmain.printingOriginOffsetTop.X + outline(3).X / 10) + ResourceStrings.GetString(15897) + FormatMicrons(Frmmain.A4PaperY - (Frmmain.printingOriginOffsetTop.Y + outline(3).Y / 10)) + ResourceStrings.GetString(57946))
            writer.WriteLine(ResourceStrings.GetString(15730) + FormatMicrons(Frmmain.printingOriginOffsetTop.X + outline(0).X / 10) + ResourceStrings.GetString(15897) + FormatMicrons(Frmmain.A4PaperY - (Frmmain.printingOriginOffsetTop.Y + outline(0).Y / 10)) + ResourceStrings.GetString(57946))
            writer.WriteLine(ResourceStrings.GetString(58012))
        Next
        writer.WriteLine(ResourceStrings.GetString(58086))
        writer.WriteLine(ResourceStrings.GetString(58099))
        writer.WriteLine(ResourceStrings.GetString(58086))
        ' Board polygons use the same four-corner closed path as the copper polygons, including
        ' merged subcircuit entries.
        For Each outline In pour.boardArrayList
            writer.WriteLine(ResourceStrings.GetString(58003))
            writer.WriteLine(ResourceStrings.GetString(15730) + FormatMicrons(Frmmain.printingOriginOffsetTop.X + outline(0).X / 10) + ResourceStrings.GetString(15897) + FormatMicrons(Frmmain.A4PaperY - (Frmmain.printingOriginOffsetTop.Y + outline(0).Y / 10)) + ResourceStrings.GetString(57937))
            writer.WriteLine(ResourceStrings.GetString(15730) + FormatMicrons(Frmmain.printingOriginOffsetTop.X + outline(1).X / 10) + ResourceStrings.GetString(15897) + FormatMicrons(Frmmain.A4PaperY - (Frmmain.printingOriginOffsetTop.Y + outline(1).Y / 10)) + ResourceStrings.GetString(57946))
            writer.WriteLine(ResourceStrings.GetString(15730) + FormatMicrons(Frmmain.printingOriginOffsetTop.X + outline(2).X / 10) + ResourceStrings.GetString(15897) + FormatMicrons(Frmmain.A4PaperY - (Frmmain.printingOriginOffsetTop.Y + outline(2).Y / 10)) + ResourceStrings.GetString(57946))
            writer.WriteLine(ResourceStrings.GetString(15730) + FormatMicrons(Frmmain.printingOriginOffsetTop.X + outline(3).X / 10) + ResourceStrings.GetString(15897) + FormatMicrons(Frmmain.A4PaperY - (Frmmain.printingOriginOffsetTop.Y + outline(3).Y / 10)) + ResourceStrings.GetString(57946))
            writer.WriteLine(ResourceStrings.GetString(15730) + FormatMicrons(Frmmain.printingOriginOffsetTop.X + outline(0).X / 10) + ResourceStrings.GetString(15897) + FormatMicrons(Frmmain.A4PaperY - (Frmmain.printingOriginOffsetTop.Y + outline(0).Y / 10)) + ResourceStrings.GetString(57946))
            writer.WriteLine(ResourceStrings.GetString(58012))
        Next

        ' One flash is written per via in the merged list, each after selecting that via's
        ' aperture. The position is centred by subtracting width times 500 from X and length times
        ' 500 from Y after the divide by 10.
        For Each item In pour.viasArraylist
            writer.WriteLine(ResourceStrings.GetString(58021) + CStr(item.vias.apperture) + ResourceStrings.GetString(57955))
            writer.WriteLine(ResourceStrings.GetString(57928) + FormatMicrons(Frmmain.printingOriginOffsetTop.X + item.part.positionX / 10 - item.part.width * 500) + ResourceStrings.GetString(15897) + FormatMicrons(Frmmain.A4PaperY - (Frmmain.printingOriginOffsetTop.Y + item.part.positionY / 10 - item.part.length * 500)) + ResourceStrings.GetString(57967))
        Next

        Dim parts As partObjectClass
        ' The first copper-pour pass calls WriteCopperPour with True for every placed part, or for
        ' each member of a subcircuit. It must run before the pass with False below.
        For Each item In partList
            If (item.part.partType = Frmmain.Subcircuitt) Then
                For Each parts In item.multipleDevice.partArray
                    WriteCopperPour(writer, parts, True, copperOption)
                Next
            Else
                WriteCopperPour(writer, item, True, copperOption)
            End If
        Next
        writer.WriteLine(ResourceStrings.GetString(58073))
        Dim device As partObjectClass
        ' In the second pass, a subcircuit's members are written only if some device shares its
        ' partTypeNumber. Exit For keeps them from being written twice when several devices match.
        For Each item In partList
            If (item.part.partType = Frmmain.Subcircuitt) Then
                For Each device In deviceList
                    If (device.part.partTypeNumber = item.part.partTypeNumber) Then
                        For x = 0 To item.multipleDevice.partArray.Count - 1
                            parts = item.multipleDevice.partArray(x)
                            WriteCopperPour(writer, parts, False, copperOption)
                        Next
                        Exit For
                    End If
                Next
            Else
                WriteCopperPour(writer, item, False, copperOption)
            End If
        Next
        writer.WriteLine(ResourceStrings.GetString(58130))
        writer.WriteLine(ResourceStrings.GetString(58086))
        For Each item In partList
            If (item.part.partType = Frmmain.Viass) Then
                ' The device is found by position, so partTypeNumber must be a 1-based index into
                ' deviceList. A value of 0 or one above Count raises an out-of-range error.
                device = deviceList(item.part.partTypeNumber - 1)
                ' The flash uses the hole aperture stored on the device, not the pad aperture used
                ' by the via list.
                writer.WriteLine(ResourceStrings.GetString(58021) + CStr(device.part.appertureHole) + ResourceStrings.GetString(57955))
                ' Vertical parts take the X offset from width and the Y offset from length, and
                ' horizontal parts swap the two. For example, with positionX 500, length 2 and
                ' width 1, a horizontal part gives X = offset + 50 - 1000.
                If (item.part.orientationVertical) Then
                    writer.WriteLine(ResourceStrings.GetString(57928) + FormatMicrons(Frmmain.printingOriginOffsetTop.X + item.part.positionX / 10 - item.part.width * 500) + ResourceStrings.GetString(15897) + FormatMicrons(Frmmain.A4PaperY - (Frmmain.printingOriginOffsetTop.Y + item.part.positionY / 10 - item.part.length * 500)) + ResourceStrings.GetString(57967))
                Else
                    writer.WriteLine(ResourceStrings.GetString(57928) + FormatMicrons(Frmmain.printingOriginOffsetTop.X + item.part.positionX / 10 - item.part.length * 500) + ResourceStrings.GetString(15897) + FormatMicrons(Frmmain.A4PaperY - (Frmmain.printingOriginOffsetTop.Y + item.part.positionY / 10 - item.part.width * 500)) + ResourceStrings.GetString(57967))
                End If
            End If
        Next

        'remove the ones that I've added just now
        For y = pour.copperArrayList.Count - 1 To copperCount Step -1
            ' Removing from the highest index down to the saved count leaves the caller's original
            ' entries. For example, with copperCount 3 and two merged entries, indices 4 and 3 are
            ' removed. If nothing was merged, the loop does not run.
            pour.copperArrayList.RemoveAt(y)
        Next
        For y = pour.boardArrayList.Count - 1 To boardCount Step -1
            pour.boardArrayList.RemoveAt(y)
        Next
        For y = pour.viasArraylist.Count - 1 To viasCount Step -1
            pour.viasArraylist.RemoveAt(y)
        Next

        ' The closing line is written last, after the pour lists are back to their original sizes.
        writer.WriteLine(ResourceStrings.GetString(57958))
    End Sub


End Module
End Namespace
