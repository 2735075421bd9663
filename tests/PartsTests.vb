Imports PartLayout
Imports Selrorio

''' <summary>Parts window (JOBS.md §J, jobs 51, 107-117) and Properties window (job 52, 118).</summary>
<Collection("UI")>
Public Class PartsTests
    Public Sub New()
        Ui.Run(Sub()
                   AppAccessors.Forms.MainForm.Show()
                   BoardSteps.NewBoard()
               End Sub)
    End Sub

    ''' <summary>Job 110: port 1, a 50 ohm line synthesized at 1 GHz and port 2 go into the library; a port number used twice is refused.</summary>
    <Fact>
    Public Sub AddPutsPortsAndLineIntoTheLibrary()
        Dim lines As New List(Of Integer)
        Ui.Run(Sub()
                   lines.Add(BoardSteps.AddPort(1))
                   lines.Add(BoardSteps.AddMicrostrip())
                   lines.Add(BoardSteps.AddPort(2))
               End Sub)
        Assert.Equal({0, 1, 2}, lines)
        Ui.Run(Sub()
                   Dim parts = Frmmain.parts.Cast(Of partObjectClass)().ToList()
                   Assert.Equal({Frmmain.Portt, Frmmain.Microstriplinee, Frmmain.Portt}, parts.Select(Function(p) p.part.partType))
                   Assert.Equal({1, 2, 3}, parts.Select(Function(p) p.part.partTypeNumber))
                   Assert.Equal(1, parts(0).part.portNumber(1))
                   Assert.Equal(2, parts(2).part.portNumber(1))
                   ' Wheeler W/h 1.911 (Er 4.4, 50 ohm) gives 3.058 mm, plus the program's 1.25 t/pi (1 + ln 2h/t) = 0.077 mm;
                   ' 60 degrees at 1 GHz with Ereff 3.373 is 27.20 mm.
                   Assert.InRange(parts(1).part.width * 1000, 3.13, 3.14)
                   Assert.InRange(parts(1).part.length * 1000, 27.15, 27.25)
                   Assert.Equal(3, AppAccessors.Forms.MainForm.partsListBox.Items.Count)
               End Sub)
        Ui.Run(Sub() BoardSteps.AddPort(2))
        Assert.Single(Ui.Boxes)
        Ui.Run(Sub()
                   Assert.Equal(3, Frmmain.parts.Count)
                   Assert.Equal(3, Frmmain.pNumber)
               End Sub)
    End Sub
End Class
