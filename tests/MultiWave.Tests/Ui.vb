Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' One UI thread for every test, with its own running message loop, as the program has. The
''' program's forms are its default instances on this thread (My.Forms is per thread).
''' </summary>
Public Module Ui
    Private marshal As Control

    Private Sub Start()
        Dim ready As New ManualResetEvent(False)
        Dim t As New Thread(Sub()
                                marshal = New Control()
                                marshal.CreateControl()
                                Dim h = marshal.Handle
                                ready.Set()
                                Application.Run()
                            End Sub)
        t.IsBackground = True
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
        ready.WaitOne()
        AddHandler AppDomain.CurrentDomain.DomainUnload, Sub()
                                                             marshal.Invoke(New MethodInvoker(AddressOf Application.ExitThread))
                                                             t.Join(5000)
                                                         End Sub
    End Sub

    Public Function Run(Of T)(f As Func(Of T)) As T
        SyncLock GetType(Ui)
            If marshal Is Nothing Then Start()
        End SyncLock
        Return CType(marshal.Invoke(f), T)
    End Function

    Public Sub Run(a As Action)
        Run(Function()
                a()
                Return True
            End Function)
    End Sub

    ''' <summary>The main window, shown once; its Load runs as at start-up.</summary>
    Public Function Main() As MultiWave.FormMain
        Dim title As String = Nothing
        Dim f = Run(Function()
                        Dim form = MultiWave.My.MyProject.Forms.FormMain
                        If Not form.Visible Then form.Show() : title = form.Text
                        Return form
                    End Function)
        ' After the first show, on once X has the window on the screen, so that clicks reach it.
        If title IsNot Nothing Then WaitOnScreen(title)
        Return f
    End Function

    ''' <summary>Waits until X shows a window of this title (a regular expression).</summary>
    Public Sub WaitOnScreen(title As String)
        Process.Start("xdotool", $"search --sync --onlyvisible --name ""{title}"" sleep 0").WaitForExit()
    End Sub

    ''' <summary>
    ''' A user's left click on a control, at the point that the function at makes of its size.
    ''' Its window is brought to the front first (above FormOptions, which other tests show).
    ''' </summary>
    Public Sub Click(c As Control, at As Func(Of Size, Point))
        Dim p = Run(Function()
                        c.FindForm().BringToFront()
                        Return c.PointToScreen(at(c.Size))
                    End Function)
        Process.Start("xdotool", $"mousemove {p.X} {p.Y} click 1").WaitForExit()
    End Sub

    ''' <summary>Waits, with the UI thread running, until the condition (checked on it) holds.</summary>
    Public Function WaitFor(condition As Func(Of Boolean), Optional timeoutMs As Integer = 10000) As Boolean
        Dim until = DateTime.Now.AddMilliseconds(timeoutMs)
        While DateTime.Now < until
            If Run(condition) Then Return True
            Thread.Sleep(50)
        End While
        Return False
    End Function
End Module
