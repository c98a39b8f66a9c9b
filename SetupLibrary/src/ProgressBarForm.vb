Imports System.Windows.Forms
Imports System.Threading

Namespace SetupLibrary
''' <summary>
''' Progress dialog that runs its own message loop on a separate thread, so the caller's thread
''' stays free for the long task.
''' </summary>
Public Class ProgressBarForm

#Region "変数宣言"

    Public Delegate Sub disposeHandler()
    Public Delegate Sub setVisibleHandler(ByVal [bool] As Boolean)

    Public Interface ProgressCallbackInterface

        Sub cancel()

    End Interface

    Private mCallback As ProgressCallbackInterface
    Private mThread As Thread = Nothing
    ''' <summary>
    ''' Set from the Shown handler so that start can block until the window is actually on screen.
    ''' </summary>
    Private mShown As New ManualResetEvent(False)

    ''' <summary>
    ''' Created lazily by generate and reset to Nothing by finish and staticFinish, so each task
    ''' after a finish gets a new form.
    ''' </summary>
    Private Shared singleton As ProgressBarForm

#End Region

#Region "コンストラクタ"

    ''' <summary>
    ''' Private, so instances come only through generate; the cancel button stays disabled until
    ''' EnableCancel turns it on.
    ''' </summary>
    Private Sub New()

        InitializeComponent()
        Me.Cancel.Enabled = False

    End Sub


#End Region

#Region "メンバ"

    Public Shared Function generate() As ProgressBarForm

        If IsNothing(singleton) Then
            singleton = New ProgressBarForm
        End If

        Return singleton
    End Function

    ''' <summary>
    ''' Starts Application.Run on a new thread, then blocks the caller until Shown fires. On a
    ''' second call for the same instance the event is already set, so there is no wait.
    ''' </summary>
    Public Sub start()

        mThread = New Thread(AddressOf Me.showProgress)
        mThread.Start()
        ' 表示されるまで待つ (作成中にスレッドを Abort すると Mono が落ちる)
        mShown.WaitOne()

    End Sub

    ''' <summary>
    ''' Aborts the form's thread without disposing the form, then drops the shared instance; it does
    ''' nothing when no form was generated.
    ''' </summary>
    Public Shared Sub staticFinish()

        If Not singleton Is Nothing Then

            If Not singleton.mThread Is Nothing Then
                singleton.mThread.Abort()
                singleton.mThread = Nothing
            End If

            singleton = Nothing

        End If

    End Sub

    ''' <summary>
    ''' Disposes the form on its own thread through Invoke when a handle exists, or directly if it
    ''' was never shown, before aborting the thread.
    ''' </summary>
    Public Sub finish()

        If Not IsNothing(mThread) Then
            If Not Me.IsHandleCreated Then
                Me.Dispose()
            Else
                Me.Invoke(New disposeHandler(AddressOf Me.Dispose))
            End If

            mThread.Abort()
            mThread = Nothing
        End If

        singleton = Nothing

    End Sub

    Private Sub showProgress()

        ' Set before the message loop starts so the dialog stays above the other windows.
        Me.TopMost = True

        Application.Run(Me)
    End Sub

    Private Sub ProgressBarForm_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        mShown.Set()
    End Sub

    Public Property Callback() As ProgressCallbackInterface
        Get
            Return mCallback
        End Get
        Set(ByVal value As ProgressCallbackInterface)
            mCallback = value
        End Set
    End Property

    Public Property EnableCancel() As Boolean
        Get
            Return Cancel.Enabled
        End Get
        Set(ByVal value As Boolean)
            Cancel.Enabled = value
        End Set
    End Property

    Public Property Description() As String
        Get
            Return Label1.Text
        End Get
        Set(ByVal value As String)
            Label1.Text = value
        End Set
    End Property

    Public Property Title() As String
        Get
            Return Me.Text
        End Get
        Set(ByVal value As String)
            Me.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Notifies the callback before closing, and closing the form ends Application.Run on the
    ''' form's thread.
    ''' </summary>
    Private Sub Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel.Click

        If Not IsNothing(mCallback) Then
            mCallback.cancel()
        End If

        Me.DialogResult = DialogResult.Cancel
        Me.Close()

    End Sub

    ''' <summary>
    ''' Invoke runs setVisibleInner on the thread that owns the form and blocks the caller until it
    ''' is done.
    ''' </summary>
    Public Sub setVisible(ByVal [bool] As Boolean)

        Me.Invoke(New setVisibleHandler(AddressOf setVisibleInner), [bool])

    End Sub

    Public Sub setVisibleInner(ByVal [bool] As Boolean)
        Me.Visible = [bool]
    End Sub

#End Region

End Class
End Namespace
