Option Compare Text

Imports Selrorio

Namespace PartLayout
Partial Module GerberWriter
    ''' <summary>
    ''' Restores a saved antenna near-field and far-field state from a binary stream into shared
    ''' fields on Frmmain. The sequence is a marker string, a version and byte-length pair, the
    ''' scalar settings, and then three blocks of complex surface currents stored as Single values.
    ''' Each read advances the stream, so the field order here must match the writer exactly. A
    ''' header mismatch makes the method return before any Frmmain field is assigned, although the
    ''' stream has already moved past the bytes read so far.
    ''' </summary>
    Public Sub LoadAntennaSettings(ByRef reader As IO.BinaryReader)
        Dim readVersionNo, byteLength As Integer
        Dim ch As String

        ch = reader.ReadString
        ' Because of Option Compare Text, this marker comparison ignores case. On a mismatch the
        ' method beeps, shows a resource message and returns with all settings untouched.
        If ch <> ResourceStrings.GetString(58685) Then
            Beep()
            MessageBox.Show(ResourceStrings.GetString(59083))
            Exit Sub
        End If
        ' Two Int32 values follow the marker. This loader accepts only version 1 with a byte
        ' length of 0, while the extended loader below requires 4, so a stream written in one
        ' layout is rejected by the other loader.
        readVersionNo = reader.ReadInt32
        byteLength = reader.ReadInt32

        If readVersionNo <> 1 Or byteLength <> 0 Then
            Beep()
            MessageBox.Show(ResourceStrings.GetString(58994))
            Exit Sub
        End If


        ' The grid sizes are read in X, Y, Z order and are passed on to Initialise_NF_FF_Arrays
        ' below.
        Frmmain._sizeOfX = reader.ReadInt32
        Frmmain._sizeOfY = reader.ReadInt32
        Frmmain._sizeOfZ = reader.ReadInt32


        ' The frequency count sets the upper bound of the Fourier constant arrays and the range of
        ' the outer loop of each current block. A count of 0 makes all three blocks read nothing.
        Frmmain.NoOfAntennaFrequencies = reader.ReadInt32

        ' These are inclusive index bounds of the antenna box, and the loops run from Start to End
        ' inclusive. For example, Start_i = 2 and End_i = 5 cover 4 positions. If End is below
        ' Start, that loop is skipped and no values are consumed for it.
        Frmmain.antenna.Start_i = reader.ReadInt32
        Frmmain.antenna.End_i = reader.ReadInt32
        Frmmain.antenna.Start_j = reader.ReadInt32
        Frmmain.antenna.End_j = reader.ReadInt32
        Frmmain.antenna.Start_k = reader.ReadInt32
        Frmmain.antenna.End_k = reader.ReadInt32
        Frmmain.antenna.Depth = reader.ReadInt32

        Frmmain.noOfAngles = reader.ReadInt32

        Frmmain.FDTDAntennaCenter.x = reader.ReadSingle
        Frmmain.FDTDAntennaCenter.y = reader.ReadSingle
        Frmmain.FDTDAntennaCenter.z = reader.ReadSingle

        Frmmain.CellSizeX = reader.ReadSingle
        Frmmain.CellSizeY = reader.ReadSingle
        Frmmain.CellSizeZ = reader.ReadSingle
        Frmmain.TimeStep = reader.ReadSingle

        Frmmain.antennaFrequencyNumber = reader.ReadInt32
        Frmmain.startFrequency = reader.ReadSingle
        Frmmain.stopFrequency = reader.ReadSingle
        Frmmain.stepFrequency = reader.ReadSingle

        ' The stored flag is mirrored onto the Display menu so that exactly one of the Linear and
        ' Log items is checked.
        Frmmain.AntennaLogFlag = reader.ReadBoolean
        If Frmmain.AntennaLogFlag = True Then
            AppAccessors.Forms.DisplayMenu.LinearDisplayToolStripMenuItem.Checked = False
            AppAccessors.Forms.DisplayMenu.LogDisplayToolStripMenuItem.Checked = True
        Else
            AppAccessors.Forms.DisplayMenu.LinearDisplayToolStripMenuItem.Checked = True
            AppAccessors.Forms.DisplayMenu.LogDisplayToolStripMenuItem.Checked = False
        End If

        ' This runs only after every size and count has been read and before any current is
        ' stored. Whatever it sets up is therefore based on this stream's values rather than on
        ' the previous state.
        AppAccessors.Forms.MainForm.fdtd.Initialise_NF_FF_Arrays(Frmmain.NoOfAntennaFrequencies, Frmmain._sizeOfX, Frmmain._sizeOfY, Frmmain._sizeOfZ, False)

        ' The far-field call receives the frequency count, the angle count and a fixed 2.
        AppAccessors.Forms.MainForm.Redim_Farfield(Frmmain.NoOfAntennaFrequencies, Frmmain.noOfAngles, 2)

        ' ReDim without Preserve discards the old contents. Its bound N gives N + 1 elements, so N
        ' = 3 yields indices 0 to 3. CalculateFourierConstantsAntenna is called after both ReDims
        ' so the arrays exist when it runs.
        ReDim Frmmain.AntennaFourierConstants(Frmmain.NoOfAntennaFrequencies)        'ReDim Fourier constants
        ReDim Frmmain.InverseAntennaFourierConstants(Frmmain.NoOfAntennaFrequencies)
        AppAccessors.Forms.MainForm.fdtd.CalculateFourierConstantsAntenna()

        ' The first block holds the currents on the (i, k) faces. For each frequency, i and k it
        ' reads 16 Single values, which is 64 bytes per cell. For example, N = 2 with i from 0 to
        ' 9 and k from 0 to 4 gives 2 × 10 × 5 × 16 = 1600 values, or 6400 bytes.
        For n As Integer = 0 To Frmmain.NoOfAntennaFrequencies - 1
            For i As Integer = Frmmain.antenna.Start_i To Frmmain.antenna.End_i
                For k As Integer = Frmmain.antenna.Start_k To Frmmain.antenna.End_k
                    ' Within a cell the order is real then imaginary, positive then negative, for
                    ' Jxy, Jzy, Mzy and then Mxy. Reordering these lines shifts every later value
                    ' in the stream.
                    Frmmain.CurrentJxyPositive(n, i, k).re = reader.ReadSingle
                    Frmmain.CurrentJxyPositive(n, i, k).im = reader.ReadSingle
                    Frmmain.CurrentJxyNegative(n, i, k).re = reader.ReadSingle
                    Frmmain.CurrentJxyNegative(n, i, k).im = reader.ReadSingle
                    Frmmain.CurrentJzyPositive(n, i, k).re = reader.ReadSingle
                    Frmmain.CurrentJzyPositive(n, i, k).im = reader.ReadSingle
                    Frmmain.CurrentJzyNegative(n, i, k).re = reader.ReadSingle
                    Frmmain.CurrentJzyNegative(n, i, k).im = reader.ReadSingle
                    Frmmain.CurrentMzyPositive(n, i, k).re = reader.ReadSingle
                    Frmmain.CurrentMzyPositive(n, i, k).im = reader.ReadSingle
                    Frmmain.CurrentMzyNegative(n, i, k).re = reader.ReadSingle
                    Frmmain.CurrentMzyNegative(n, i, k).im = reader.ReadSingle
                    Frmmain.CurrentMxyPositive(n, i, k).re = reader.ReadSingle
                    Frmmain.CurrentMxyPositive(n, i, k).im = reader.ReadSingle
                    Frmmain.CurrentMxyNegative(n, i, k).re = reader.ReadSingle
                    Frmmain.CurrentMxyNegative(n, i, k).im = reader.ReadSingle
                Next k
            Next i
        Next n

        ' The second block covers the (j, k) faces. It uses the same 16-value layout per cell, in
        ' the order Myx, Mzx, Jzx, Jyx.
        For n As Integer = 0 To Frmmain.NoOfAntennaFrequencies - 1
            For j As Integer = Frmmain.antenna.Start_j To Frmmain.antenna.End_j
                For k As Integer = Frmmain.antenna.Start_k To Frmmain.antenna.End_k
                    Frmmain.CurrentMyxPositive(n, j, k).re = reader.ReadSingle
                    Frmmain.CurrentMyxPositive(n, j, k).im = reader.ReadSingle
                    Frmmain.CurrentMyxNegative(n, j, k).re = reader.ReadSingle
                    Frmmain.CurrentMyxNegative(n, j, k).im = reader.ReadSingle
                    Frmmain.CurrentMzxPositive(n, j, k).re = reader.ReadSingle
                    Frmmain.CurrentMzxPositive(n, j, k).im = reader.ReadSingle
                    Frmmain.CurrentMzxNegative(n, j, k).re = reader.ReadSingle
                    Frmmain.CurrentMzxNegative(n, j, k).im = reader.ReadSingle
                    Frmmain.CurrentJzxPositive(n, j, k).re = reader.ReadSingle
                    Frmmain.CurrentJzxPositive(n, j, k).im = reader.ReadSingle
                    Frmmain.CurrentJzxNegative(n, j, k).re = reader.ReadSingle
                    Frmmain.CurrentJzxNegative(n, j, k).im = reader.ReadSingle
                    Frmmain.CurrentJyxPositive(n, j, k).re = reader.ReadSingle
                    Frmmain.CurrentJyxPositive(n, j, k).im = reader.ReadSingle
                    Frmmain.CurrentJyxNegative(n, j, k).re = reader.ReadSingle
                    Frmmain.CurrentJyxNegative(n, j, k).im = reader.ReadSingle
                Next k
            Next j
        Next n

        ' The third and last block covers the (i, j) faces in the order Mxz, Myz, Jyz, Jxz. The
        ' method reads nothing after it, so the stream is left just past the final value.
        For n As Integer = 0 To Frmmain.NoOfAntennaFrequencies - 1
            For i As Integer = Frmmain.antenna.Start_i To Frmmain.antenna.End_i
                For j As Integer = Frmmain.antenna.Start_j To Frmmain.antenna.End_j
                    Frmmain.CurrentMxzPositive(n, i, j).re = reader.ReadSingle
                    Frmmain.CurrentMxzPositive(n, i, j).im = reader.ReadSingle
                    Frmmain.CurrentMxzNegative(n, i, j).re = reader.ReadSingle
                    Frmmain.CurrentMxzNegative(n, i, j).im = reader.ReadSingle
                    Frmmain.CurrentMyzPositive(n, i, j).re = reader.ReadSingle
                    Frmmain.CurrentMyzPositive(n, i, j).im = reader.ReadSingle
                    Frmmain.CurrentMyzNegative(n, i, j).re = reader.ReadSingle
                    Frmmain.CurrentMyzNegative(n, i, j).im = reader.ReadSingle
                    Frmmain.CurrentJyzPositive(n, i, j).re = reader.ReadSingle
                    Frmmain.CurrentJyzPositive(n, i, j).im = reader.ReadSingle
                    Frmmain.CurrentJyzNegative(n, i, j).re = reader.ReadSingle
                    Frmmain.CurrentJyzNegative(n, i, j).im = reader.ReadSingle
                    Frmmain.CurrentJxzPositive(n, i, j).re = reader.ReadSingle
                    Frmmain.CurrentJxzPositive(n, i, j).im = reader.ReadSingle
                    Frmmain.CurrentJxzNegative(n, i, j).re = reader.ReadSingle
                    Frmmain.CurrentJxzNegative(n, i, j).im = reader.ReadSingle
                Next j
            Next i
        Next n
    End Sub

    ''' <summary>
    ''' This variant uses the same marker and the same scalar field order as LoadAntennaSettings. It
    ''' differs in requiring a byte length of 4, reading extra strings, and storing every current as
    ''' a Double of 8 bytes instead of a Single of 4.
    ''' </summary>
    Public Sub LoadAntennaSettingsExtended(ByRef reader As IO.BinaryReader)
        Dim readVersionNo, byteLength As Integer
        Dim AntennaEindex, AntennaHindex, ch As String

        ch = reader.ReadString
        If ch <> ResourceStrings.GetString(58685) Then
            Beep()
            MessageBox.Show(ResourceStrings.GetString(59083))
            Exit Sub
        End If
        readVersionNo = reader.ReadInt32
        byteLength = reader.ReadInt32
        ' In this layout a string follows the version and byte length, and it is read before the
        ' checks. A rejected stream has therefore also had this string consumed.
        AntennaEindex = reader.ReadString()

        ' Only version 1 with a byte length of 4 is accepted here. Any other pair shows the same
        ' message as the plain loader and returns.
        If readVersionNo <> 1 Or byteLength <> 4 Then
            Beep()
            MessageBox.Show(ResourceStrings.GetString(58994))
            Exit Sub
        End If


        Frmmain._sizeOfX = reader.ReadInt32
        Frmmain._sizeOfY = reader.ReadInt32
        Frmmain._sizeOfZ = reader.ReadInt32


        Frmmain.NoOfAntennaFrequencies = reader.ReadInt32

        Frmmain.antenna.Start_i = reader.ReadInt32
        Frmmain.antenna.End_i = reader.ReadInt32
        Frmmain.antenna.Start_j = reader.ReadInt32
        Frmmain.antenna.End_j = reader.ReadInt32
        Frmmain.antenna.Start_k = reader.ReadInt32
        Frmmain.antenna.End_k = reader.ReadInt32
        Frmmain.antenna.Depth = reader.ReadInt32

        Frmmain.noOfAngles = reader.ReadInt32

        Frmmain.FDTDAntennaCenter.x = reader.ReadSingle
        Frmmain.FDTDAntennaCenter.y = reader.ReadSingle
        Frmmain.FDTDAntennaCenter.z = reader.ReadSingle

        Frmmain.CellSizeX = reader.ReadSingle
        Frmmain.CellSizeY = reader.ReadSingle
        Frmmain.CellSizeZ = reader.ReadSingle
        Frmmain.TimeStep = reader.ReadSingle

        Frmmain.antennaFrequencyNumber = reader.ReadInt32
        Frmmain.startFrequency = reader.ReadSingle
        Frmmain.stopFrequency = reader.ReadSingle
        Frmmain.stepFrequency = reader.ReadSingle

        Frmmain.AntennaLogFlag = reader.ReadBoolean
        If Frmmain.AntennaLogFlag = True Then
            AppAccessors.Forms.DisplayMenu.LinearDisplayToolStripMenuItem.Checked = False
            AppAccessors.Forms.DisplayMenu.LogDisplayToolStripMenuItem.Checked = True
        Else
            AppAccessors.Forms.DisplayMenu.LinearDisplayToolStripMenuItem.Checked = True
            AppAccessors.Forms.DisplayMenu.LogDisplayToolStripMenuItem.Checked = False
        End If

        ' This repeats the setup order of the plain loader. Sizes are read first, then the
        ' near-field, far-field and Fourier arrays are set up, and only then are currents read
        ' into them.
        AppAccessors.Forms.MainForm.fdtd.Initialise_NF_FF_Arrays(Frmmain.NoOfAntennaFrequencies, Frmmain._sizeOfX, Frmmain._sizeOfY, Frmmain._sizeOfZ, False)

        AppAccessors.Forms.MainForm.Redim_Farfield(Frmmain.NoOfAntennaFrequencies, Frmmain.noOfAngles, 2)

        ReDim Frmmain.AntennaFourierConstants(Frmmain.NoOfAntennaFrequencies)        'ReDim Fourier constants
        ReDim Frmmain.InverseAntennaFourierConstants(Frmmain.NoOfAntennaFrequencies)
        AppAccessors.Forms.MainForm.fdtd.CalculateFourierConstantsAntenna()

        ' Each of the three current blocks is preceded by a string. The method reads it into
        ' AntennaHindex, which the next block's string overwrites. Only its place in the stream
        ' matters to the reads that follow.
        AntennaHindex = reader.ReadString()

        For n As Integer = 0 To Frmmain.NoOfAntennaFrequencies - 1
            For i As Integer = Frmmain.antenna.Start_i To Frmmain.antenna.End_i
                For k As Integer = Frmmain.antenna.Start_k To Frmmain.antenna.End_k
                    ' The component order is the same as in the Single layout, but each cell now
                    ' takes 16 Doubles, or 128 bytes. The earlier example of N = 2 over a 10 by 5
                    ' face therefore takes 12800 bytes in this block.
                    Frmmain.CurrentJxyPositive(n, i, k).re = reader.ReadDouble
                    Frmmain.CurrentJxyPositive(n, i, k).im = reader.ReadDouble
                    Frmmain.CurrentJxyNegative(n, i, k).re = reader.ReadDouble
                    Frmmain.CurrentJxyNegative(n, i, k).im = reader.ReadDouble
                    Frmmain.CurrentJzyPositive(n, i, k).re = reader.ReadDouble
                    Frmmain.CurrentJzyPositive(n, i, k).im = reader.ReadDouble
                    Frmmain.CurrentJzyNegative(n, i, k).re = reader.ReadDouble
                    Frmmain.CurrentJzyNegative(n, i, k).im = reader.ReadDouble
                    Frmmain.CurrentMzyPositive(n, i, k).re = reader.ReadDouble
                    Frmmain.CurrentMzyPositive(n, i, k).im = reader.ReadDouble
                    Frmmain.CurrentMzyNegative(n, i, k).re = reader.ReadDouble
                    Frmmain.CurrentMzyNegative(n, i, k).im = reader.ReadDouble
                    Frmmain.CurrentMxyPositive(n, i, k).re = reader.ReadDouble
                    Frmmain.CurrentMxyPositive(n, i, k).im = reader.ReadDouble
                    Frmmain.CurrentMxyNegative(n, i, k).re = reader.ReadDouble
                    Frmmain.CurrentMxyNegative(n, i, k).im = reader.ReadDouble
                Next k
            Next i
        Next n
        ' This string separates the (i, k) block from the (j, k) block. It must be consumed so
        ' that the next ReadDouble starts on current data.
        AntennaHindex = reader.ReadString()

        ' The (j, k) block uses the order Myx, Mzx, Jzx, Jyx, with positive before negative and
        ' real before imaginary.
        For n As Integer = 0 To Frmmain.NoOfAntennaFrequencies - 1
            For j As Integer = Frmmain.antenna.Start_j To Frmmain.antenna.End_j
                For k As Integer = Frmmain.antenna.Start_k To Frmmain.antenna.End_k
                    Frmmain.CurrentMyxPositive(n, j, k).re = reader.ReadDouble
                    Frmmain.CurrentMyxPositive(n, j, k).im = reader.ReadDouble
                    Frmmain.CurrentMyxNegative(n, j, k).re = reader.ReadDouble
                    Frmmain.CurrentMyxNegative(n, j, k).im = reader.ReadDouble
                    Frmmain.CurrentMzxPositive(n, j, k).re = reader.ReadDouble
                    Frmmain.CurrentMzxPositive(n, j, k).im = reader.ReadDouble
                    Frmmain.CurrentMzxNegative(n, j, k).re = reader.ReadDouble
                    Frmmain.CurrentMzxNegative(n, j, k).im = reader.ReadDouble
                    Frmmain.CurrentJzxPositive(n, j, k).re = reader.ReadDouble
                    Frmmain.CurrentJzxPositive(n, j, k).im = reader.ReadDouble
                    Frmmain.CurrentJzxNegative(n, j, k).re = reader.ReadDouble
                    Frmmain.CurrentJzxNegative(n, j, k).im = reader.ReadDouble
                    Frmmain.CurrentJyxPositive(n, j, k).re = reader.ReadDouble
                    Frmmain.CurrentJyxPositive(n, j, k).im = reader.ReadDouble
                    Frmmain.CurrentJyxNegative(n, j, k).re = reader.ReadDouble
                    Frmmain.CurrentJyxNegative(n, j, k).im = reader.ReadDouble
                Next k
            Next j
        Next n

        ' The final separator string comes before the (i, j) block.
        AntennaHindex = reader.ReadString()

        ' The (i, j) block uses the order Mxz, Myz, Jyz, Jxz. Nothing is read after it, so any
        ' trailing data in the stream is left for the caller.
        For n As Integer = 0 To Frmmain.NoOfAntennaFrequencies - 1
            For i As Integer = Frmmain.antenna.Start_i To Frmmain.antenna.End_i
                For j As Integer = Frmmain.antenna.Start_j To Frmmain.antenna.End_j
                    Frmmain.CurrentMxzPositive(n, i, j).re = reader.ReadDouble
                    Frmmain.CurrentMxzPositive(n, i, j).im = reader.ReadDouble
                    Frmmain.CurrentMxzNegative(n, i, j).re = reader.ReadDouble
                    Frmmain.CurrentMxzNegative(n, i, j).im = reader.ReadDouble
                    Frmmain.CurrentMyzPositive(n, i, j).re = reader.ReadDouble
                    Frmmain.CurrentMyzPositive(n, i, j).im = reader.ReadDouble
                    Frmmain.CurrentMyzNegative(n, i, j).re = reader.ReadDouble
                    Frmmain.CurrentMyzNegative(n, i, j).im = reader.ReadDouble
                    Frmmain.CurrentJyzPositive(n, i, j).re = reader.ReadDouble
                    Frmmain.CurrentJyzPositive(n, i, j).im = reader.ReadDouble
                    Frmmain.CurrentJyzNegative(n, i, j).re = reader.ReadDouble
                    Frmmain.CurrentJyzNegative(n, i, j).im = reader.ReadDouble
                    Frmmain.CurrentJxzPositive(n, i, j).re = reader.ReadDouble
                    Frmmain.CurrentJxzPositive(n, i, j).im = reader.ReadDouble
                    Frmmain.CurrentJxzNegative(n, i, j).re = reader.ReadDouble
                    Frmmain.CurrentJxzNegative(n, i, j).im = reader.ReadDouble
                Next j
            Next i
        Next n

    End Sub
End Module
End Namespace
