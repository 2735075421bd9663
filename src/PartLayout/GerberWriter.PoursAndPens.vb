' Reads copper-pour geometry, vias and S-parameter tables from a binary stream, and saves or
' restores pen and brush colours as three RGB bytes. The two pour readers consume the same three
' count-prefixed sections in a fixed order: copper sweeps, then board edges, then vias. Each sweep
' or edge record is eight PointF values, stored as X then Y singles, which makes 64 bytes per
' record. ReadCopperPours fills both the top and bottom pour classes, while the mirrored variant
' fills only the bottom one. ReadSParameterData reads its colours through ReadSolidBrush, so that
' byte layout must match WriteSolidBrush.
Imports System.Math
Imports System.Runtime.InteropServices
Namespace PartLayout
Partial Module GerberWriter
    Public Sub ReadCopperPours(ByRef readerc As System.IO.BinaryReader, ByRef topCopperPourClassc As Selrorio.CopperPourClass, ByRef bottomCopperPourClassc As Selrorio.CopperPourClass)
        Dim reading As Integer
        Dim k As Integer

        ' A count of zero or less skips the section, so the next Int32 is read straight after
        ' these four bytes.
        reading = readerc.ReadInt32 'number of copper sweeps
        If reading > 0 Then
            ' The flag is only ever set to True here, never cleared, so a previous load's value
            ' persists if this board has no sweeps.
            Selrorio.Frmmain.containscopperPourFlagTop = True 'flag inidcating that  copper pour is present on board
            For k = 0 To reading - 1
                ' The arrays are declared inside the loop so each Add stores a fresh array;
                ' hoisting them would make every list entry alias one array.
                Dim pointarraytopb(7) As PointF
                ' The bottom array is never filled, so its eight points stay at (0,0), but adding
                ' it keeps the top and bottom list indexes aligned.
                Dim pointarrayBottomb(7) As PointF
                For ki = 0 To 7
                    pointarraytopb(ki).X = readerc.ReadSingle
                    pointarraytopb(ki).Y = readerc.ReadSingle
                Next

                Dim ct As Integer = topCopperPourClassc.copperArrayList.Add(pointarraytopb)
                Dim cb As Integer = bottomCopperPourClassc.copperArrayList.Add(pointarrayBottomb)
            Next k
        End If

        reading = readerc.ReadInt32 'number of board edges
        If reading > 0 Then
            ' Board edges set the same top flag as the copper sweeps, so either section alone
            ' marks the board as having a pour.
            Selrorio.Frmmain.containscopperPourFlagTop = True 'flag inidcating that  copper pour is present on board
            For k = 0 To reading - 1
                Dim pointarraytopb(7) As PointF
                Dim pointarrayBottomb(7) As PointF
                For ki = 0 To 7
                    pointarraytopb(ki).X = readerc.ReadSingle
                    pointarraytopb(ki).Y = readerc.ReadSingle
                Next

                Dim ct As Integer = topCopperPourClassc.boardArrayList.Add(pointarraytopb)
                Dim cb As Integer = bottomCopperPourClassc.boardArrayList.Add(pointarrayBottomb)
            Next k
        End If

        reading = readerc.ReadInt32 'number of via holes
        If reading > 0 Then
            For k = 0 To reading - 1
                Dim via As New Selrorio.partObjectClass
                via = ReadPartObject(readerc)

                ' The same via read from the stream is added to both classes, so top and bottom
                ' hold identical via data.
                Dim cb As Integer = topCopperPourClassc.viasArraylist.Add(via)
                Dim cr As Integer = bottomCopperPourClassc.viasArraylist.Add(via)
            Next k
        End If

    End Sub
    ''' <summary>
    ''' The stream layout is identical to ReadCopperPours, so either reader can consume the same
    ''' bytes; only the storage differs, and the top class is left untouched.
    ''' </summary>
    Public Sub ReadCopperPoursMirrored(ByRef readerc As System.IO.BinaryReader, ByRef topCopperPourClassc As Selrorio.CopperPourClass, ByRef bottomCopperPourClassc As Selrorio.CopperPourClass)
        Dim reading As Integer
        Dim k As Integer

        reading = readerc.ReadInt32 'number of copper sweeps
        If reading > 0 Then
            Selrorio.Frmmain.containscopperPourFlagTop = True 'flag inidcating that  copper pour is present on board
            For k = 0 To reading - 1
                Dim pointarraytopb(7) As PointF
                Dim pointarrayBottomb(7) As PointF
                ' The points are read into the top array and copied to the bottom array. Just the
                ' bottom array is stored.
                For ki = 0 To 7
                    pointarraytopb(ki).X = readerc.ReadSingle
                    pointarraytopb(ki).Y = readerc.ReadSingle
                    ' PointF is a structure, so this assignment copies the value and the stored
                    ' bottom points do not depend on the top array.
                    pointarrayBottomb(ki) = pointarraytopb(ki)
                Next

                Dim cb As Integer = bottomCopperPourClassc.copperArrayList.Add(pointarrayBottomb)
            Next k
        End If

        reading = readerc.ReadInt32 'number of board edges
        If reading > 0 Then
            Selrorio.Frmmain.containscopperPourFlagTop = True 'flag inidcating that  copper pour is present on board
            For k = 0 To reading - 1
                Dim pointarraytopb(7) As PointF
                Dim pointarrayBottomb(7) As PointF
                For ki = 0 To 7
                    pointarraytopb(ki).X = readerc.ReadSingle
                    pointarraytopb(ki).Y = readerc.ReadSingle
                    pointarrayBottomb(ki) = pointarraytopb(ki)
                Next

                Dim cb As Integer = bottomCopperPourClassc.boardArrayList.Add(pointarrayBottomb)
            Next k
        End If

        reading = readerc.ReadInt32 'number of via holes
        If reading > 0 Then
            For k = 0 To reading - 1
                Dim via As New Selrorio.partObjectClass
                via = ReadPartObject(readerc)

                ' Vias go only to the bottom class here, unlike the non-mirrored reader.
                Dim cr As Integer = bottomCopperPourClassc.viasArraylist.Add(via)
            Next k
        End If

    End Sub
    ''' <summary>
    ''' Every loop bound is inclusive, so noOfSParameters = n yields n+1 entries per dimension, and
    ''' the caller must pre-size the arrays to match. For n = 1: 2 metadata records of 48 bytes,
    ''' then 4 name entries, then 4 value cells per frequency point. With noOfPoints = 100 the value
    ''' block is 101 × 4 × 24 = 9696 bytes.
    ''' </summary>
    Public Sub ReadSParameterData(ByRef reader As System.IO.BinaryReader, ByRef sParamaterDataClassm As Selrorio.SParameterDataClass)
        Dim frequencyPoint As Integer
        Dim sEnumerator1 As Integer
        Dim sEnumerator2 As Integer

        ' read in s parameters meta data
        For sEnumerator1 = 0 To sParamaterDataClassm.noOfSParameters
            sParamaterDataClassm.sMax(sEnumerator1).mag = reader.ReadSingle
            sParamaterDataClassm.sMax(sEnumerator1).ang = reader.ReadSingle
            sParamaterDataClassm.sMax(sEnumerator1).log = reader.ReadSingle
            sParamaterDataClassm.sMax(sEnumerator1).real = reader.ReadSingle
            sParamaterDataClassm.sMax(sEnumerator1).imaginary = reader.ReadSingle
            sParamaterDataClassm.sMin(sEnumerator1).mag = reader.ReadSingle
            sParamaterDataClassm.sMin(sEnumerator1).ang = reader.ReadSingle
            sParamaterDataClassm.sMin(sEnumerator1).log = reader.ReadSingle
            sParamaterDataClassm.sMin(sEnumerator1).real = reader.ReadSingle
            sParamaterDataClassm.sMin(sEnumerator1).imaginary = reader.ReadSingle

            ' Each metadata record is ten singles followed by these two Int32s.
            sParamaterDataClassm.S1X(sEnumerator1) = reader.ReadInt32
            sParamaterDataClassm.SX2(sEnumerator1) = reader.ReadInt32
        Next sEnumerator1

        'read in names of measurements
        For sEnumerator1 = 0 To sParamaterDataClassm.noOfSParameters
            For sEnumerator2 = 0 To sParamaterDataClassm.noOfSParameters
                ' ReadString expects the length-prefixed format that BinaryWriter.Write(String)
                ' produces.
                sParamaterDataClassm.sNames(sEnumerator1, sEnumerator2) = reader.ReadString
                sParamaterDataClassm.plotMag(sEnumerator1, sEnumerator2) = reader.ReadBoolean
                sParamaterDataClassm.colourMag(sEnumerator1, sEnumerator2) = ReadSolidBrush(reader)

            Next sEnumerator2

        Next sEnumerator1

        ' read in values for each frequency point
        For frequencyPoint = 0 To sParamaterDataClassm.noOfPoints ' its all frequencyPoints
            For sEnumerator1 = 0 To sParamaterDataClassm.noOfSParameters
                For sEnumerator2 = 0 To sParamaterDataClassm.noOfSParameters

                    ' Each cell stores its own frequency, so all six singles are read per cell.
                    sParamaterDataClassm.sParameters(frequencyPoint, sEnumerator1, sEnumerator2).frequency = reader.ReadSingle
                    sParamaterDataClassm.sParameters(frequencyPoint, sEnumerator1, sEnumerator2).mag = reader.ReadSingle
                    sParamaterDataClassm.sParameters(frequencyPoint, sEnumerator1, sEnumerator2).ang = reader.ReadSingle
                    sParamaterDataClassm.sParameters(frequencyPoint, sEnumerator1, sEnumerator2).log = reader.ReadSingle
                    sParamaterDataClassm.sParameters(frequencyPoint, sEnumerator1, sEnumerator2).real = reader.ReadSingle
                    sParamaterDataClassm.sParameters(frequencyPoint, sEnumerator1, sEnumerator2).imaginary = reader.ReadSingle

                Next sEnumerator2

            Next sEnumerator1

        Next frequencyPoint

    End Sub
    ''' <summary>
    ''' Exactly three bytes are always written so the stream stays aligned; a missing pen is saved
    ''' as black, which cannot be told apart from a real black pen on reading, and alpha and width
    ''' are not saved.
    ''' </summary>
    Public Sub WritePen(ByRef writer As System.IO.BinaryWriter, ByRef colour As Pen)

        If IsNothing(colour) = True Then
            Dim f As Byte = 0
            writer.Write(f)
            writer.Write(f)
            writer.Write(f)
        Else
            ' Color.R, G and B are Bytes, so each Write emits a single byte.
            writer.Write(colour.Color.R)
            writer.Write(colour.Color.G)
            writer.Write(colour.Color.B)
        End If


    End Sub
    Public Function ReadPen(ByRef readerc As System.IO.BinaryReader) As Pen
        ' The black brush only seeds the pen; its colour is replaced immediately, and the width
        ' stays at the default of 1.
        Dim re As New Pen(Brushes.Black)
        ' Visual Basic evaluates arguments left to right, so the bytes map to R, G, B in write
        ' order; the three-argument FromArgb makes the colour fully opaque.
        Dim c As Color = Color.FromArgb(readerc.ReadByte, readerc.ReadByte, readerc.ReadByte)
        re.Color = c
        Return re
    End Function
    ''' <summary>
    ''' This uses the same three-byte layout as WritePen, with Nothing saved as black.
    ''' </summary>
    Public Sub WriteSolidBrush(ByRef writer As System.IO.BinaryWriter, ByRef colour As SolidBrush)

        If IsNothing(colour) = True Then
            Dim f As Byte = 0
            writer.Write(f)
            writer.Write(f)
            writer.Write(f)
        Else
            writer.Write(colour.Color.R)
            writer.Write(colour.Color.G)
            writer.Write(colour.Color.B)
        End If


    End Sub
    Public Function ReadSolidBrush(ByRef reader As System.IO.BinaryReader) As SolidBrush ' used to recreate brush saved as bytes
        Dim colour As New SolidBrush(Drawing.Color.Black)
        ' The bytes are read in R, G, B order with alpha fixed at 255, mirroring WriteSolidBrush.
        Dim c As Drawing.Color = System.Drawing.Color.FromArgb(reader.ReadByte, reader.ReadByte, reader.ReadByte)
        colour.Color = c
        Return colour
    End Function

End Module
End Namespace
