' Forms and their worker threads share one display: one test at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Closes every message box that MainForm shows, from any thread, and records their captions.</summary>
Friend NotInheritable Class MessageBoxCloser
    Implements IDisposable

    Private ReadOnly _captions As New List(Of String)
    Private ReadOnly _closed As New HashSet(Of Form)
    Private _running As Boolean = True

    Public Sub New()
        Dim watcher As New Thread(AddressOf Watch) With {.IsBackground = True}
        watcher.Start()
    End Sub

    Public ReadOnly Property Captions As String()
        Get
            SyncLock _captions
                Return _captions.ToArray()
            End SyncLock
        End Get
    End Property

    Private Sub Watch()
        While _running
            Try
                For Each box As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                    If TypeOf box IsNot Autorun_Killer.MainForm AndAlso box.IsHandleCreated AndAlso _closed.Add(box) Then
                        SyncLock _captions
                            _captions.Add(box.Text)
                        End SyncLock
                        ' Open for a while, as for a reader: the form's own thread meanwhile takes in
                        ' the size that the worker thread set before the box.
                        Thread.Sleep(100)
                        box.BeginInvoke(New MethodInvoker(AddressOf box.Close))
                    End If
                Next
            Catch ex As InvalidOperationException
                ' The list of open forms changed while it was read; read it again.
            End Try
            Thread.Sleep(20)
        End While
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _running = False
    End Sub
End Class

Friend Module Waits

    ''' <summary>Pumps this thread's messages until the condition holds, for at most ten seconds.</summary>
    Public Function WaitUntil(condition As Func(Of Boolean)) As Boolean
        Dim deadline = Date.Now.AddSeconds(10)
        Do Until condition()
            If Date.Now > deadline Then Return False
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
        Return True
    End Function

    ''' <summary>Records each change of a control's Enabled, which the worker threads make.</summary>
    Public Function EnabledChanges(control As Control) As List(Of Boolean)
        Dim changes As New List(Of Boolean)
        AddHandler control.EnabledChanged, Sub()
                                               SyncLock changes
                                                   changes.Add(control.Enabled)
                                               End SyncLock
                                           End Sub
        Return changes
    End Function

    ''' <summary>Clicks Start and waits until its worker thread has disabled the button and enabled it again.</summary>
    Public Sub ClickStartAndWait(form As Autorun_Killer.MainForm)
        Dim changes = EnabledChanges(form.btnStart)
        form.btnStart.PerformClick()
        Assert.True(WaitUntil(Function() changes.Count >= 2))
    End Sub
End Module
