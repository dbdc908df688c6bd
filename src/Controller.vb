''' <summary>
''' Runs one map job on a background thread and passes its progress and outcome to a Windows Forms
''' client. Start hands the controller to the IMapaSig through Initialize, starts that object's
''' start method on a new thread, and then notifies the client. The job calls back Display,
''' SetPercent, Failed and Completed through IController. Display is posted without waiting, while
''' Failed and Completed block the worker until the form has run them on its UI thread. Both threads
''' share the mRunning flag: Cancel clears it, and Running reports true only while it is set and the
''' caller is the current worker.
''' </summary>
Public Class Controller
    Implements IController
    Private mMapaSig As IMapaSig
    Private mClient As Form
    Private mRunning As Boolean
    Private mPercent As Integer
    Private mThread As System.Threading.Thread

    Public Sub New(ByVal Client As IClient)
        ' The client must be a Form1 instance, and any other IClient makes this cast throw. The
        ' form reference is kept so that callbacks can be marshaled through Invoke and
        ' BeginInvoke.
        mClient = CType(Client, Global.Sigpac01.Form1)
    End Sub

    Public Sub Start(ByVal MapaSig As IMapaSig)
        If mRunning Then
            Throw New Exception("El proceso ya esta ejecutándose")
        End If

        ' The flag and mMapaSig are set before Initialize and before the thread starts, so Running
        ' already reports true when the worker first asks.
        mRunning = True
        mMapaSig = MapaSig
        mMapaSig.Initialize(Me)

        ' mThread is this run's worker; a worker of an earlier run no longer counts as running and
        ' its Failed and Completed are dropped, so it cannot end the new run.
        mThread = New System.Threading.Thread(AddressOf mMapaSig.start)
        mThread.Start()
        CType(mClient, IClient).Start(Me)
    End Sub

    Public Sub Cancel()
        ' Only clears the flag, which makes Running turn false; the thread itself is not stopped
        ' or joined here.
        mRunning = False
    End Sub

    Private Delegate Sub DisplayDelegate(ByVal bm As Bitmap, ByVal porciento As Integer)
    Private Sub Display(ByVal bm As Bitmap, ByVal porciento As Integer) Implements IController.Display
        ' BeginInvoke queues the call on the form's thread and returns at once, so drawing never
        ' holds up the worker.
        mClient.BeginInvoke(
          New DisplayDelegate(AddressOf CType(mClient, IClient).Display), _
          New Object() {bm, porciento})
    End Sub

    Private Delegate Sub FailedDelegate(ByVal e As Exception)
    Private Sub Failed(ByVal e As Exception) Implements IController.Failed
        If System.Threading.Thread.CurrentThread IsNot mThread Then Return
        mRunning = False
        mClient.Invoke(
          New FailedDelegate(AddressOf CType(mClient, IClient).Failed), _
          New Object() {e})
    End Sub

    Private Sub SetPercent(ByVal Percent As Integer) Implements IController.SetPercent
        ' The worker writes this value and other threads read it through Percent, with no locking.
        mPercent = Percent
    End Sub

    Public ReadOnly Property Percent() As Integer
        Get
            Return mPercent
        End Get
    End Property

    Private Delegate Sub CompletedDelegate(ByVal Cancelled As Boolean)
    Private Sub Completed(ByVal Cancelled As Boolean) Implements IController.Completed
        If System.Threading.Thread.CurrentThread IsNot mThread Then Return
        mRunning = False
        mClient.Invoke(
          New CompletedDelegate(AddressOf CType(mClient, IClient).Completed), _
          New Object() {Cancelled})
    End Sub

    Public ReadOnly Property IsRunning() As Boolean
        Get
            Return mRunning
        End Get
    End Property

    Private ReadOnly Property Running() As Boolean Implements IController.Running
        Get
            ' The thread check makes a leftover worker from an earlier run see false even while a
            ' newer run is active.
            Return mRunning AndAlso System.Threading.Thread.CurrentThread Is mThread
        End Get
    End Property
End Class
