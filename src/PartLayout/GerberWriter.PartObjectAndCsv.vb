' Reads one part object back from a binary stream, field by field in a fixed order, then lays out
' antenna field slices and S-parameter tables as delimited text. The reader rebuilds the radial
' stub, via, pad array, nested parts, devices with S-parameter tables and copper pours, in that
' order, so it must stay in step with whatever wrote the stream. Nested parts are rebuilt by the
' reader calling itself. The two text writers read shared settings from Frmmain, such as the
' export separator and the format flags. WriteFrequencySlice also sets Frmmain.frequency as it
' runs.
Option Compare Text
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.IO
Imports System.Math
Imports Selrorio
Namespace PartLayout
Partial Module GerberWriter
	''' <summary>
	''' Builds a new partObjectClass from the current stream position and leaves the stream just
	''' past that part, so the caller can go on reading siblings. Every read has a fixed type and
	''' place, so adding, removing or reordering one read shifts every later field.
	''' </summary>
	Public Function ReadPartObject(ByRef br As System.IO.BinaryReader) As partObjectClass
        'returns a partObjectClass
        Dim i, j, n As Integer
        Dim layerName As String

        Dim partObject As New partObjectClass, padName, ssList As String
        'nested parts are read recursively
        System.Runtime.CompilerServices.RuntimeHelpers.EnsureSufficientExecutionStack()
        ' padName and ssList are read only to move the stream forward; neither is stored in
        ' partObject.
        padName = br.ReadString
        partObject.part = ReadPart(br)
        ssList = br.ReadString()
        ' The radial stub block is 15 singles followed by two Int32 values, so it takes 68 bytes.
        partObject.radialStub.InnerRadius = br.ReadSingle
        partObject.radialStub.OuterRadius = br.ReadSingle
        partObject.radialStub.Ereff = br.ReadSingle
        partObject.radialStub.width = br.ReadSingle
        partObject.radialStub.CharacteristicImpedance = br.ReadSingle
        partObject.radialStub.LoadImpedance = br.ReadSingle
        partObject.radialStub.theta = br.ReadSingle
        partObject.radialStub.Thickness = br.ReadSingle
        partObject.radialStub.value = br.ReadSingle
        partObject.radialStub.RelativePermittivity = br.ReadSingle
        partObject.radialStub.Distance = br.ReadSingle
        partObject.radialStub.frequency = br.ReadSingle
        partObject.radialStub.designFrequency = br.ReadSingle
        partObject.radialStub.bottomPos = br.ReadSingle
        partObject.radialStub.rightPos = br.ReadSingle
        partObject.radialStub.partNumber = br.ReadInt32
        partObject.radialStub.partTypeNumber = br.ReadInt32

        'The points which make up the radial stub
        For n = 0 To 14
            With partObject.radialStub.pointArray(n)
                .X = br.ReadSingle
                partObject.radialStub.pointArray(n).Y = br.ReadSingle
            End With
            With partObject.radialStub.copperPourPointArray(n)
                .X = br.ReadSingle
                .Y = br.ReadSingle
            End With
        Next n

        ' A single Boolean sits sixth in the via block and takes one byte. Treating it as a single
        ' would put every later via field four bytes off.
        partObject.vias.width = br.ReadSingle
        partObject.vias.length = br.ReadSingle
        partObject.vias.Inductance = br.ReadSingle
        partObject.vias.Resistance = br.ReadSingle
        partObject.vias.Ereff = br.ReadSingle
        partObject.vias.orientationVertical = br.ReadBoolean
        partObject.vias.CharacteristicImpedance = br.ReadSingle
        partObject.vias.LoadImpedance = br.ReadSingle
        partObject.vias.Thickness = br.ReadSingle
        partObject.vias.Resistivity = br.ReadSingle
        partObject.vias.RelativePermittivity = br.ReadSingle
        partObject.vias.diameter = br.ReadSingle
        partObject.vias.SubstrateHeight = br.ReadSingle
        partObject.vias.frequency = br.ReadSingle
        partObject.vias.bottomPos = br.ReadSingle
        partObject.vias.rightPos = br.ReadSingle
        partObject.vias.partNumber = br.ReadInt32
        partObject.vias.partTypeNumber = br.ReadInt32
        ' Header of the pad array that holds the device footprint pads, read before the pads
        ' themselves.
        partObject.multipleDevice.padArray.name = br.ReadString
        partObject.multipleDevice.padArray.directory = br.ReadInt32
        partObject.multipleDevice.padArray.origin.X = br.ReadSingle
        partObject.multipleDevice.padArray.origin.Y = br.ReadSingle
        partObject.multipleDevice.padArray.device = br.ReadString
        partObject.multipleDevice.padArray.deviceNumber = br.ReadInt32
        partObject.multipleDevice.padArray.numberOfPorts = br.ReadInt32
        partObject.multipleDevice.deviceNumber = br.ReadInt32
        partObject.multipleDevice.footPrintLink = br.ReadInt32 '.footprintLink index is 
        '             the index of the array in partObject.multipleDevice.padArray that is the device footprint pad

        partObject.multipleDevice.drawFootPrintFlag = br.ReadBoolean
        ' layerName is read to keep the stream aligned but is not stored. n is the pad count; with
        ' zero or a negative count the loop does not run.
        layerName = br.ReadString() 'reads the layer name of the pad array
        n = br.ReadInt32

        ' Each pad record starts with ten strings, ten singles, ten Booleans and ten Int32 values
        ' that are all skipped. Apart from the strings, that is 90 bytes. The kept fields follow
        ' in a fixed order.
        For i = 0 To n - 1
            Dim pad = New PadClass
            'read past the text fields that are not kept in the pad
            br.ReadString()
            br.ReadString()
            br.ReadString()
            br.ReadString()
            br.ReadString()
            br.ReadString()
            br.ReadString()
            br.ReadString()
            br.ReadString()
            br.ReadString()
            'read past the single values that are not kept in the pad
            br.ReadSingle()
            br.ReadSingle()
            br.ReadSingle()
            br.ReadSingle()
            br.ReadSingle()
            br.ReadSingle()
            br.ReadSingle()
            br.ReadSingle()
            br.ReadSingle()
            br.ReadSingle()
            'read past the flags that are not kept in the pad
            br.ReadBoolean()
            br.ReadBoolean()
            br.ReadBoolean()
            br.ReadBoolean()
            br.ReadBoolean()
            br.ReadBoolean()
            br.ReadBoolean()
            br.ReadBoolean()
            br.ReadBoolean()
            br.ReadBoolean()
            'read past the integer values that are not kept in the pad
            br.ReadInt32()
            br.ReadInt32()
            br.ReadInt32()
            br.ReadInt32()
            br.ReadInt32()
            br.ReadInt32()
            br.ReadInt32()
            br.ReadInt32()
            br.ReadInt32()
            br.ReadInt32()
            pad.node = br.ReadInt32
            pad.crossPosition = br.ReadInt32
            pad.rectangle.X = br.ReadSingle()
            pad.rectangle.Y = br.ReadSingle()
            pad.rectangle.Width = br.ReadSingle()
            pad.rectangle.Height = br.ReadSingle()
            pad.rectangleOffset.X = br.ReadSingle()
            pad.rectangleOffset.Y = br.ReadSingle()
            pad.drawtype = br.ReadInt32
            pad.selectedPadFlag = br.ReadBoolean
            pad.nodeNumber = br.ReadInt32
            pad.portName = br.ReadString
            pad.portNamePos.X = br.ReadSingle()
            pad.portNamePos.Y = br.ReadSingle()
            pad.portNamePosOffset.X = br.ReadSingle()
            pad.portNamePosOffset.Y = br.ReadSingle()
            pad.name = br.ReadString
            pad.connectionPoint.X = br.ReadSingle()
            pad.connectionPoint.Y = br.ReadSingle()
            pad.connectionPointOffset.X = br.ReadSingle()
            pad.connectionPointOffset.Y = br.ReadSingle()
            pad.orientationVertical = br.ReadBoolean()
            pad.upDownLeftRight = br.ReadBoolean()
            pad.offsetNodePositionFlag = br.ReadBoolean()
            pad.portNumber = br.ReadInt32()
            pad.layerNumber = br.ReadInt32()
            pad.value = br.ReadSingle()
            pad.deviceNumber = br.ReadInt32()
            ' Pads are added in stream order, so their positions in padArrayList match their order
            ' in the file.
            Dim index As Integer = partObject.multipleDevice.padArray.padArrayList.Add(pad)

        Next i
        ' A string between the pads and the nested parts is skipped. The count after it gives how
        ' many nested part objects follow, each one laid out in full like this one.
        br.ReadString()
        n = br.ReadInt32()
        If n > 0 Then
            For i = 1 To n

                ' The recursive call uses up the whole nested part, copper pours included, so the
                ' next iteration starts at the next sibling.
                partObject.multipleDevice.partArray.Add(ReadPartObject(br))

            Next i
        End If
        ' For each device the point and S-parameter counts come first because they size the
        ' arrays. The remaining-bytes check runs before Redimension, so a bad count throws
        ' EndOfStreamException before any large arrays are allocated.
        Dim deviceCount = br.ReadInt32() 'read the number of devices in partObject
        If deviceCount > 0 Then
            For ii = 1 To deviceCount
                Dim deviceTemp As New DeviceClass(0, 0)
                deviceTemp.noOfPoints = br.ReadInt32()
                deviceTemp.noOfSParameters = br.ReadInt32()
                CheckDeviceDataRemaining(br, deviceTemp.noOfPoints, deviceTemp.noOfSParameters)
                deviceTemp.Redimension(deviceTemp.noOfPoints, deviceTemp.noOfSParameters)
                deviceTemp.name = br.ReadString
                deviceTemp.location = br.ReadString
                deviceTemp.deviceNumber = br.ReadInt32
                deviceTemp.designFrequency = br.ReadSingle
                deviceTemp.partNumber = br.ReadInt32()
                deviceTemp.partTypeNumber = br.ReadInt32()
                deviceTemp.TerminalType = CType(br.ReadInt32(), DeviceClass.TransistorTerminal)
                deviceTemp.noOfPorts = CType(br.ReadInt32(), DeviceClass.NumberOfPorts)
                deviceTemp.noOfNodes = br.ReadInt32()
                deviceTemp.sParameterText = br.ReadString
                ' Node arrays are read from index 1; with noOfNodes 0 nothing is read here.
                For j = 1 To deviceTemp.noOfNodes
                    deviceTemp.Snode(j) = br.ReadInt32()
                    deviceTemp.nodes(j) = br.ReadInt32()
                    deviceTemp.matrixNodes(j) = br.ReadInt32()
                Next j
                ' Both bounds are inclusive, giving (noOfPoints+1)*(noOfSParameters+1) entries of
                ' six singles each. For example, 100 points and 3 S-parameters give 101*4 = 404
                ' entries, which is 2424 singles or 9696 bytes.
                For j = 0 To deviceTemp.noOfPoints

                    For k = 0 To deviceTemp.noOfSParameters

                        deviceTemp.sParameters(j, k).real = br.ReadSingle
                        deviceTemp.sParameters(j, k).imaginary = br.ReadSingle
                        deviceTemp.sParameters(j, k).mag = br.ReadSingle
                        deviceTemp.sParameters(j, k).ang = br.ReadSingle
                        deviceTemp.sParameters(j, k).log = br.ReadSingle
                        deviceTemp.sParameters(j, k).frequency = br.ReadSingle
                    Next k
                Next j
                ' sMin and sMax each hold noOfSParameters+1 entries of six singles, and one name
                ' string per S-parameter follows them.
                For j = 0 To deviceTemp.noOfSParameters
                    deviceTemp.sMin(j).real = br.ReadSingle
                    deviceTemp.sMin(j).imaginary = br.ReadSingle
                    deviceTemp.sMin(j).mag = br.ReadSingle
                    deviceTemp.sMin(j).ang = br.ReadSingle
                    deviceTemp.sMin(j).log = br.ReadSingle
                    deviceTemp.sMin(j).frequency = br.ReadSingle
                Next j
                For j = 0 To deviceTemp.noOfSParameters
                    deviceTemp.sMax(j).real = br.ReadSingle
                    deviceTemp.sMax(j).imaginary = br.ReadSingle
                    deviceTemp.sMax(j).mag = br.ReadSingle
                    deviceTemp.sMax(j).ang = br.ReadSingle
                    deviceTemp.sMax(j).log = br.ReadSingle
                    deviceTemp.sMax(j).frequency = br.ReadSingle
                Next j
                For j = 0 To deviceTemp.noOfSParameters
                    deviceTemp.sNames(j) = br.ReadString
                Next j
                Dim indexDevice As Integer = partObject.multipleDevice.deviceArray.Add(deviceTemp)
            Next ii
        End If
        ' Copper pours are the last block of a part object, so the stream ends up where the
        ' parent's next read expects.
        ReadCopperPours(br, partObject.copperPour, partObject.offsetCopperPour)

        Return partObject

    End Function

    ''' <summary>
    ''' Works out the bytes the device's S-parameter matrix needs: six 4-byte singles make 24 bytes
    ''' per entry. It throws if fewer bytes are left, for example 10 points and 3 S-parameters need
    ''' 11*4*24 = 1056 bytes. The sums use Long so large counts cannot overflow Integer. sMin, sMax
    ''' and the names are not counted, so passing does not prove the whole device fits. The check is
    ''' skipped for negative counts and for streams that cannot seek.
    ''' </summary>
    Private Sub CheckDeviceDataRemaining(ByVal br As System.IO.BinaryReader, ByVal noOfPoints As Integer, ByVal noOfSParameters As Integer)
        'each S-parameter entry in the file holds six singles
        If noOfPoints < 0 OrElse noOfSParameters < 0 OrElse Not br.BaseStream.CanSeek Then Return
        Dim needed As Long = (CLng(noOfPoints) + 1) * (CLng(noOfSParameters) + 1) * 24
        If needed > br.BaseStream.Length - br.BaseStream.Position Then
            Throw New EndOfStreamException()
        End If
    End Sub

    ''' <summary>
    ''' Writes one block for a single frequency: header lines, a blank line, then one row per angle
    ''' from 0 to Frmmain.noOfAngles inclusive holding frequency, angle and value. fieldData is
    ''' indexed (frequency, angle, column) and angles is indexed (angle, column), so both must cover
    ''' noOfAngles+1 angles.
    ''' </summary>
    Public Sub WriteFrequencySlice(ByRef sw As StreamWriter, frequencyIndex As Integer, _
                                                 fieldData(,,) As Single, angles(,) As Single, _
                                                 column As Integer, title As String)

        Dim j As Integer, temp5 As Single

        sw.WriteLine(ResourceStrings.GetString(59208) & Frmmain.SNoOfPOints & ResourceStrings.GetString(59257) & Frmmain.noOfAngles)
        Dim temp6 As String
        ' The same AntennaLogFlag chooses both this header suffix and the value conversion below,
        ' so the header always matches the values.
        If Frmmain.AntennaLogFlag Then
            temp6 = ResourceStrings.GetString(59294)
        Else
            temp6 = ResourceStrings.GetString(59301)
        End If
        sw.WriteLine(ResourceStrings.GetString(59316) & title & temp6)
        sw.WriteLine("")
        ' The frequency comes from FDTDSParameterData at frequencyIndex, so that index must be
        ' valid there as well as in fieldData. It is stored in shared state that stays set after
        ' the call.
        Frmmain.frequency = Frmmain.FDTDSParameterData.sParameters(frequencyIndex, 0, 0).frequency
        For j = 0 To Frmmain.noOfAngles

            If Frmmain.AntennaLogFlag Then
                temp5 = My.Forms.AntennaData.Log10OrLinear(fieldData(frequencyIndex, j, column))
            Else
                temp5 = fieldData(frequencyIndex, j, column)
            End If
            temp6 = Frmmain.frequency & Frmmain.exportSeparator & angles(j, column) & Frmmain.exportSeparator & temp5
            sw.WriteLine(temp6)
        Next j
        ' The two trailing blank lines keep blocks apart when several slices are written to the
        ' same writer.
        sw.WriteLine("")
        sw.WriteLine("")
    End Sub

    ''' <summary>
    ''' Writes the title, a header chosen by the format flag, a row of column names, then one row
    ''' per frequency point from 0 to noOfPoints inclusive. If none of the three format flags is
    ''' set, both header strings stay empty and each data row holds only the frequency.
    ''' </summary>
    Public Sub WriteSParameterCsv(ByRef sw As StreamWriter, ByRef sParameterData As SParameterDataClass, _
                                                 ByRef title As String, ByRef parameterPrefix As String)
        Dim fInt As Integer, firstLine2_String As String = "", firstLine_String As String = ""
        Dim j As Integer, k As Integer, i As Integer
        sw.Write(ResourceStrings.GetString(59316))
        sw.WriteLine(title)
        If Frmmain.magAngCSVFlag Then
            firstLine2_String = ResourceStrings.GetString(59321)
            firstLine_String = ResourceStrings.GetString(54034)
        ElseIf Frmmain.realImaginaryCSVFlag Then
            firstLine2_String = ResourceStrings.GetString(51371)
            firstLine_String = ResourceStrings.GetString(54044)

        ElseIf Frmmain.logCSVFlag Then
            firstLine2_String = ResourceStrings.GetString(59362)
            firstLine_String = ResourceStrings.GetString(54039)
        End If
        firstLine_String = ResourceStrings.GetString(59391) & firstLine_String & ResourceStrings.GetString(59408) & Frmmain.CharacteristicImpedance
        ' When the export separator equals this resource string the short header is written;
        ' otherwise the longer header with the characteristic impedance is used.
        If Frmmain.exportSeparator = ResourceStrings.GetString(7118) Then
            sw.WriteLine(firstLine2_String)
        Else
            sw.WriteLine(firstLine_String)
        End If
        k = sParameterData.noOfPoints
        ' The S-parameters are treated as a square matrix of side fInt. For example,
        ' noOfSParameters 3 gives 4 entries and fInt 2. The Double result is rounded into an
        ' Integer, so a count that is not a perfect square, such as 6 entries, gives 2 and only 4
        ' entries are written.
        fInt = Math.Sqrt(sParameterData.noOfSParameters + 1)

        firstLine2_String = ResourceStrings.GetString(59415)
        For j = 0 To fInt - 1
            For i = 0 To fInt - 1

                ' Column names join the prefix with row and column numbers from 1. With prefix S
                ' and fInt 2 this gives S11, S12, S21, S22, the same row-major order the data loop
                ' uses.
                firstLine2_String = firstLine2_String & Frmmain.exportSeparator & parameterPrefix & j + 1 & i + 1
            Next i
        Next j
        sw.WriteLine(firstLine2_String)

        For j = 0 To k 'write the lines of data
            ' Each row starts with the frequency divided by Frmmain.frequencyRange, turned into
            ' text by implicit conversion.
            firstLine2_String = sParameterData.sParameters(j, 0, 0).frequency / Frmmain.frequencyRange
            For i = 0 To fInt - 1
                For n = 0 To fInt - 1
                    ' Each matrix entry adds a pair of values, so with fInt 2 a data row holds 1 +
                    ' 2*4 = 9 fields.
                    If Frmmain.magAngCSVFlag Then
                        firstLine2_String = firstLine2_String & Frmmain.exportSeparator & sParameterData.sParameters(j, i, n).mag & Frmmain.exportSeparator & _
                                                sParameterData.sParameters(j, i, n).ang
                    ElseIf Frmmain.realImaginaryCSVFlag Then
                        firstLine2_String = firstLine2_String & Frmmain.exportSeparator & sParameterData.sParameters(j, i, n).real & Frmmain.exportSeparator & _
                                                sParameterData.sParameters(j, i, n).imaginary

                    ElseIf Frmmain.logCSVFlag Then
                        firstLine2_String = firstLine2_String & Frmmain.exportSeparator & sParameterData.sParameters(j, i, n).log & Frmmain.exportSeparator & _
                                                sParameterData.sParameters(j, i, n).ang

                    End If
                Next n


            Next i
            sw.WriteLine(firstLine2_String)
        Next j
    End Sub

End Module
End Namespace
