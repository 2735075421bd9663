' Writes a plot file as text through a StreamWriter: fixed header lines, a closed outline of the
' circuit board, one outline rectangle and one text label for each part of the listed types, then
' a closing line. All fixed text comes from ResourceStrings, and all coordinates come from
' Frmmain's shared state: printing origin, paper height, board size, scale factors and glyph
' tables. Every point is shifted by the printing origin, and its Y is flipped as A4PaperY minus
' (origin Y plus y), so larger y values land lower on the page. DrawRectangle and DrawLabel are
' called from WritePlotFile between the board outline and the closing line, so their output lands
' inside that section.
Option Compare Text
Imports System.IO
Imports Selrorio

Namespace PartLayout
Partial Module GerberWriter

    ''' <summary>
    ''' Scales value by 1000 and rounds to a whole number with CInt, which rounds halves to the
    ''' nearest even integer; for example 12.3456 gives about 12345.6 and then "12346".
    ''' </summary>
    Public Function FormatMicrons(ByVal value As Single) As String
        ' NaN fails this test because NaN never equals itself, so it yields an empty string.
        If value = value Then
            Return CStr(CInt(value * 1000))
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Rounds to two decimals: 3.14159 becomes 314.159, CInt gives 314, and dividing by 100 gives
    ''' 3.14, written as "3.14"; the / operator returns a Double, so the decimals survive.
    ''' </summary>
    Public Function FormatHundredths(ByVal value As Single) As String
        ' Infinite or NaN input returns an empty string before CInt is reached.
        If Double.IsInfinity(value) Or Double.IsNaN(value) Then
            Return ""
        Else
            Return CStr(CInt(value * 100) / 100)
        End If
    End Function

    ''' <summary>
    ''' Emits the whole file in a fixed order: header, board outline, part outlines and labels,
    ''' closing line. The writer must already be open, and nothing here flushes or closes it. The
    ''' For Each casts every element of partsList to partObjectClass, so an element of any other
    ''' type raises an exception.
    ''' </summary>
    Public Sub WritePlotFile(ByRef writer As System.IO.StreamWriter, ByRef partsList As System.Collections.ArrayList, ByRef traceList As System.Collections.ArrayList, ByVal projectName As String)

        Dim partObject As partObjectClass

        writer.WriteLine(ResourceStrings.GetString(57688))
        writer.WriteLine(ResourceStrings.GetString(57707))
        writer.WriteLine(ResourceStrings.GetString(57734))
        writer.WriteLine(ResourceStrings.GetString(57749))
        writer.WriteLine(ResourceStrings.GetString(57768))
        writer.WriteLine(ResourceStrings.GetString(57787))
        ' The project name is placed between two fixed resource strings with no escaping.
        writer.WriteLine(ResourceStrings.GetString(57806) & projectName & ResourceStrings.GetString(57813))
        writer.WriteLine(ResourceStrings.GetString(57818))
        writer.WriteLine(ResourceStrings.GetString(57829))
        writer.WriteLine(ResourceStrings.GetString(57848))
        writer.WriteLine(ResourceStrings.GetString(57865))
        writer.WriteLine(ResourceStrings.GetString(57878))
        writer.WriteLine(ResourceStrings.GetString(57913))

        ' Board outline starts at the board's top-left corner at the printing origin; the next
        ' four lines trace right, down, left and up to close it, and each of those writes only the
        ' coordinate that changes.
        writer.WriteLine(
            ResourceStrings.GetString(57928) & FormatMicrons(
                                 Frmmain.printingOriginOffsetTop.X) & ResourceStrings.GetString(15897) &
            FormatMicrons(Frmmain.A4PaperY - Frmmain.printingOriginOffsetTop.Y) & ResourceStrings.GetString(57937))

        writer.WriteLine(
            ResourceStrings.GetString(15730) & FormatMicrons(Frmmain.printingOriginOffsetTop.X + Frmmain.circuitBoardWidth) &
            ResourceStrings.GetString(57946))

        ' The bottom edge lies circuitBoardHeight further down, so after the flip its written Y is
        ' smaller than the top edge's.
        writer.WriteLine(
            ResourceStrings.GetString(15897) &
            FormatMicrons(Frmmain.A4PaperY - (Frmmain.printingOriginOffsetTop.Y + Frmmain.circuitBoardHeight)) & ResourceStrings.GetString(57955))

        writer.WriteLine(
            ResourceStrings.GetString(15730) & FormatMicrons(Frmmain.printingOriginOffsetTop.X) & ResourceStrings.GetString(57955))

        writer.WriteLine(
            ResourceStrings.GetString(15897) &
            FormatMicrons(Frmmain.A4PaperY - Frmmain.printingOriginOffsetTop.Y) & ResourceStrings.GetString(57955))

        ' write all the device silkscreen rectangles 
        For Each partObject In partsList

            ' Only the three listed part types get an outline and a label; any other type is
            ' skipped with no output.
            Select Case partObject.part.partType

                Case Frmmain.Lumpedd, Frmmain.Devicee, Frmmain.Antennaa

                    ' Vertical parts put width along X and length along Y, while horizontal parts
                    ' swap them. Position is divided by 10 and size multiplied by 1000 before
                    ' subtracting, so positionX 5000 with width 0.002 gives a left edge at 498 and
                    ' a width of 2.
                    If (partObject.part.orientationVertical) Then

                        DrawRectangle(writer,
                                      partObject.part.positionX / 10 -
                                      partObject.part.width * 1000,
                                      partObject.part.positionY / 10 -
                                      partObject.part.length * 1000,
                                      partObject.part.width * 1000,
                                      partObject.part.length * 1000)

                        ' The vertical label offset is added in X and subtracted in Y, scaled by
                        ' Frmmain.xScale and yScale; the horizontal branch uses the opposite
                        ' signs.
                        DrawLabel(writer,
                                  partObject.part.positionX / 10 +
                                  partObject.part.drawDescripitonStringOffsetPosVertical.X *
                                  Frmmain.xScale,
                                  partObject.part.positionY / 10 -
                                  partObject.part.drawDescripitonStringOffsetPosVertical.Y *
                                  Frmmain.yScale,
                                  partObject.part.drawDescriptionString,
                                  True)
                    Else

                        DrawRectangle(writer,
                                      partObject.part.positionX / 10 -
                                      partObject.part.length * 1000,
                                      partObject.part.positionY / 10 -
                                      partObject.part.width * 1000,
                                      partObject.part.length * 1000,
                                      partObject.part.width * 1000)

                        DrawLabel(writer,
                                  partObject.part.positionX / 10 -
                                  partObject.part.drawDescripitonStringOffsetPosHorizontal.X * Frmmain.xScale,
                                  partObject.part.positionY / 10 +
                                  partObject.part.drawDescripitonStringOffsetPosHorizontal.Y * Frmmain.yScale,
                                  partObject.part.drawDescriptionString,
                                  False)
                    End If
            End Select
        Next

        ' The closing line is written only after every part, so all drawing above comes before it.
        writer.WriteLine(ResourceStrings.GetString(57958))

    End Sub

    ''' <summary>
    ''' Draws text as strokes from Frmmain's glyph tables. Each character takes one cell of 10 times
    ''' thickness (1.0 with thickness 0.1), advancing right for horizontal text and towards smaller
    ''' y for vertical text.
    ''' </summary>
    Public Sub DrawLabel(ByRef writer As System.IO.StreamWriter,
                         ByRef posX As Single,
                         ByRef posY As Single,
                         ByRef text As String, ByVal vertical As Boolean)

        ' Glyph coordinates are cell units from 0 to 10, and multiplying by thickness maps them to
        ' drawing units.
        Dim thickness As Single = 0.1
        Dim chr As Integer
        Dim _
            x, _
            y As _
            Single
        ' posX and posY are ByRef, so the cursor advances in local copies and the caller's
        ' arguments stay unchanged.
        x = posX
        y = posY

        Dim i As Integer
        Dim q As Integer

        ' Holds the current character's glyph array, indexed as glyph(point, axis); rows 0 and 1
        ' are written with their own trailing resource strings, and later rows share one.
        Dim _
            glyph As _
            New Object

        For i = 1 To Len(text) 'i = index of char
            ' Asc gives the character code, so the Select below works on ASCII ranges.
            chr = Asc(Mid(text, i, 1))

            Select Case chr

                ' A space, or any character not matched below, only moves the cursor; the check
                ' further down makes sure nothing is drawn for it.
                Case 32, Is < 48, 58 To 64, 91 To 96, Is > 122             'space
                    If vertical Then
                        y = y - 10 * thickness
                    Else
                        x = x + 10 * thickness

                    End If

                ' Each table is indexed from zero, so '0', 'A' and 'a' map to entry 0, and 'C'
                ' (67) maps to upperCaseGerber(2).
                Case 48 To 57 ' Numbers  0 to 9
                    glyph = Frmmain.numberGerber(chr - 48)
                Case 65 To 90 ' Uppercase  A to Z
                    glyph = Frmmain.upperCaseGerber(chr - 65)
                Case 97 To 122 ' Lowercase a to z
                    glyph = Frmmain.lowerCaseGerber(chr - 97)
            End Select

            ' glyph is not reset between characters, so without this check a skipped character
            ' would redraw the previous character's glyph.
            If Not (chr >= 48 And chr <= 57 Or chr >= 65 And chr <= 90 Or chr >= 97 And chr <= 122) Then

            Else
                If vertical Then

                    ' Lowercase i and j get an extra dot. Here it sits 2 cell units across and 5
                    ' along, the horizontal offsets swapped so the dot rotates with the glyph.
                    If chr = 105 Or chr = 106 Then
                        writer.WriteLine(
                            ResourceStrings.GetString(57928) &
                            FormatMicrons(
                                Frmmain.printingOriginOffsetTop.X + x + 2 * thickness) & ResourceStrings.GetString(15897) &
                            FormatMicrons(
                                Frmmain.A4PaperY - (Frmmain.printingOriginOffsetTop.Y + y + 5 * thickness)) & ResourceStrings.GetString(57967))

                    End If
                    ' Vertical text turns the glyph: its second axis becomes X and its first
                    ' becomes Y, each mirrored as 10 minus the value. A point (2, 8) lands 0.2
                    ' right and 0.8 down from the cursor before the page flip.
                    writer.WriteLine(ResourceStrings.GetString(57928) &
                                    FormatMicrons(Frmmain.printingOriginOffsetTop.X + x + (10 - glyph(0, 1)) * thickness) &
                                    ResourceStrings.GetString(15897) &
                                    FormatMicrons(
                                        Frmmain.A4PaperY - (Frmmain.printingOriginOffsetTop.Y + y + (10 - glyph(0, 0)) * thickness)) &
                                    ResourceStrings.GetString(57937))


                    writer.WriteLine(
                        ResourceStrings.GetString(15730) & FormatMicrons(Frmmain.printingOriginOffsetTop.X + x + (10 - glyph(1, 1)) * thickness) &
                        ResourceStrings.GetString(15897) &
                        FormatMicrons(Frmmain.A4PaperY - (Frmmain.printingOriginOffsetTop.Y + y + (10 - glyph(1, 0)) * thickness)) &
                        ResourceStrings.GetString(57946))

                    ' The loop's end value comes from a late-bound call on glyph, named by a
                    ' resource string, with argument 0; rows from 2 up to that value are written.
                    For q = 2 To CInt(CallByName(glyph, ResourceStrings.GetString(57976), CallType.Get, 0))
                        writer.WriteLine(
                            ResourceStrings.GetString(15730) &
                            FormatMicrons(Frmmain.printingOriginOffsetTop.X + x + (10 - glyph(q, 1)) * thickness) &
                            ResourceStrings.GetString(15897) &
                            FormatMicrons(
                                Frmmain.A4PaperY - (Frmmain.printingOriginOffsetTop.Y + y + (10 - glyph(q, 0)) * thickness)) & ResourceStrings.GetString(57955))
                        writer.WriteLine(
                            ResourceStrings.GetString(15730) &
                            FormatMicrons(Frmmain.printingOriginOffsetTop.X + x + (10 - glyph(q, 1)) * thickness) &
                            ResourceStrings.GetString(15897) &
                            FormatMicrons(
                                Frmmain.A4PaperY - (Frmmain.printingOriginOffsetTop.Y + y + (10 - glyph(q, 0)) * thickness)) & ResourceStrings.GetString(57955))
                    Next q

                    ' Advance one cell downward for the next character.
                    y = y - 10 * thickness

                Else
                    'print x-horizontal font text

                    If chr = 105 Or chr = 106 Then
                        ' The horizontal dot for i and j sits 5 cell units across and 2 along, the
                        ' unrotated counterpart of the vertical dot.
                        writer.WriteLine(
                            ResourceStrings.GetString(57928) &
                            FormatMicrons(
                                Frmmain.printingOriginOffsetTop.X + x + 5 * thickness) & ResourceStrings.GetString(15897) &
                            FormatMicrons(
                                Frmmain.A4PaperY - (Frmmain.printingOriginOffsetTop.Y + y + 2 * thickness)) & ResourceStrings.GetString(57967))

                    End If

                    ' Horizontal text keeps the glyph's first axis as X without mirroring and maps
                    ' the second axis to Y as 10 minus the value, so a point (2, 8) lands 0.2
                    ' right and 0.2 down from the cursor.
                    writer.WriteLine(
                        ResourceStrings.GetString(57928) & FormatMicrons(Frmmain.printingOriginOffsetTop.X + x + glyph(0, 0) * thickness) & ResourceStrings.GetString(15897) &
                        FormatMicrons(Frmmain.A4PaperY - (Frmmain.printingOriginOffsetTop.Y + y + (10 - glyph(0, 1)) * thickness)) &
                        ResourceStrings.GetString(57937))

                    writer.WriteLine(
                        ResourceStrings.GetString(15730) & FormatMicrons(Frmmain.printingOriginOffsetTop.X + x + glyph(1, 0) * thickness) & ResourceStrings.GetString(15897) &
                        FormatMicrons(Frmmain.A4PaperY - (Frmmain.printingOriginOffsetTop.Y + y + (10 - glyph(1, 1)) * thickness)) &
                        ResourceStrings.GetString(57946))

                    For q = 2 To CInt(CallByName(glyph, ResourceStrings.GetString(57976), CallType.Get, 0))
                        writer.WriteLine(
                            ResourceStrings.GetString(15730) &
                            FormatMicrons(Frmmain.printingOriginOffsetTop.X + x + glyph(q, 0) * thickness) & ResourceStrings.GetString(15897) &
                            FormatMicrons(Frmmain.A4PaperY - (Frmmain.printingOriginOffsetTop.Y + y + (10 - glyph(q, 1)) * thickness)) &
                            ResourceStrings.GetString(57955))

                    Next q

                    ' Advance one cell to the right for the next character.
                    x = x + 10 * thickness

                End If
            End If
        Next i

    End Sub

    ''' <summary>
    ''' Traces a closed rectangle with top-left corner (posX, posY) in five lines: move to the
    ''' corner, then go right by width, down by length, back left and back up. With A4PaperY 297,
    ''' origin Y 10 and posY 20, the corner's Y is 297 - 30 = 267, written as "267000".
    ''' </summary>
    Public Sub DrawRectangle(ByRef writer As System.IO.StreamWriter,
                             ByRef posX As Single,
                             ByRef posY As Single,
                             ByRef width As Single,
                             ByRef length As Single)

        writer.WriteLine(
            ResourceStrings.GetString(57928) & FormatMicrons(Frmmain.printingOriginOffsetTop.X + posX) &
            ResourceStrings.GetString(15897) & FormatMicrons(Frmmain.A4PaperY - (Frmmain.printingOriginOffsetTop.Y + posY)) &
            ResourceStrings.GetString(57937))

        writer.WriteLine(
            ResourceStrings.GetString(15730) & FormatMicrons(Frmmain.printingOriginOffsetTop.X + posX + width) & ResourceStrings.GetString(57946))

        ' Only Y changes along this edge, so only the Y value is written.
        writer.WriteLine(
            ResourceStrings.GetString(15897) &
            FormatMicrons(Frmmain.A4PaperY - (Frmmain.printingOriginOffsetTop.Y + posY + length)) & ResourceStrings.GetString(57955))

        writer.WriteLine(
            ResourceStrings.GetString(15730) & FormatMicrons(Frmmain.printingOriginOffsetTop.X + posX) &
            ResourceStrings.GetString(57955))

        writer.WriteLine(
            ResourceStrings.GetString(15897) & FormatMicrons(Frmmain.A4PaperY - (Frmmain.printingOriginOffsetTop.Y + posY)) &
            ResourceStrings.GetString(57955))

    End Sub


End Module
End Namespace
