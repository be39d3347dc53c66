' Runs actions on one dedicated STA thread and makes the caller wait for each to finish. The
' constructor starts the thread, which then waits on two events. Run hands over an action through
' a shared field, signals the start event and blocks on the finished event, rethrowing any
' exception the action raised. Dispose signals the close event and waits for the thread to exit.
Imports System
Imports System.Threading

Public Class clsStaThread
    Implements IDisposable

    Private m_tThread As Thread
    ''' <summary>
    ''' Shared with the worker thread; only one action is held at a time, so Run calls must not
    ''' overlap.
    ''' </summary>
    Private m_aAction As Action
    Private m_eException As Exception
    Private m_areStartTask As AutoResetEvent = New AutoResetEvent(False)
    Private m_areTaskFinished As AutoResetEvent = New AutoResetEvent(False)
    Private m_mreClose As ManualResetEvent = New ManualResetEvent(False)
    Private m_mreClosed As ManualResetEvent = New ManualResetEvent(False)
    Private m_blnDisposed As Boolean

    ''' <summary>
    ''' Blocks the caller until the action has run on the STA thread; the action's exception is
    ''' rethrown on the calling thread.
    ''' </summary>
    Public Sub Run(aAction As Action)
        m_aAction = aAction
        m_areStartTask.Set()
        m_areTaskFinished.WaitOne()
        If m_eException IsNot Nothing Then
            Throw m_eException
        End If
    End Sub

    Public Sub New()
        m_tThread = New Thread(AddressOf ThreadProc)
        ' The apartment state must be set before Start; it cannot be changed afterwards.
        m_tThread.SetApartmentState(ApartmentState.STA)
        m_tThread.Name = "Background worker"
        ' A foreground thread by default, so it keeps the process alive until Dispose ends it.
        m_tThread.Start()
    End Sub

    Private Sub ThreadProc(state As Object)
        Try
            Dim [handles]() As WaitHandle = {m_areStartTask, m_mreClose}
            While True
                ' WaitAny returns the lowest index among signalled handles, so a pending start
                ' runs before a pending close.
                Select Case WaitHandle.WaitAny([handles])
                    Case 0
                        ' Clears the previous run's exception so that Run doesn't rethrow it
                        ' again.
                        Me.m_eException = Nothing
                        Try
                            m_aAction.Invoke()
                        Catch ex As Exception
                            m_eException = ex
                        Finally
                            ' Set in Finally so Run is released whether the action succeeds or
                            ' throws.
                            m_areTaskFinished.Set()
                        End Try
                    Case 1
                        Exit While
                End Select
            End While
        Catch ex As Exception
        Finally
            ' Signalled however the loop ends, so the wait in Dispose cannot hang.
            m_mreClosed.Set()
        End Try
    End Sub

    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not m_blnDisposed Then
            If disposing Then
                If m_mreClose IsNot Nothing Then
                    m_mreClose.Set()
                    If m_mreClosed IsNot Nothing Then
                        ' Waits for the thread to leave its loop before the handles are disposed,
                        ' so the thread never waits on a disposed event.
                        m_mreClosed.WaitOne()
                        m_mreClosed.Dispose()
                        m_mreClosed = Nothing
                    End If
                    m_mreClose.Dispose()
                    m_mreClose = Nothing
                    m_areStartTask.Dispose()
                    m_areTaskFinished.Dispose()
                End If
            End If
        End If
        m_blnDisposed = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
    End Sub
End Class
