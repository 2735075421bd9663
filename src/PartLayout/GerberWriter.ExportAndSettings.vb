' Writes S-parameter sweep data as separator-delimited text rows, and saves and restores
' application settings as a text file with one key per line. ExportSParameters writes into a
' writer that the caller opened, and it leaves that writer open. SaveSettings and LoadSettings
' share one file format: a signature line, then one line per setting. LoadSettings splits each
' line at a separator taken from the resource table and applies the values it recognises to the
' main form and to shared Frmmain fields. Option Compare Text makes the string "=" and Select Case
' comparisons below case-insensitive.
Option Compare Text
Imports System.IO
Imports Selrorio
Namespace PartLayout
Module GerberWriter
    ''' <summary>
    ''' Writes the header, then two fixed resource lines, then one row per sweep point. Each row has
    ''' 25 fields: the frequency, then real and imaginary pairs for 12 of the 16 matrix entries. The
    ''' entries (0,3), (1,1), (1,2) and (1,3) are not written.
    ''' </summary>
    Public Sub ExportSParameters(ByRef writer As System.IO.StreamWriter, ByRef sParameterData As Selrorio.SParameterDataClass, ByRef headerLine As String, ByRef extraText As String)
        Dim s As Integer
        Dim nSparamsIndex As Integer
        Dim s1 As String = ""
        Dim s2 As String = ""
        writer.WriteLine(headerLine)
        s1 = ResourceStrings.GetString(51371)
        s2 = ResourceStrings.GetString(59438)
        writer.WriteLine(s1)
        writer.WriteLine(s2)
        Dim c As ComplexNumbersModule.ComplexNumber
        ' The bound is inclusive, so noOfPoints + 1 rows are written, and sParameters must have a
        ' first index that reaches noOfPoints.
        For nSparamsIndex = 0 To sParameterData.noOfPoints
            ' Only the (i,0,0) entry supplies the frequency column, so every other entry at the
            ' same point is assumed to share that frequency.
            s1 = CStr(sParameterData.sParameters(nSparamsIndex, 0, 0).frequency)
            s1 = s1 +
                Frmmain.exportSeparator +
                CStr(sParameterData.sParameters(nSparamsIndex, 0, 0).real) +
                Frmmain.exportSeparator +
                CStr(sParameterData.sParameters(nSparamsIndex, 0, 0).imaginary)
            s1 = s1 +
                Frmmain.exportSeparator +
                CStr(sParameterData.sParameters(nSparamsIndex, 0, 1).real) +
                Frmmain.exportSeparator +
                CStr(sParameterData.sParameters(nSparamsIndex, 0, 1).imaginary)
            s1 = s1 +
                Frmmain.exportSeparator +
                CStr(sParameterData.sParameters(nSparamsIndex, 0, 2).real) +
                Frmmain.exportSeparator +
                CStr(sParameterData.sParameters(nSparamsIndex, 0, 2).imaginary)
            s1 = s1 +
                Frmmain.exportSeparator +
                CStr(sParameterData.sParameters(nSparamsIndex, 1, 0).real) +
                Frmmain.exportSeparator +
                CStr(sParameterData.sParameters(nSparamsIndex, 1, 0).imaginary)
            'changed output format to impedance instead of 50 ohm gamma.
            c.re = sParameterData.sParameters(nSparamsIndex, 2, 0).real
            c.im = sParameterData.sParameters(nSparamsIndex, 2, 0).imaginary
            ' Only entries (2,0) and (2,1) go through ComplexGammaToImpedance, so their four
            ' columns hold converted values while every other column is written as stored. Both
            ' parts of c are set before each conversion, so nothing carries over between entries
            ' or rows.
            c = ComplexGammaToImpedance(c)
            s1 = s1 +
                Frmmain.exportSeparator +
                CStr(c.re) +
                Frmmain.exportSeparator +
                CStr(c.im)
            c.re = sParameterData.sParameters(nSparamsIndex, 2, 1).real
            c.im = sParameterData.sParameters(nSparamsIndex, 2, 1).imaginary
            c = ComplexGammaToImpedance(c)
            s1 = s1 +
                Frmmain.exportSeparator +
                CStr(c.re) +
                Frmmain.exportSeparator +
                CStr(c.im)
            'changed output format to impedance instead of 50 ohm gamma. end.
            s1 = s1 +
                Frmmain.exportSeparator +
                CStr(sParameterData.sParameters(nSparamsIndex, 2, 2).real) +
                Frmmain.exportSeparator +
                CStr(sParameterData.sParameters(nSparamsIndex, 2, 2).imaginary)
            s1 = s1 +
                Frmmain.exportSeparator +
                CStr(sParameterData.sParameters(nSparamsIndex, 2, 3).real) +
                Frmmain.exportSeparator +
                CStr(sParameterData.sParameters(nSparamsIndex, 2, 3).imaginary)
            s1 = s1 +
                Frmmain.exportSeparator +
                CStr(sParameterData.sParameters(nSparamsIndex, 3, 0).real) +
                Frmmain.exportSeparator +
                CStr(sParameterData.sParameters(nSparamsIndex, 3, 0).imaginary)
            s1 = s1 +
                Frmmain.exportSeparator +
                CStr(sParameterData.sParameters(nSparamsIndex, 3, 1).real) +
                Frmmain.exportSeparator +
                CStr(sParameterData.sParameters(nSparamsIndex, 3, 1).imaginary)
            s1 = s1 +
                Frmmain.exportSeparator +
                CStr(sParameterData.sParameters(nSparamsIndex, 3, 2).real) +
                Frmmain.exportSeparator +
                CStr(sParameterData.sParameters(nSparamsIndex, 3, 2).imaginary)
            s1 = s1 +
                Frmmain.exportSeparator +
                CStr(sParameterData.sParameters(nSparamsIndex, 3, 3).real) +
                Frmmain.exportSeparator +
                CStr(sParameterData.sParameters(nSparamsIndex, 3, 3).imaginary)
            ' The row is written only after all 25 fields are joined, so each sweep point takes
            ' exactly one line. CStr formats the numbers with the current culture.
            writer.WriteLine(s1)
        Next
    End Sub
    ''' <summary>
    ''' Reads key/value lines into the main form and Frmmain. If the first line does not match the
    ''' signature, no keys are read and the form keeps its current size.
    ''' </summary>
    Public Sub LoadSettings(ByVal path As String, ByVal fileName As String)
        Dim s1 As String
        Dim s2 As String
        Dim i As Integer
        Dim x As Integer
        ' Zero here means the key was not read. The size is therefore applied only for values
        ' above zero, so a saved zero or negative dimension keeps the form's current one.
        Dim width As Integer = Nothing
        Dim height As Integer = Nothing
        Dim pos As Integer

        ' path and fileName are joined as they are, so path must already end with a directory
        ' separator. FileMode.Open throws if the file does not exist, and this happens before the
        ' Try, so there is nothing yet to close.
        Dim fs As New FileStream(path + fileName, FileMode.Open, FileAccess.Read)
        Dim sr As New StreamReader(fs)
        Try
        i = 0
        s1 = sr.ReadLine
        s1 = s1.Trim
        ' The signature line is trimmed and lowered before the comparison, so surrounding spaces
        ' and letter case do not stop the match.
        s1 = s1.ToLower
        If s1 = ResourceStrings.GetString(59584) Then
            ' At most 100 key lines are read. SaveSettings writes 32, which leaves room for more
            ' keys.
            While sr.Peek > -1 And i < 100
                i = i + 1
                s1 = sr.ReadLine
                pos = s1.IndexOf(ResourceStrings.GetString(59631))
                ' As an example, take a 12-character line with the separator found at pos 5. Left
                ' keeps characters 0 to 3, and Right keeps the last 12 - 5 - 1 = 6 characters,
                ' which are 6 to 11. That drops characters 4 and 5 before the trims. If a line has
                ' no separator, pos is -1 and Left raises an exception, so the size and loadedFlag
                ' steps are skipped.
                s2 = Strings.Left(s1, pos - 1)
                s2 = s2.ToLower
                s2 = s2.Trim
                s1 = Strings.Right(s1, s1.Length - pos - 1)
                s1 = s1.Trim
                ' Keys that match no case are ignored silently. Because of Option Compare Text,
                ' the match does not depend on case.
                Select Case s2

                    Case ResourceStrings.GetString(59634)
                        ' The value is converted from string to Integer implicitly, so a
                        ' non-numeric value throws. Left and Top are applied at once, unlike width
                        ' and height.
                        x = s1
                        AppAccessors.Forms.MainForm.Left = x
                    Case ResourceStrings.GetString(59667)
                        x = s1
                        AppAccessors.Forms.MainForm.Top = x
                    Case ResourceStrings.GetString(59698)
                        x = s1
                        ' The width is only stored here. It is applied together with the height
                        ' after the loop.
                        width = x
                    Case ResourceStrings.GetString(59733)
                        x = s1
                        height = x

                    Case ResourceStrings.GetString(59770)
                        ' Only this value gets a second trim, which changes nothing because s1 was
                        ' already trimmed above.
                        Frmmain.openSaveName = s1.Trim

                    Case ResourceStrings.GetString(59789)
                        AppAccessors.Forms.MainForm.StartFrequencyTextBox.Text = s1

                    Case ResourceStrings.GetString(59820)
                        AppAccessors.Forms.MainForm.StopFrequencyTextBox.Text = s1
                    Case ResourceStrings.GetString(59849)
                        AppAccessors.Forms.MainForm.MaxdBTextBox.Text = s1
                    Case ResourceStrings.GetString(59860)
                        AppAccessors.Forms.MainForm.MindBTextBox.Text = s1
                    Case ResourceStrings.GetString(59871)
                        AppAccessors.Forms.MainForm.NoOfPointsTextBox.Text = s1
                    Case ResourceStrings.GetString(59904)
                        AppAccessors.Forms.MainForm.setUpFile = s1
                    Case ResourceStrings.GetString(59925)
                        AppAccessors.Forms.MainForm.setUpPath = s1
                    Case ResourceStrings.GetString(59946)
                        Frmmain.footPrintLibraryName = s1
                    Case ResourceStrings.GetString(59991)
                        Frmmain.footPrintPath = s1
                    Case ResourceStrings.GetString(60036)
                        ' From here on, values go straight into shared Frmmain fields, and any
                        ' conversion depends on each field's declared type.
                        Frmmain.Permittivity = s1
                    Case ResourceStrings.GetString(17432)
                        Frmmain.CharacteristicImpedance = s1

                    Case ResourceStrings.GetString(60041)
                        Frmmain.componentSweepfreq = s1
                    Case ResourceStrings.GetString(60092)
                        Frmmain.boardThickness = s1
                    Case ResourceStrings.GetString(60123)
                        Frmmain.copperThickness = s1
                    Case ResourceStrings.GetString(60156)
                        Frmmain.copperResistance = s1
                    Case ResourceStrings.GetString(60191)
                        Frmmain.airHeight = s1

                    Case ResourceStrings.GetString(60212)
                        Frmmain.lossTangent = s1
                    Case ResourceStrings.GetString(60237)
                        Frmmain.lossTangentFrequency = s1
                    Case ResourceStrings.GetString(60282)
                        Frmmain.lossTangentMultiplierString = s1
                    Case ResourceStrings.GetString(60343)
                        Frmmain.lossTangentMultiplier = s1
                    Case ResourceStrings.GetString(60390)
                        Frmmain.coupling = s1
                    Case ResourceStrings.GetString(60407)
                        ' Each coordinate of the two printing offsets is read as its own key, so
                        ' either coordinate can be missing independently.
                        Frmmain.printingOriginOffsetTop.X = s1
                    Case ResourceStrings.GetString(60464)
                        Frmmain.printingOriginOffsetTop.Y = s1
                    Case ResourceStrings.GetString(60521)
                        Frmmain.printingOriginOffsetBottom.X = s1
                    Case ResourceStrings.GetString(60584)
                        Frmmain.printingOriginOffsetBottom.Y = s1
                    Case ResourceStrings.GetString(60647)
                        Frmmain.alignmentLinesOffset = s1
                    Case ResourceStrings.GetString(60692)
                        Frmmain.zLevel = s1
                End Select
            End While
        End If
        ' Size is set once, after all lines are read, so width and height can appear in either
        ' order. A missing key keeps the form's current value for that dimension.
        AppAccessors.Forms.MainForm.Size = New Size(If(width > 0, width, AppAccessors.Forms.MainForm.Width), If(height > 0, height, AppAccessors.Forms.MainForm.Height))
        ' This is reached whenever no exception occurred, including when the signature did not
        ' match and no keys were read.
        Frmmain.loadedFlag = True
        Finally
        ' Runs on both normal and exception paths, so the file is released even when a line fails
        ' to parse.
        sr.Close()
        fs.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Writes the signature line first so that the first-line check in LoadSettings passes, then
    ''' writes 32 lines, each a resource prefix followed by a value. The prefixes here and the keys
    ''' and separator that LoadSettings looks up come from different resource IDs, so they must stay
    ''' consistent for a saved file to load back.
    ''' </summary>
    Public Sub SaveSettings(ByVal path As String, ByVal fileName As String)
        Dim s1 As String

        ' FileMode.Create replaces any existing file, so settings from before are lost even if
        ' this method stops partway.
        Dim fs As New FileStream(path + fileName, FileMode.Create, FileAccess.Write)
        Dim sw As New StreamWriter(fs)
        s1 = ResourceStrings.GetString(60707)
        sw.WriteLine(s1)
        s1 = ResourceStrings.GetString(60754) + AppAccessors.Forms.MainForm.Left.ToString
        sw.WriteLine(s1)
        s1 = ResourceStrings.GetString(60793) + AppAccessors.Forms.MainForm.Top.ToString
        sw.WriteLine(s1)
        ' Width and height are written from Size. LoadSettings applies them only when they are
        ' above zero.
        s1 = ResourceStrings.GetString(60830) + AppAccessors.Forms.MainForm.Size.Width.ToString
        sw.WriteLine(s1)
        s1 = ResourceStrings.GetString(60871) + AppAccessors.Forms.MainForm.Size.Height.ToString
        sw.WriteLine(s1)
        sw.WriteLine(ResourceStrings.GetString(60914) + Frmmain.openSaveName)
        sw.WriteLine(ResourceStrings.GetString(60939) + AppAccessors.Forms.MainForm.StartFrequencyTextBox.Text)
        sw.WriteLine(ResourceStrings.GetString(60976) + AppAccessors.Forms.MainForm.StopFrequencyTextBox.Text)
        sw.WriteLine(ResourceStrings.GetString(61011) + AppAccessors.Forms.MainForm.MaxdBTextBox.Text)
        sw.WriteLine(ResourceStrings.GetString(61028) + AppAccessors.Forms.MainForm.MindBTextBox.Text)
        sw.WriteLine(ResourceStrings.GetString(61045) + AppAccessors.Forms.MainForm.NoOfPointsTextBox.Text)
        sw.WriteLine(ResourceStrings.GetString(61084) + AppAccessors.Forms.MainForm.setUpFile)
        sw.WriteLine(ResourceStrings.GetString(61111) + AppAccessors.Forms.MainForm.setUpPath)
        sw.WriteLine(ResourceStrings.GetString(61138) + Frmmain.footPrintLibraryName)
        sw.WriteLine(ResourceStrings.GetString(61189) + Frmmain.footPrintPath)
        ' The numeric settings are written with ToString, which uses the current culture.
        ' LoadSettings reads them back through the assignments it makes.
        s1 = ResourceStrings.GetString(61240) + Frmmain.Permittivity.ToString
        sw.WriteLine(s1)
        s1 = ResourceStrings.GetString(61251) + Frmmain.CharacteristicImpedance.ToString
        sw.WriteLine(s1)

        s1 = ResourceStrings.GetString(61260) + Frmmain.componentSweepfreq.ToString
        sw.WriteLine(s1)
        s1 = ResourceStrings.GetString(61317) + Frmmain.boardThickness.ToString
        sw.WriteLine(s1)
        s1 = ResourceStrings.GetString(61354) + Frmmain.copperThickness.ToString
        sw.WriteLine(s1)
        s1 = ResourceStrings.GetString(61393) + Frmmain.copperResistance.ToString
        sw.WriteLine(s1)
        s1 = ResourceStrings.GetString(61434) + Frmmain.airHeight.ToString
        sw.WriteLine(s1)
        s1 = ResourceStrings.GetString(61461) + Frmmain.lossTangent.ToString
        sw.WriteLine(s1)
        s1 = ResourceStrings.GetString(61492) + Frmmain.lossTangentFrequency.ToString
        sw.WriteLine(s1)
        ' The multiplier is stored twice, once as its string form and once as the numeric value on
        ' the next line, and LoadSettings restores each one under its own key.
        s1 = ResourceStrings.GetString(61543) + Frmmain.lossTangentMultiplierString
        sw.WriteLine(s1)
        s1 = ResourceStrings.GetString(61610) + Frmmain.lossTangentMultiplier.ToString
        sw.WriteLine(s1)
        s1 = ResourceStrings.GetString(61663) + Frmmain.coupling.ToString
        sw.WriteLine(s1)
        ' The offsets are split into separate X and Y lines to match the per-coordinate keys in
        ' LoadSettings.
        s1 = ResourceStrings.GetString(61686) + Frmmain.printingOriginOffsetTop.X.ToString
        sw.WriteLine(s1)
        s1 = ResourceStrings.GetString(61749) + Frmmain.printingOriginOffsetTop.Y.ToString
        sw.WriteLine(s1)
        s1 = ResourceStrings.GetString(61812) + Frmmain.printingOriginOffsetBottom.X.ToString
        sw.WriteLine(s1)
        s1 = ResourceStrings.GetString(61881) + Frmmain.printingOriginOffsetBottom.Y.ToString
        sw.WriteLine(s1)
        s1 = ResourceStrings.GetString(61950) + Frmmain.alignmentLinesOffset.ToString
        sw.WriteLine(s1)
        s1 = ResourceStrings.GetString(62001) + Frmmain.zLevel.ToString
        sw.WriteLine(s1)
        ' Closing the writer flushes its buffered lines to the file. Without this step, the end of
        ' the settings could be missing from the file.
        sw.Close()
        fs.Close()
    End Sub

End Module
End Namespace
