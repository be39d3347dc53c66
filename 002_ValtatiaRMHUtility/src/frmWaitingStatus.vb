' The wait form that frmRMHBatchView, frmRMHPOView, frmRMHImporting, frmRMHItemReOrderInfo and frmRMHWS show
' with ShowDialog while their BackgroundWorker runs; the worker's own ProgressChanged/RunWorkerCompleted
' handlers set UltraProgressBar1.Value and lblStatus.Text, then Dispose() and Close() this form.
Public Class frmWaitingStatus
    Public Sub New(strMessage As String, bgwWorker As System.ComponentModel.BackgroundWorker)
        InitializeComponent()
        lblStatus.Text = strMessage
    End Sub
End Class
