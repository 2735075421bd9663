' Saves board and S-parameter data to files the user picks through the form's shared
' SaveFileDialog1. Each handler sets the dialog title, clears the file name, and continues only on
' OK. It then builds target paths by appending resource-string suffixes to the chosen name and
' hands an open StreamWriter to a PartLayout.GerberWriter method. Any exception inside the Try is
' shown through ChartUtilities.ShowErrorMessage and does not propagate. Board export writes its
' files one after another, so an error partway leaves the earlier files already written and
' closed.
Imports System.IO

Namespace Selrorio
Partial Public Class Frmmain
    Inherits System.Windows.Forms.Form



    Private Sub ExportBoardFiles(sender As Object, e As EventArgs) Handles GerberToolStripMenuItem.Click

        SaveFileDialog1.Title = PartLayout.ResourceStrings.GetString(38342)
        ' SaveFileDialog1 is shared by all three handlers, so clearing FileName stops a name left
        ' from an earlier export from being offered as the default.
        SaveFileDialog1.FileName = ""
        If SaveFileDialog1.ShowDialog() = DialogResult.OK Then

            Try

                ' Each output path is the chosen name plus a different resource suffix, so one
                ' dialog choice yields a set of sibling files; FileMode.Create overwrites any
                ' existing file with that name.
                Using fs As FileStream = New FileStream(SaveFileDialog1.FileName + PartLayout.ResourceStrings.GetString(38365), FileMode.Create, FileAccess.Write)
                Using sw As StreamWriter = New StreamWriter(fs)


                ' The writer receives the full output path as well as the top board components,
                ' the top copper pour and the parts collection.
                PartLayout.GerberWriter.WriteGerberOutput(sw, boardComponentsTop, copperPourTop, parts, SaveFileDialog1.FileName + PartLayout.ResourceStrings.GetString(38365), True)
                ' Close flushes the writer and releases the file before End Using disposes it;
                ' disposing an already closed stream has no further effect.
                sw.Close()
                fs.Close()
                End Using
                End Using
                Using flFileStream As FileStream = New FileStream(SaveFileDialog1.FileName + PartLayout.ResourceStrings.GetString(38374), FileMode.Create, FileAccess.Write)
                Using fw As StreamWriter = New StreamWriter(flFileStream)


                ' The plot file is written from the same board components and parts, but without
                ' the copper pour.
                PartLayout.GerberWriter.WritePlotFile(fw, boardComponentsTop, parts, SaveFileDialog1.FileName + PartLayout.ResourceStrings.GetString(38374))
                fw.Close()
                flFileStream.Close()
                End Using
                End Using

                Using flFileStream2 As FileStream = New FileStream(SaveFileDialog1.FileName + PartLayout.ResourceStrings.GetString(38393), FileMode.Create, FileAccess.Write)
                Using fw2 As StreamWriter = New StreamWriter(flFileStream2)


                PartLayout.GerberWriter.WriteDrillFile(fw2, boardComponentsTop, parts, SaveFileDialog1.FileName + PartLayout.ResourceStrings.GetString(38393))

                fw2.Close()
                flFileStream2.Close()
                End Using
                End Using

                '''''''''leave these in for compatibility for now.....
                Dim flFileStream3 As FileStream = New FileStream(SaveFileDialog1.FileName + PartLayout.ResourceStrings.GetString(38406), FileMode.Create, FileAccess.Write)
                Dim fw3 As StreamWriter = New StreamWriter(flFileStream3)
                fw3.Close()
                flFileStream3.Close()

            Catch ex As Exception
                ' Failures from any of the board files go to this one message.
                PartLayout.ChartUtilities.ShowErrorMessage(PartLayout.ResourceStrings.GetString(38421), ex)

            End Try

        End If
    End Sub

    Private Sub ExportSParameters2(sender As Object, e As EventArgs) Handles SParametersToolStripMenuItem1.Click

        SaveFileDialog1.Title = PartLayout.ResourceStrings.GetString(7718)

        SaveFileDialog1.FileName = ""
        If SaveFileDialog1.ShowDialog() = DialogResult.OK Then
            Try
                Using fs As FileStream = New FileStream(SaveFileDialog1.FileName + PartLayout.ResourceStrings.GetString(7761), FileMode.Create, FileAccess.Write)
                Using sw As StreamWriter = New StreamWriter(fs)


                exportSeparator = PartLayout.ResourceStrings.GetString(7118)
                ' Only the bare chosen name is passed as the third argument here, although the
                ' file itself is opened at that name plus the suffix.
                PartLayout.GerberWriter.WriteSParameterCsv(sw, SParameterData, SaveFileDialog1.FileName, PartLayout.ResourceStrings.GetString(7770))


                sw.Close()
                fs.Close()
                End Using
                End Using
            Catch ex As Exception
                PartLayout.ChartUtilities.ShowErrorMessage(PartLayout.ResourceStrings.GetString(38430), ex)

            End Try
        End If


    End Sub


    Private Sub ExportFdtdsParameters2(sender As Object, e As EventArgs) Handles FDTDSParametersToolStripMenuItem.Click

        SaveFileDialog1.Title = PartLayout.ResourceStrings.GetString(38439)

        SaveFileDialog1.FileName = ""
        If SaveFileDialog1.ShowDialog() = DialogResult.OK Then
            Try
                Using fs As FileStream = New FileStream(SaveFileDialog1.FileName + PartLayout.ResourceStrings.GetString(7761), FileMode.Create, FileAccess.Write)
                Using sw As StreamWriter = New StreamWriter(fs)

                ' Assigns the same separator string as the S-parameter export before the same CSV
                ' writer runs.
                exportSeparator = PartLayout.ResourceStrings.GetString(7118)
                ' Follows the same steps as ExportSParameters2, but writes FDTDSParameterData and
                ' passes the chosen name with an added suffix.
                PartLayout.GerberWriter.WriteSParameterCsv(sw, FDTDSParameterData, SaveFileDialog1.FileName + PartLayout.ResourceStrings.GetString(38492), PartLayout.ResourceStrings.GetString(7770))
                sw.Close()
                fs.Close()
                End Using
                End Using
            Catch ex As Exception
                ' Has its own error string, so a failure here can be told apart from one in the
                ' S-parameter export.
                PartLayout.ChartUtilities.ShowErrorMessage(PartLayout.ResourceStrings.GetString(38501), ex)
            End Try
        End If

    End Sub


End Class
End Namespace
