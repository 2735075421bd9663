' Writes drill data for the board and saves a device part. WriteDrillFile writes a fixed header,
' defines one drill tool for each via type in partTypes, traces the board outline, then writes one
' hit for each placed via using the tool recorded on its type. The tool loop must therefore run
' before the hit loop. SaveDeviceData writes a resource-string marker and then the device part
' through WritePart, and reports any exception instead of rethrowing it.
Option Compare Text

Imports System.IO
Imports Selrorio

Namespace PartLayout
Partial Module GerberWriter


    Sub WriteDrillFile(ByRef writer As System.IO.StreamWriter, ByRef placedParts As ArrayList, ByRef partTypes As ArrayList, programName As String)

        writer.WriteLine(ResourceStrings.GetString(57688))
        writer.WriteLine(ResourceStrings.GetString(57707))
        writer.WriteLine(ResourceStrings.GetString(57734))
        writer.WriteLine(ResourceStrings.GetString(57749))
        writer.WriteLine(ResourceStrings.GetString(57768))
        writer.WriteLine(ResourceStrings.GetString(57787))

        writer.WriteLine(ResourceStrings.GetString(57806) & programName & ResourceStrings.GetString(57813))


        writer.WriteLine(ResourceStrings.GetString(57818))
        writer.WriteLine(ResourceStrings.GetString(57829))
        writer.WriteLine(ResourceStrings.GetString(57848))
        writer.WriteLine(ResourceStrings.GetString(57865))
        writer.WriteLine(ResourceStrings.GetString(57878))

        Dim vias As partObjectClass
        Dim partOforiginal As partObjectClass
        ' Tool numbers start at 11 and go up by one for each via type, in list order. For example,
        ' via types at indexes 0, 2 and 5 get tools 11, 12 and 13.
        Dim numberOfHole As Integer = 11
        For i As Integer = 0 To partTypes.Count - 1
            vias = DirectCast(partTypes(i), partObjectClass)
            If vias.part.partType = Frmmain.Viass Then
                writer.WriteLine(ResourceStrings.GetString(58030) & numberOfHole & ResourceStrings.GetString(58039) & (vias.vias.diameter * 1000) & ResourceStrings.GetString(57813))
                ' The number is stored on the type so the hit loop below can find the tool for
                ' every placed via of that type.
                vias.part.appertureHole = numberOfHole
                numberOfHole = numberOfHole + 1
            End If
        Next
        writer.WriteLine(ResourceStrings.GetString(57913))
        ' The outline starts at the board's top-left corner. Y is flipped by subtracting it from
        ' A4PaperY, so a larger on-screen Y becomes a smaller output Y.
        writer.WriteLine(ResourceStrings.GetString(57928) & FormatMicrons(Frmmain.printingOriginOffsetTop.X) & ResourceStrings.GetString(15897) & FormatMicrons(Frmmain.A4PaperY - Frmmain.printingOriginOffsetTop.Y) & ResourceStrings.GetString(57937))
        ' Each of the next lines changes only one coordinate. Together they walk the four edges of
        ' the rectangle and end back at the starting point.
        writer.WriteLine(ResourceStrings.GetString(15730) & FormatMicrons(Frmmain.printingOriginOffsetTop.X + Frmmain.circuitBoardWidth) & ResourceStrings.GetString(57946))
        writer.WriteLine(ResourceStrings.GetString(15897) & FormatMicrons(Frmmain.A4PaperY - (Frmmain.printingOriginOffsetTop.Y + Frmmain.circuitBoardHeight)) & ResourceStrings.GetString(57955))
        writer.WriteLine(ResourceStrings.GetString(15730) & FormatMicrons(Frmmain.printingOriginOffsetTop.X) & ResourceStrings.GetString(57955))
        writer.WriteLine(ResourceStrings.GetString(15897) & FormatMicrons(Frmmain.A4PaperY - Frmmain.printingOriginOffsetTop.Y) & ResourceStrings.GetString(57955))
        For Each vias In placedParts
            If vias.part.partType = Frmmain.Viass Then
                ' partTypeNumber is one-based, so a via with type number 3 reads partTypes(2) and
                ' the tool stored there by the first loop.
                partOforiginal = DirectCast(partTypes(vias.part.partTypeNumber - 1), partObjectClass)
                writer.WriteLine(ResourceStrings.GetString(58021) & partOforiginal.part.appertureHole & ResourceStrings.GetString(57955))

                ' The position is offset by width and length scaled by 500. Vertical parts swap
                ' which dimension applies to X and which to Y.
                If vias.part.orientationVertical Then
                    writer.WriteLine(ResourceStrings.GetString(57928) & FormatMicrons(Frmmain.printingOriginOffsetTop.X + vias.part.positionX / 10 - vias.part.width * 500) & ResourceStrings.GetString(15897) & FormatMicrons(Frmmain.A4PaperY - (Frmmain.printingOriginOffsetTop.Y + vias.part.positionY / 10 - vias.part.length * 500)) & ResourceStrings.GetString(57967))
                Else
                    writer.WriteLine(ResourceStrings.GetString(57928) & FormatMicrons(Frmmain.printingOriginOffsetTop.X + vias.part.positionX / 10 - vias.part.length * 500) & ResourceStrings.GetString(15897) & FormatMicrons(Frmmain.A4PaperY - (Frmmain.printingOriginOffsetTop.Y + vias.part.positionY / 10 - vias.part.width * 500)) & ResourceStrings.GetString(57967))

                End If
            End If
        Next
        writer.WriteLine(ResourceStrings.GetString(57958))

    End Sub

    Sub SaveDeviceData(ByRef writer As BinaryWriter, ByRef devicePart As partObjectClass, ByRef partTypes As ArrayList, ByRef sParameterData As SParameterDataClass)

        ' Failures are shown through ChartUtilities and not rethrown, so the caller carries on
        ' with a stream that may be only partly written.
        Try
            writer.Write(ResourceStrings.GetString(58159))
            WritePart(writer, devicePart, Frmmain.Devicee)
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage(ResourceStrings.GetString(58186), ex)
        End Try
    End Sub

End Module
End Namespace
