Imports System.ComponentModel

''' <summary>
''' 処理中に表示するダイアログ
''' </summary>
Public Class ProgressDialog
    ''' <summary>
    ''' Set by Run before the dialog is shown, then called on the worker thread in DoWork.
    ''' </summary>
    Private action_ As Action

    ''' <summary>
    ''' 処理を別スレッドで実行し、終わるまで見出しを表示したモーダルダイアログを表示する
    ''' </summary>
    Public Shared Sub Run(action As Action, caption As String)
        Using dialog As New ProgressDialog
            dialog.action_ = action
            dialog.labelCaption.Text = caption
            ' Blocks until the worker completes and closes the dialog, so Run returns only after
            ' action has finished.
            dialog.ShowDialog()
        End Using
    End Sub

    Private Sub ProgressDialog_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Started on Shown rather than Load, so the dialog is on screen before the work begins.
        backgroundWorker.RunWorkerAsync()
    End Sub

    Private Sub backgroundWorker_DoWork(sender As Object, e As DoWorkEventArgs) Handles backgroundWorker.DoWork
        action_()
    End Sub

    Private Sub backgroundWorker_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles backgroundWorker.RunWorkerCompleted
        ' BackgroundWorker raises this on the UI thread, and Close ends ShowDialog.
        Me.Close()
    End Sub
End Class
