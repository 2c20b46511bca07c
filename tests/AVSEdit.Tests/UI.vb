Imports System.Threading
Imports System.Runtime.ExceptionServices

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The one UI thread the tests share. The main window is made there as the program's start makes
''' it, and every test runs its steps there through Run.
''' </summary>
Public Module UI
    Private mThread As Thread
    Private mInvoker As Form
    Private mMain As fMain
    Private mAnswer As Action(Of Form)
    Private mAnswered As New List(Of String)

    Private Sub Start()
        Dim ready As New ManualResetEvent(False)
        mThread = New Thread(Sub()
                                 mInvoker = New Form
                                 mInvoker.CreateControl()
                                 Dim handle As IntPtr = mInvoker.Handle
                                 Dim timer As New System.Windows.Forms.Timer
                                 timer.Interval = 100
                                 AddHandler timer.Tick, AddressOf AnswerDialogs
                                 timer.Start()
                                 ready.Set()
                                 Application.Run()
                             End Sub)
        mThread.SetApartmentState(ApartmentState.STA)
        mThread.IsBackground = True
        mThread.Start()
        ready.WaitOne()
        AddHandler AppDomain.CurrentDomain.DomainUnload, AddressOf [Stop]
    End Sub

    ''' <summary>
    ''' Closes the windows and ends the UI thread before the runner unloads the tests, so that the
    ''' unload doesn't abort the thread in the middle of a message. A question about unsaved
    ''' changes is answered No.
    ''' </summary>
    Private Sub [Stop](ByVal sender As Object, ByVal e As EventArgs)
        mInvoker.Invoke(New MethodInvoker(Sub() Answering(DialogResult.No, AddressOf Application.ExitThread)))
        mThread.Join()
    End Sub

    ''' <summary>
    ''' Runs action on the UI thread; an exception it throws comes back to the caller.
    ''' </summary>
    Public Sub Run(ByVal action As Action)
        If mThread Is Nothing Then Start()
        Dim err As Exception = Nothing
        mInvoker.Invoke(New MethodInvoker(Sub()
                                              Try
                                                  action()
                                              Catch ex As Exception
                                                  err = ex
                                              End Try
                                          End Sub))
        If err IsNot Nothing Then ExceptionDispatchInfo.Capture(err).Throw()
    End Sub

    Public Function Run(Of T)(ByVal func As Func(Of T)) As T
        Dim result As T
        Run(Sub() result = func())
        Return result
    End Function

    ''' <summary>
    ''' The main window, made and shown on first use. Use it inside Run.
    ''' </summary>
    Public ReadOnly Property Main() As fMain
        Get
            If mMain Is Nothing Then
                ' The tests start from the default settings, in a file of their own.
                Dim settingsFile As String = IO.Path.Combine(Application.StartupPath, "temp\Settings.bin")
                IO.File.Delete(settingsFile)
                Registry.WriteApplication("SettingsFile", settingsFile)
                mMain = New fMain
                mMain.Show()
                Pump()
            End If
            Return mMain
        End Get
    End Property

    ''' <summary>
    ''' Lets the message loop handle what is pending. Use it inside Run.
    ''' </summary>
    Public Sub Pump()
        For i As Integer = 1 To 10
            Application.DoEvents()
        Next
    End Sub

    ''' <summary>
    ''' Runs action (inside Run) and hands each modal dialog that opens meanwhile to answer once;
    ''' answer closes it, for example by setting its DialogResult. Returns the captions of the
    ''' dialogs that were answered.
    ''' </summary>
    Public Function Answering(ByVal answer As Action(Of Form), ByVal action As Action) As List(Of String)
        mAnswered = New List(Of String)
        mAnswer = answer
        Try
            action()
        Finally
            mAnswer = Nothing
        End Try
        Return mAnswered
    End Function

    ''' <summary>
    ''' Answers every modal dialog, message boxes included, with result.
    ''' </summary>
    Public Function Answering(ByVal result As DialogResult, ByVal action As Action) As List(Of String)
        Return Answering(Sub(f As Form) f.DialogResult = result, action)
    End Function

    Private Sub AnswerDialogs(ByVal sender As Object, ByVal e As EventArgs)
        If mAnswer Is Nothing Then Exit Sub
        Dim forms(Application.OpenForms.Count - 1) As Form
        CType(Application.OpenForms, ICollection).CopyTo(forms, 0)
        For Each f As Form In forms
            If f.Modal AndAlso f.Visible AndAlso Not f.IsDisposed Then
                mAnswered.Add(f.Text)
                mAnswer(f)
            End If
        Next
    End Sub
End Module
