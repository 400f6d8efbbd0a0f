' Runs a modal progress window on its own STA background thread, so the calling thread can keep
' working while the window stays responsive. ProgressDialog.Show starts that thread and blocks
' until the window is first activated. After that, each property setter uses Invoke to run its
' update on the window's thread. The window refuses to close until ProgressDialog.Close sets the
' closing flag, and after Close, Dispose waits for the thread to finish.
Imports System.ComponentModel
Imports System.Threading

Public Class frmProc
    Inherits System.Windows.Forms.Form

#Region " Windows フォーム デザイナで生成されたコード "

    ''' <summary>
    ''' Grows by one on each tick, and its remainder by 5 picks how many dots to show.
    ''' </summary>
    Private TimerCount As Integer = 0

#End Region

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        Try

            ' Removes every dot from the label, including any in the base text, so each tick
            ' rebuilds the trailing dots instead of adding to them.
            Me.lblMsg3.Text = Replace(Me.lblMsg3.Text, "・", "")

            TimerCount += 1

            ' The first tick makes TimerCount 1 and shows two dots, and tick 7 gives 7 Mod 5 = 2
            ' and shows three dots, so the count cycles 2, 3, 4, 5, 1.
            Select Case (TimerCount Mod 5)

                Case 0
                    Me.lblMsg3.Text += "・"
                Case 1
                    Me.lblMsg3.Text += "・・"
                Case 2
                    Me.lblMsg3.Text += "・・・"
                Case 3
                    Me.lblMsg3.Text += "・・・・"
                Case 4
                    Me.lblMsg3.Text += "・・・・・"

            End Select

        Catch ex As Exception

        End Try

    End Sub

End Class


''' <summary>
''' Owns frmProc and the thread that runs it; the values stored by the setters are read on the
''' window thread when the invoked update runs.
''' </summary>
Public Class ProgressDialog

    Implements IDisposable

    Private procForm As frmProc
    Private startEvent As ManualResetEvent
    ''' <summary>
    ''' Only Close sets this; while it is False, form_Closing cancels every close, and Dispose
    ''' checks it to choose between joining the thread and disposing the form.
    ''' </summary>
    Private closing As Boolean = False
    Private ownerForm As Form
    Private procThread As Thread
    ''' <summary>
    ''' These defaults, and anything set before Show, are copied into the progress bar when Run
    ''' builds the form.
    ''' </summary>
    Private _minimum As Integer = 0
    Private _maximum As Integer = 100
    Private _value As Integer = 0
    Private _message As String = ""
    Private cInfo As clsCommonInfo

    Public Sub New(ByVal paraInfo As clsCommonInfo)

        Try

            Me.cInfo = paraInfo

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    Public Property Minimum() As Integer

        Get
            Return _minimum
        End Get

        Set(ByVal Value As Integer)
            _minimum = Value
            ' Before Show the form does not exist yet, so the value is only stored for Run to
            ' apply; afterwards, Invoke runs the update on the window thread and waits for it.
            If procForm IsNot Nothing Then
                procForm.Invoke(New MethodInvoker(AddressOf SetProgressMinimum))
            End If
        End Set

    End Property

    Public Property Maximum() As Integer

        Get
            Return _maximum
        End Get

        Set(ByVal Value As Integer)
            _maximum = Value
            If procForm IsNot Nothing Then
                procForm.Invoke(New MethodInvoker(AddressOf SetProgressMaximum))
            End If
        End Set

    End Property

    Public Property Value() As Integer

        Get
            Return _value
        End Get

        Set(ByVal Value As Integer)
            _value = Value
            If procForm IsNot Nothing Then
                procForm.Invoke(New MethodInvoker(AddressOf SetProgressValue))
            End If
        End Set

    End Property

    Public Property Message() As String

        Get
            Return _message
        End Get

        Set(ByVal Value As String)
            _message = Value
            If procForm IsNot Nothing Then
                procForm.Invoke(New MethodInvoker(AddressOf SetMessage))
            End If
        End Set

    End Property

    Public Sub Show(ByVal owner As Form)

        Try

            startEvent = New ManualResetEvent(False)
            Me.ownerForm = owner
            procThread = New Thread(New ThreadStart(AddressOf Me.Run))
            procThread.IsBackground = True
            ' ShowDialog needs an STA thread, and a background thread does not keep the process
            ' alive on exit.
            procThread.ApartmentState = ApartmentState.STA
            procThread.Start()
            ' Waits for form_Activated, so procForm exists and is on screen before callers start
            ' setting properties; the event fires only once, so it is closed here.
            startEvent.WaitOne()
            startEvent.Close()

        Catch ex As Exception

            Throw New Exception(ex.Message.ToString & vbCrLf & ex.StackTrace.ToString)

        End Try

    End Sub

    Public Sub ShowProgress()

        Show(Nothing)

    End Sub

    Private Sub Run()

        Try

            procForm = New frmProc
            procForm.Timer1.Start()
            ' The dots change every 500 ms once ShowDialog's message loop is running.
            procForm.Timer1.Interval = 500
            AddHandler procForm.Closing, AddressOf form_Closing
            AddHandler procForm.Activated, AddressOf form_Activated
            procForm.ProgressBar1.Minimum = _minimum
            procForm.ProgressBar1.Maximum = _maximum
            procForm.ProgressBar1.Value = _value
            procForm.Cursor = Cursors.WaitCursor
            procForm.lblMsg1.Text = cInfo.SetXml.getChainName() & cInfo.SetXml.getDispProcMsg01()
            procForm.lblMsg2.Text = cInfo.SetXml.getDispProcMsg02()
            ' The space separates the base text from the dots that the tick handler appends.
            procForm.lblMsg3.Text = cInfo.SetXml.getDispProcMsg03() & " "
            procForm.lblMsg4.Text = cInfo.SetXml.getDispProcMsg04()
            ' Blocks this thread until the form closes, and then the form is disposed on the
            ' thread that created it.
            procForm.ShowDialog()
            procForm.Dispose()

        Catch ex As Exception

            Throw New Exception(ex.Message.ToString & vbCrLf & ex.StackTrace.ToString)

        End Try

    End Sub

    Public Sub Close()

        closing = True
        ' The flag is set first so that form_Closing lets this close through, and Invoke runs
        ' Close on the form's own thread.
        procForm.Invoke(New MethodInvoker(AddressOf procForm.Close))

    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose

        ' After Close, Run disposes the form itself once ShowDialog returns.
        If closing Then
            ' Join returns once Run has finished ShowDialog and disposed the form.
            procThread.Join()
        Else
            procForm.Invoke(New MethodInvoker(AddressOf procForm.Dispose))
        End If

    End Sub

    Private Sub SetProgressValue()

        If procForm IsNot Nothing And Not procForm.IsDisposed Then
            procForm.ProgressBar1.Value = _value
            ' For example, a _value of 30 with a _maximum of 200 gives 30 / 200 * 100 = 15, shown
            ' as "15 ％".
            procForm.lblR.Text = CInt((_value / _maximum) * 100) & " ％"
        End If

    End Sub

    Private Sub SetMessage()

        If procForm IsNot Nothing And Not procForm.IsDisposed Then
            procForm.lblProc.Text = _message
        End If

    End Sub

    Private Sub SetProgressMaximum()

        If procForm IsNot Nothing And Not procForm.IsDisposed Then
            procForm.ProgressBar1.Maximum = _maximum
        End If

    End Sub

    Private Sub SetProgressMinimum()

        If procForm IsNot Nothing And Not procForm.IsDisposed Then
            procForm.ProgressBar1.Minimum = _minimum
        End If

    End Sub

    Private Sub form_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs)

        ' Stops the user from closing the window while work is still running.
        If Not closing Then e.Cancel = True

    End Sub

    Private Sub form_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' The handler is removed so the start signal is sent only once; later activations, such as
        ' focus returning to the window, do nothing.
        RemoveHandler procForm.Activated, AddressOf form_Activated
        startEvent.Set()

    End Sub

End Class
