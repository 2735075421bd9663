' Walks a directory tree depth-first and converts each matching project file in place.
' Subdirectories are handled before the files of the current directory. For each file, the main
' form is reset, a header string and two Int32 version numbers are read, and the design is loaded
' only when the version is 1.4. The loaded design is then rewritten with SaveDesign to the same
' path. The Frmmain boardComponentsTop, parts and SParameterData are filled by LoadProjectFile and
' read by SaveDesign, and the ConversionForm labels show the current file.
Imports System.IO

Namespace PartLayout
Partial Friend Module GerberWriter

    Public Sub ProcessDirectoryTree(ByVal directoryPath As String)
        Dim ex As New Exception()
        Dim subDirectories As List(Of String)
        Dim header As Object
        Dim files As IEnumerable(Of String)
        Dim sender As Object
        Dim args As EventArgs
        Dim minorVersion As Integer
        Dim inputStream As FileStream
        Dim reader As BinaryReader
        Try
            ' Each recursive call has its own Try, so an exception inside a subtree is reported
            ' there and this call continues with its remaining subdirectories and files.
            subDirectories = New List(Of String)(Directory.EnumerateDirectories(directoryPath))
            If subDirectories.Count <> 0 Then
                For Each subDirectory As String In subDirectories
                    ProcessDirectoryTree(subDirectory)
                Next
            End If
            files = Directory.EnumerateFiles(directoryPath, ResourceStrings.GetString(62022))
            ' One sender and one EventArgs pair is reused for every simulated New-button click in
            ' this directory.
            sender = New Object()
            args = New EventArgs()
            For Each filePath As String In files
                If Not filePath.Contains(ResourceStrings.GetString(62035)) Then
                    ' Clicking New before each file, and then ClearAllArrays1, resets the shared
                    ' design state so data from the previous file is not carried over.
                    AppAccessors.Forms.MainForm.NewToolStripButton_Click(sender, args)
                    inputStream = New FileStream(filePath, FileMode.Open, FileAccess.Read)
                    reader = New BinaryReader(inputStream)
                    ' This starts as True, so a file with any version other than 1.4 is skipped
                    ' without being written.
                    Dim loadFailed As Boolean = True
                    Try
                        AppAccessors.Forms.ConversionForm.InputLabel.Text = filePath
                        AppAccessors.Forms.MainForm.ClearAllArrays1(False)
                        ' The read order is fixed: a length-prefixed string, then major and minor
                        ' as Int32, for example 1 then 4.
                        header = reader.ReadString()
                        Dim majorVersion As Integer = reader.ReadInt32()
                        minorVersion = reader.ReadInt32()
                        If majorVersion = 1 And minorVersion = 4 Then
                            loadFailed = LoadProjectFile(reader, Selrorio.Frmmain.boardComponentsTop, Selrorio.Frmmain.parts, Selrorio.Frmmain.SParameterData, header)
                        End If
                    Finally
                        ' Both are closed before the same path is reopened for writing, because
                        ' the read stream would block the FileMode.Create open.
                        reader.Close()
                        inputStream.Close()
                    End Try
                    If loadFailed Then Continue For
                    Dim outputName As String = BoardOperations.GetLastSegment(filePath)
                    If outputName.Contains(ResourceStrings.GetString(37746)) Or outputName.Contains(ResourceStrings.GetString(62042)) Then
                        ' This drops the last four characters, for example a 9-character name
                        ' becomes its first 5.
                        outputName = Strings.Left(outputName, outputName.Length - 4)
                    End If
                    outputName += ResourceStrings.GetString(62051)
                    ' FileMode.Create truncates the file that was just loaded, so the converted
                    ' design replaces the source file.
                    Dim outputStream As New FileStream(filePath, FileMode.Create, FileAccess.Write)
                    Dim writer As New BinaryWriter(outputStream)
                    Try
                        AppAccessors.Forms.ConversionForm.OutputLabel.Text = filePath
                        SaveDesign(writer, Selrorio.Frmmain.boardComponentsTop, Selrorio.Frmmain.parts, Selrorio.Frmmain.SParameterData)
                    Finally
                        writer.Close()
                        outputStream.Close()
                    End Try
                End If
            Next
        Catch caughtException As Exception
            ' After an error, the rest of this directory is skipped and only one message is shown
            ' for this level.
            ChartUtilities.ShowErrorMessage(ResourceStrings.GetString(57456), caughtException)
        End Try
    End Sub

    ''' <summary>
    ''' This pairs a Single weight with an integer index and has no behaviour of its own.
    ''' </summary>
    Public Structure ApertureEntry
        Public Weight As Single
        Public Index As Integer
    End Structure

End Module
End Namespace
