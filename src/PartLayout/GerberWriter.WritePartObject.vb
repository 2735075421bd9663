' Serializes one part object to a binary stream as a fixed sequence of values: the base part, a
' radial stub with its outline points, a via, a multi-device block with its pads, nested parts and
' devices with S-parameter tables, and finally the copper pour state. The stream carries no field
' names, so the order of the Write calls is the layout itself. Nested parts go back through
' WritePart, so a child at any depth is written with the same record shape, each opened by the
' marker text it is given. Each list is preceded by its element count.
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Runtime.InteropServices
Imports System.Runtime.Serialization.Formatters
Imports Selrorio

Namespace PartLayout
Partial Module GerberWriter


    ''' <summary>
    ''' nextsectionTxt is written first, as a length-prefixed string, so the caller chooses the text
    ''' that opens this record; nested calls pass the same resource string that also precedes the
    ''' radial stub fields.
    ''' </summary>
    Public Sub WritePart(ByRef writer As System.IO.BinaryWriter, ByRef partObject As partObjectClass, ByVal nextsectionTxt As String)

        ' These locals are written as filler in each pad record; only c2 is changed before then,
        ' by the point loop.
        Dim tempString As String = ""
        Dim tempsingle As Single = 0.0
        Dim tempbool As Boolean = False
        Dim c2 As Integer = 0

        writer.Write(nextsectionTxt)
        ' The two-argument overload writes the underlying part, so its output sits between the
        ' opening text and the radial stub marker.
        WritePart(writer, partObject.part)

        ' A resource string fetched by number separates the part data from the radial stub fields.
        writer.Write(ResourceStrings.GetString(58278))

        writer.Write(partObject.radialStub.InnerRadius)
        writer.Write(partObject.radialStub.OuterRadius)
        writer.Write(partObject.radialStub.Ereff)
        writer.Write(partObject.radialStub.width)
        writer.Write(partObject.radialStub.CharacteristicImpedance)
        writer.Write(partObject.radialStub.LoadImpedance)
        writer.Write(partObject.radialStub.theta)
        writer.Write(partObject.radialStub.Thickness)
        writer.Write(partObject.radialStub.value)
        writer.Write(partObject.radialStub.RelativePermittivity)
        writer.Write(partObject.radialStub.Distance)
        writer.Write(partObject.radialStub.frequency)
        writer.Write(partObject.radialStub.designFrequency)

        writer.Write(partObject.radialStub.bottomPos)
        writer.Write(partObject.radialStub.rightPos)
        writer.Write(partObject.radialStub.partNumber)
        writer.Write(partObject.radialStub.partTypeNumber)

        ' Do ... Loop Until tests after the body, so indices 0 through 14 are written: fifteen
        ' entries, each as point X, Y then copper pour X, Y. Both arrays must hold at least
        ' fifteen elements. When the loop ends c2 is 15, and that value is reused below.
        c2 = 0
        Do
            writer.Write(partObject.radialStub.pointArray(c2).X)
            writer.Write(partObject.radialStub.pointArray(c2).Y)
            writer.Write(partObject.radialStub.copperPourPointArray(c2).X)
            writer.Write(partObject.radialStub.copperPourPointArray(c2).Y)
            c2 += 1
        Loop Until c2 > 14

        ' The via fields follow the last stub point directly, with no separator.
        writer.Write(partObject.vias.width)
        writer.Write(partObject.vias.length)
        writer.Write(partObject.vias.Inductance)
        writer.Write(partObject.vias.Resistance)
        writer.Write(partObject.vias.Ereff)
        writer.Write(partObject.vias.orientationVertical)
        writer.Write(partObject.vias.CharacteristicImpedance)
        writer.Write(partObject.vias.LoadImpedance)
        writer.Write(partObject.vias.Thickness)
        writer.Write(partObject.vias.Resistivity)
        writer.Write(partObject.vias.RelativePermittivity)
        writer.Write(partObject.vias.diameter)
        writer.Write(partObject.vias.SubstrateHeight)
        writer.Write(partObject.vias.frequency)
        writer.Write(partObject.vias.bottomPos)
        writer.Write(partObject.vias.rightPos)
        writer.Write(partObject.vias.partNumber)
        writer.Write(partObject.vias.partTypeNumber)

        ' Pad array header fields come before the device-level fields and before the pad list
        ' itself.
        writer.Write(partObject.multipleDevice.padArray.name)
        writer.Write(partObject.multipleDevice.padArray.directory)
        writer.Write(partObject.multipleDevice.padArray.origin.X)
        writer.Write(partObject.multipleDevice.padArray.origin.Y)
        writer.Write(partObject.multipleDevice.padArray.device)
        writer.Write(partObject.multipleDevice.padArray.deviceNumber)
        writer.Write(partObject.multipleDevice.padArray.numberOfPorts)

        writer.Write(partObject.multipleDevice.deviceNumber)
        writer.Write(partObject.multipleDevice.footPrintLink)
        writer.Write(partObject.multipleDevice.drawFootPrintFlag)

        ' A second resource marker, then the pad count, tells a reader how many pad records
        ' follow; an empty list writes only the count 0.
        writer.Write(ResourceStrings.GetString(59162))
        writer.Write(partObject.multipleDevice.padArray.padArrayList.Count)
        For Each pad As PadClass In partObject.multipleDevice.padArray.padArrayList

            ' Each pad record opens with forty filler values: ten copies of tempString, ten of
            ' tempsingle at 0.0, ten False and ten of c2, which still holds 15 from the point
            ' loop. They occupy the same positions in every pad record whatever the pad holds.
            writer.Write(tempString)
            writer.Write(tempString)
            writer.Write(tempString)
            writer.Write(tempString)
            writer.Write(tempString)
            writer.Write(tempString)
            writer.Write(tempString)
            writer.Write(tempString)
            writer.Write(tempString)
            writer.Write(tempString)

            writer.Write(tempsingle)
            writer.Write(tempsingle)
            writer.Write(tempsingle)
            writer.Write(tempsingle)
            writer.Write(tempsingle)
            writer.Write(tempsingle)
            writer.Write(tempsingle)
            writer.Write(tempsingle)
            writer.Write(tempsingle)
            writer.Write(tempsingle)

            writer.Write(tempbool)
            writer.Write(tempbool)
            writer.Write(tempbool)
            writer.Write(tempbool)
            writer.Write(tempbool)
            writer.Write(tempbool)
            writer.Write(tempbool)
            writer.Write(tempbool)
            writer.Write(tempbool)
            writer.Write(tempbool)

            writer.Write(c2)
            writer.Write(c2)
            writer.Write(c2)
            writer.Write(c2)
            writer.Write(c2)
            writer.Write(c2)
            writer.Write(c2)
            writer.Write(c2)
            writer.Write(c2)
            writer.Write(c2)

            writer.Write(pad.node)
            ' Enumerations such as crossPosition and drawtype are stored as their Integer values
            ' through CInt, so their numbering becomes part of the format.
            writer.Write(CInt(pad.crossPosition))
            writer.Write(pad.rectangle.X)
            writer.Write(pad.rectangle.Y)
            writer.Write(pad.rectangle.Width)
            writer.Write(pad.rectangle.Height)
            writer.Write(pad.rectangleOffset.X)
            writer.Write(pad.rectangleOffset.Y)
            writer.Write(CInt(pad.drawtype))
            writer.Write(pad.selectedPadFlag)
            writer.Write(pad.nodeNumber)
            writer.Write(pad.portName)
            writer.Write(pad.portNamePos.X)
            writer.Write(pad.portNamePos.Y)
            writer.Write(pad.portNamePosOffset.X)
            writer.Write(pad.portNamePosOffset.Y)
            writer.Write(pad.name)
            writer.Write(pad.connectionPoint.X)
            writer.Write(pad.connectionPoint.Y)
            writer.Write(pad.connectionPointOffset.X)
            writer.Write(pad.connectionPointOffset.Y)
            writer.Write(pad.orientationVertical)
            writer.Write(pad.upDownLeftRight)
            writer.Write(pad.offsetNodePositionFlag)
            writer.Write(pad.portNumber)
            writer.Write(pad.layerNumber)
            writer.Write(pad.value)
            writer.Write(pad.deviceNumber)
        Next

        ' Nested parts are written as a marker, a count, then each part through this same method.
        ' Every child is therefore opened with the stub marker string and repeats the whole
        ' layout, including its own devices and copper pour.
        writer.Write(ResourceStrings.GetString(59179))
        writer.Write(partObject.multipleDevice.partArray.Count)
        For Each part As partObjectClass In partObject.multipleDevice.partArray
            WritePart(writer, part, ResourceStrings.GetString(58278))
        Next

        ' Devices have no marker of their own; their count follows the last nested part directly.
        writer.Write(partObject.multipleDevice.deviceArray.Count)
        For Each deviceObject As DeviceClass In partObject.multipleDevice.deviceArray

            ' The point and S-parameter counts are written before the tables they size, so a
            ' reader can bound its loops from them.
            writer.Write(deviceObject.noOfPoints)
            writer.Write(deviceObject.noOfSParameters)
            writer.Write(deviceObject.name)
            writer.Write(deviceObject.location)
            writer.Write(deviceObject.deviceNumber)
            writer.Write(deviceObject.designFrequency)
            writer.Write(deviceObject.partNumber)
            writer.Write(deviceObject.partTypeNumber)
            writer.Write(CInt(deviceObject.TerminalType))
            writer.Write(CInt(deviceObject.noOfPorts))
            writer.Write(deviceObject.noOfNodes)
            writer.Write(deviceObject.sParameterText)

            ' Node arrays are written from index 1 to noOfNodes inclusive, three values per node;
            ' with zero nodes nothing is written here.
            For c = 1 To deviceObject.noOfNodes
                writer.Write(deviceObject.Snode(c))
                writer.Write(deviceObject.nodes(c))
                writer.Write(deviceObject.matrixNodes(c))
            Next

            ' Both bounds are inclusive, so the table holds (noOfPoints + 1) × (noOfSParameters +
            ' 1) entries of six values each; for noOfPoints 2 and noOfSParameters 3 that is 12
            ' entries and 72 values. c2 is reused as the outer index.
            For c2 = 0 To deviceObject.noOfPoints
                For c3 = 0 To deviceObject.noOfSParameters
                    writer.Write(deviceObject.sParameters(c2, c3).real)
                    writer.Write(deviceObject.sParameters(c2, c3).imaginary)
                    writer.Write(deviceObject.sParameters(c2, c3).mag)
                    writer.Write(deviceObject.sParameters(c2, c3).ang)
                    writer.Write(deviceObject.sParameters(c2, c3).log)
                    writer.Write(deviceObject.sParameters(c2, c3).frequency)
                Next
            Next

            ' sMin, sMax and sNames each cover indices 0 to noOfSParameters, one more entry than
            ' the count.
            For c = 0 To deviceObject.noOfSParameters
                writer.Write(deviceObject.sMin(c).real)
                writer.Write(deviceObject.sMin(c).imaginary)
                writer.Write(deviceObject.sMin(c).mag)
                writer.Write(deviceObject.sMin(c).ang)
                writer.Write(deviceObject.sMin(c).log)
                writer.Write(deviceObject.sMin(c).frequency)
            Next

            For c = 0 To deviceObject.noOfSParameters
                writer.Write(deviceObject.sMax(c).real)
                writer.Write(deviceObject.sMax(c).imaginary)
                writer.Write(deviceObject.sMax(c).mag)
                writer.Write(deviceObject.sMax(c).ang)
                writer.Write(deviceObject.sMax(c).log)
                writer.Write(deviceObject.sMax(c).frequency)
            Next

            For c = 0 To deviceObject.noOfSParameters
                writer.Write(deviceObject.sNames(c))
            Next
        Next

        ' The copper pour state closes the record, after all devices of this part.
        WriteCopperPourState(writer, partObject.copperPour)
    End Sub


End Module
End Namespace
