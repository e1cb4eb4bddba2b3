Imports System.IO
Imports System.Threading
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the program the way it runs for a user: one UI thread with a message loop, the
''' QrzLookupForm default instance started on it (first start: no INI, Setup answered), and the
''' stand-ins that tests/run.sh readies (server, registry, Logger32 folder).
''' </summary>
Public Module Harness

    Private ReadOnly Pump As Control = StartPump()
    Private Started As Boolean
    Public FirstStartLookupNum As Integer
    Public FirstStartOnline As Boolean
    Public ReadOnly MessageBoxesClosed As New List(Of String)

    Public ReadOnly Property Form As QrzLookupForm
        Get
            Return Global.L32Lookups.My.MyProject.Forms.QrzLookupForm
        End Get
    End Property

    Public ReadOnly Property IniText As String
        Get
            Return File.ReadAllText(Path.Combine(Application.StartupPath, "L32Lookups.ini"))
        End Get
    End Property

    Public ReadOnly Property LookupDat As String
        Get
            Return Path.Combine(Environment.GetEnvironmentVariable("L32_RUN"), "Logger32", "Lookup.dat")
        End Get
    End Property

    Private Function StartPump() As Control
        Dim ready As New ManualResetEvent(False)
        Dim pumpControl As Control = Nothing
        Dim thread As New Thread(Sub()
                                     pumpControl = New Control()
                                     pumpControl.CreateControl()
                                     ready.Set()
                                     Application.Run()
                                 End Sub) With {.IsBackground = True}
        thread.SetApartmentState(ApartmentState.STA)
        thread.Start()
        ready.WaitOne()
        Return pumpControl
    End Function

    ''' <summary>Runs the body on the UI thread, with the program started.</summary>
    Public Sub OnUi(body As Action)
        Dim failure As Exception = Nothing
        Pump.Invoke(Sub()
                        Try
                            EnsureStarted()
                            body()
                        Catch ex As Exception
                            failure = ex
                        End Try
                    End Sub)
        If failure IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(failure).Throw()
    End Sub

    Private Sub EnsureStarted()
        If Started Then Return
        Started = True
        File.Delete(Path.Combine(Application.StartupPath, "L32Lookups.ini"))
        CloseMessageBoxes()
        AnswerSetup(1, "demo", "demo123")
        Form.Show()
        FirstStartLookupNum = LookupNum
        FirstStartOnline = isOnline
    End Sub

    ''' <summary>Closes each message box the program shows, as a user would, noting its caption.</summary>
    Private Sub CloseMessageBoxes()
        Dim timer As New System.Windows.Forms.Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   For Each box In Application.OpenForms.OfType(Of Form)().Where(Function(f) f.GetType().Name = "MessageBoxForm").ToList()
                                       MessageBoxesClosed.Add(box.Text)
                                       box.Close()
                                   Next
                               End Sub
        timer.Start()
    End Sub

    ''' <summary>Answers the Setup dialog that the next step opens, as a user would, and saves.</summary>
    Public Sub AnswerSetup(service As Integer, user As String, password As String)
        Dim timer As New System.Windows.Forms.Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   Dim dialog = Global.L32Lookups.My.MyProject.Forms.Setup
                                   If Not dialog.Visible Then Return
                                   timer.Stop()
                                   dialog.cboService.SelectedIndex = service
                                   dialog.txtUsername.Text = user
                                   dialog.txtPassword.Text = password
                                   dialog.btnSave.PerformClick()
                               End Sub
        timer.Start()
    End Sub

    ''' <summary>Setup > Open Setup, choosing the service (0 QRZ web page, 1 QRZ XML, 2 HamQTH XML).</summary>
    Public Sub UseService(service As Integer)
        AnswerSetup(service, "demo", "demo123")
        Form.mnuOpenSetup1.PerformClick()
    End Sub

    ''' <summary>Types a call in "Lookup Call" and presses Go.</summary>
    Public Sub LookUp(callsign As String)
        Form.txtCallsign.Text = callsign
        Form.btnCall.PerformClick()
    End Sub

    Public Sub SetField(name As String, value As Object)
        GetType(QrzLookupForm).GetField(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(Form, value)
    End Sub

    Public Function CallPrivate(name As String, ParamArray args() As Object) As Object
        Dim method = GetType(QrzLookupForm).GetMethod(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Static)
        Return method.Invoke(If(method.IsStatic, Nothing, Form), args)
    End Function

End Module
