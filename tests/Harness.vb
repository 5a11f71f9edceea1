Imports System.Net
Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the program's forms in tests: FormMain's start, the dialogs it opens, the message boxes
''' they show, and the vendor server's stand-in that they talk to.
''' </summary>
Friend Module Harness

    Private ReadOnly printed As New StringWriter()
    Private ReadOnly server As New Lazy(Of Integer)(
        Function()
            Console.SetOut(TextWriter.Synchronized(printed))
            Dim port As Integer = VendorServer.Start(0)
            WebRequest.DefaultWebProxy = New WebProxy("127.0.0.1", port)
            Return port
        End Function)

    Friend ReadOnly SettingsPath As String = Path.Combine(Application.StartupPath, "Settings.xml")

    ''' <summary>
    ''' The requests the stand-in has printed so far, a line each.
    ''' </summary>
    Friend Function Requests() As String()
        Dim unused As Integer = server.Value
        Return printed.ToString().Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    Friend Function Stored(ByVal elemTag As String) As String
        Return XElement.Load(SettingsPath).Element(elemTag).Value
    End Function

    ''' <summary>
    ''' Runs body on a thread of its own, so that it gets its own default instance of FormMain, and
    ''' rethrows what it threw.
    ''' </summary>
    Friend Sub OnOwnThread(ByVal body As Action)
        Dim failure As ExceptionDispatchInfo = Nothing
        Dim t As New Thread(Sub()
                                Try
                                    body()
                                Catch ex As Exception
                                    failure = ExceptionDispatchInfo.Capture(ex)
                                End Try
                            End Sub)
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
        t.Join()
        If failure IsNot Nothing Then failure.Throw()
    End Sub

    ''' <summary>
    ''' Starts the program as it starts itself: FormMain's load, on a new Settings.xml unless
    ''' keepSettings. The registration/trial dialog that the load opens is handed to drive, then
    ''' closed as a trial if drive left it open.
    ''' </summary>
    Friend Function Start(Optional ByVal drive As Action(Of FormRegistrationTrial) = Nothing, Optional ByVal enVersion As Boolean = True,
                          Optional ByVal keepSettings As Boolean = False) As FormMain
        Dim unused As Integer = server.Value
        If Not keepSettings Then File.Delete(SettingsPath)
        Global.PlanetWheelShortcuts.My.MyProject.Forms.FormMain = Nothing
        Dim fm As FormMain = Global.PlanetWheelShortcuts.My.MyProject.Forms.FormMain
        fm.enVersion = enVersion
        WhenOpen(Of FormRegistrationTrial)(Sub(dlg)
                                                Try
                                                    If drive IsNot Nothing Then drive(dlg)
                                                Finally
                                                    If dlg.Visible Then
                                                        fm.TryIt = True
                                                        dlg.Close()
                                                    End If
                                                End Try
                                            End Sub, AddressOf fm.Show)
        Return fm
    End Function

    ''' <summary>
    ''' Runs open, which must open a modal form of type T, and hands that form to drive once it shows.
    ''' </summary>
    Friend Sub WhenOpen(Of T As Form)(ByVal drive As Action(Of T), ByVal open As Action)
        Dim failure As ExceptionDispatchInfo = Nothing, shown As Boolean = False
        Dim timer As New System.Windows.Forms.Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   Dim frm As T = Application.OpenForms.OfType(Of T).FirstOrDefault(Function(f) f.Visible)
                                   If frm Is Nothing Then Return
                                   timer.Stop()
                                   shown = True
                                   Try
                                       drive(frm)
                                   Catch ex As Exception
                                       failure = ExceptionDispatchInfo.Capture(ex)
                                       If frm.Visible Then frm.Close()
                                   End Try
                               End Sub
        timer.Start()
        open()
        timer.Dispose()
        If failure IsNot Nothing Then failure.Throw()
        Assert.True(shown, GetType(T).Name & " did not open.")
    End Sub

    ''' <summary>
    ''' Raises a control's event the way its user does, e.g. Raise(txtRC, "OnEnter").
    ''' </summary>
    Friend Sub Raise(ByVal ctrl As Control, ByVal onEvent As String)
        ctrl.GetType().GetMethod(onEvent, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(ctrl, {EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' While it lives, answers each message box that opens on this thread with its first button
    ''' (Yes or OK) and notes it in Seen as "caption: text".
    ''' </summary>
    Friend Class Boxes
        Implements IDisposable

        Public ReadOnly Seen As New List(Of String)
        Private ReadOnly timer As New System.Windows.Forms.Timer With {.Interval = 50}

        Public Sub New()
            AddHandler timer.Tick, AddressOf Answer
            timer.Start()
        End Sub

        Private Sub Answer(ByVal sender As Object, ByVal e As EventArgs)
            For Each box As Form In Application.OpenForms.Cast(Of Form).ToList()
                If box.GetType().Name = "MessageBoxForm" AndAlso box.Visible Then
                    Seen.Add(box.Text & ": " & CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)))
                    box.Controls.OfType(Of Button).First().PerformClick()
                End If
            Next
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            timer.Dispose()
        End Sub
    End Class

End Module
