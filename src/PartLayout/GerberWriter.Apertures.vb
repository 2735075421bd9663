' Writes aperture definitions for one part to the stream and numbers them from a running counter
' that the caller passes by reference and that keeps counting across calls. For a via, one
' aperture is written with the diameter scaled by 1000. That number is stored on both the part and
' the via, and the entry is appended to the aperture list. For a device or antenna with a
' footprint, each rectangular pad gets two consecutive numbers. Pads of any other draw type get
' none.
Option Compare Text

Imports Selrorio
Imports System.IO

Namespace PartLayout
Partial Module GerberWriter

#Region "printer Export "
    Public Sub WriteApertures(ByRef sw As StreamWriter, ByRef partObject As partObjectClass, ByRef apertureInfoArrayList As ArrayList, ByRef appertureHoleCount As Integer, _
                                     ByRef polygonApperturePackage As ApertureEntry, ByRef polygonApperture As Integer)
        Dim i As Integer
        Dim _partType As String = partObject.part.partType

        ' Part types other than via, device or antenna write nothing and leave the counter
        ' unchanged.
        Select Case _partType

            Case Frmmain.Viass

                If partObject.part.partType = Frmmain.Viass Then
                    sw.WriteLine(ResourceStrings.GetString(58030) & appertureHoleCount & ResourceStrings.GetString(58039) & partObject.vias.diameter * 1000 & ResourceStrings.GetString(57813))
                    partObject.part.appertureHole = appertureHoleCount
                    partObject.vias.apperture = appertureHoleCount
                    polygonApperturePackage.Index = appertureHoleCount
                    polygonApperturePackage.Weight = partObject.vias.diameter
                    i = apertureInfoArrayList.Add(polygonApperturePackage)
                    appertureHoleCount = appertureHoleCount + 1

                End If


            Case Frmmain.Devicee, Frmmain.Antennaa

                Dim devicePad As PadClass

                If partObject.part.footPrintFlag Then

                    For i = 0 To partObject.multipleDevice.padArray.padArrayList.Count - 1

                        devicePad = partObject.multipleDevice.padArray.padArrayList(i)

                        If devicePad.drawtype = Frmmain.DrawTypeEnum.rectangle Then

                            ' This is the copper pour aperture, widened by the gap on both sides.
                            ' For example, a 2-wide pad with a 0.5 gap gives 3.
                            Dim width As String = CStr(devicePad.rectangle.Width + 2 * Frmmain.copperPourGap)
                            Dim width2 As String = CStr(devicePad.rectangle.Width)
                            Dim height As String = CStr(devicePad.rectangle.Height)

                            sw.WriteLine(ResourceStrings.GetString(58030) & appertureHoleCount & ResourceStrings.GetString(58039) & width & ResourceStrings.GetString(57813))


                            'yengi genislik isleyib

                            devicePad.appertureCopperPour = appertureHoleCount
                            appertureHoleCount = appertureHoleCount + 1
                            ' The second aperture uses the pad's own width and height.
                            sw.WriteLine(ResourceStrings.GetString(58030) & appertureHoleCount & ResourceStrings.GetString(58039) & width2 & ResourceStrings.GetString(15730) & height & ResourceStrings.GetString(57813))

                            devicePad.apperture = appertureHoleCount
                            appertureHoleCount = appertureHoleCount + 1

                            ' The pad is stored back at the same index so that its two aperture
                            ' numbers are kept.
                            partObject.multipleDevice.padArray.padArrayList(i) = devicePad
                        End If


                    Next

                End If

        End Select


    End Sub

#End Region


End Module
End Namespace
