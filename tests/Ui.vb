Imports System.Threading
Imports System.Runtime.ExceptionServices

''' <summary>
''' Runs test code on one UI thread with a message loop, as the program's forms need: the default
''' instance of the main window belongs to the thread that first asks for it, so every test uses
''' this one thread. Modal boxes that open while a step runs (MessageBox, InputBox, file dialogs)
''' are recorded and answered by a timer on the same thread.
''' </summary>
Friend Module Ui
    Private marshal As Control
    ''' <summary>The program's main window, Frmmain's default instance.</summary>
    Friend ReadOnly Property Main As Selrorio.Frmmain
        Get
            Return PartLayout.AppAccessors.Forms.MainForm
        End Get
    End Property
    Private ReadOnly ready As New ManualResetEventSlim(False)
    ''' <summary>Texts of the modal boxes that opened during the last Run, in order.</summary>
    Friend Boxes As New List(Of String)
    ''' <summary>Called with each modal box; it must close the box. The default presses its first button.</summary>
    Friend Answer As Action(Of Form)

    Private Sub EnsureStarted()
        If marshal IsNot Nothing Then Return
        ' The program keeps its settings file under the user's application-data folder; the tests
        ' use a folder of their own.
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", IO.Path.Combine(IO.Path.GetTempPath(), "selrorio-tests-" & Guid.NewGuid().ToString("N")))
        Dim t As New Thread(Sub()
                                marshal = New Control()
                                marshal.CreateControl()
                                Dim h = marshal.Handle
                                ready.Set()
                                Application.Run()
                            End Sub)
        t.SetApartmentState(ApartmentState.STA)
        t.IsBackground = True
        t.Start()
        ready.Wait()
    End Sub

    ''' <summary>Runs the step on the UI thread, then lets queued messages run; rethrows its failure.</summary>
    Friend Sub Run(ByVal stepToRun As Action, Optional ByVal answerWith As Action(Of Form) = Nothing)
        EnsureStarted()
        Dim failure As ExceptionDispatchInfo = Nothing
        Dim done = marshal.BeginInvoke(CType(Sub()
                           Boxes.Clear()
                           Answer = If(answerWith, AddressOf PressFirstButton)
                           Dim watch As New System.Windows.Forms.Timer With {.Interval = 100}
                           AddHandler watch.Tick, AddressOf AnswerOpenBoxes
                           watch.Start()
                           Try
                               stepToRun()
                               For i = 1 To 5
                                   Application.DoEvents()
                               Next
                           Catch ex As Exception
                               failure = ExceptionDispatchInfo.Capture(ex)
                           Finally
                               watch.Stop()
                               watch.Dispose()
                           End Try
                       End Sub, MethodInvoker))
        If Not done.AsyncWaitHandle.WaitOne(TimeSpan.FromSeconds(120)) Then
            Throw New TimeoutException("The UI step did not end; boxes seen: " & String.Join(" // ", Boxes.Take(5)))
        End If
        If failure IsNot Nothing Then failure.Throw()
    End Sub

    ''' <summary>Runs a function on the UI thread and returns its value.</summary>
    Friend Function Read(Of T)(ByVal getValue As Func(Of T)) As T
        Dim value As T
        Run(Sub() value = getValue())
        Return value
    End Function

    ''' <summary>
    ''' Disposes the program's windows on the UI thread and ends it, so that no window is left for
    ''' the finalizer thread when the runner exits.
    ''' </summary>
    Friend Sub Shutdown()
        If marshal Is Nothing Then Return
        marshal.Invoke(CType(Sub()
                                 Dim main = PartLayout.AppAccessors.Forms.MainForm
                                 For Each field In main.GetType().GetFields(Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic)
                                     Dim owned = TryCast(field.GetValue(main), Form)
                                     If owned IsNot Nothing Then owned.Dispose()
                                 Next
                                 For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                     f.Dispose()
                                 Next
                                 main.Dispose()
                                 Application.ExitThread()
                             End Sub, MethodInvoker))
    End Sub

    Private Sub AnswerOpenBoxes(ByVal sender As Object, ByVal e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If f.Modal AndAlso f.Visible Then
                Boxes.Add(String.Join(" | ", AllTexts(f)))
                Answer(f)
            End If
        Next
    End Sub

    Friend Function AllTexts(ByVal c As Control) As List(Of String)
        Dim texts As New List(Of String) From {c.Text}
        If TypeOf c Is Form AndAlso MessageText(DirectCast(c, Form)) <> "" Then texts.Add(MessageText(DirectCast(c, Form)))
        For Each child As Control In c.Controls
            texts.AddRange(AllTexts(child))
        Next
        Return texts
    End Function

    ''' <summary>The message of a Mono message box, which draws it itself and keeps it in a private field.</summary>
    Friend Function MessageText(ByVal box As Form) As String
        Dim field = box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Return If(field Is Nothing, "", CStr(field.GetValue(box)))
    End Function

    Friend Sub PressFirstButton(ByVal box As Form)
        Dim button = FindAll(Of Button)(box).FirstOrDefault()
        If button IsNot Nothing Then button.PerformClick() Else box.Close()
    End Sub

    Friend Function FindAll(Of T As Control)(ByVal c As Control) As List(Of T)
        Dim found As New List(Of T)
        For Each child As Control In c.Controls
            If TypeOf child Is T Then found.Add(DirectCast(child, T))
            found.AddRange(FindAll(Of T)(child))
        Next
        Return found
    End Function
End Module

''' <summary>All tests share the one UI thread and the one main window, in this collection.</summary>
<CollectionDefinition("UI")>
Public Class UiCollection
    Implements ICollectionFixture(Of UiSession)
End Class

Public Class UiSession
    Implements IDisposable
    Public Sub Dispose() Implements IDisposable.Dispose
        Ui.Shutdown()
    End Sub
End Class
