Imports System.Runtime.ExceptionServices
Imports System.Threading

Namespace H0291MH
''' <summary>
''' 処理中ボックス: Show(work) は work を別スレッドで実行し、その間このボックスをモーダル表示する。
''' work が終わるとボックスを閉じて戻る。表示中も画面のメッセージループが回るので、work から
''' SynchronizationContext に Post された画面更新はその間に実行される。work の例外は戻る前に呼出し元へ投げ直す。
''' </summary>
Public Class MateMessageBox

    Private mdlgWork As Action
    Private mexWork As Exception

    ''' <summary>
    ''' ShowDialog blocks until subWork's Close runs. ExceptionDispatchInfo rethrows the worker's
    ''' exception with its original stack trace, on the caller's thread.
    ''' </summary>
    Public Shared Shadows Sub Show(ByVal work As Action)
        Using frm As New MateMessageBox
            frm.mdlgWork = work
            frm.ShowDialog()
            If frm.mexWork IsNot Nothing Then
                ExceptionDispatchInfo.Capture(frm.mexWork).Throw()
            End If
        End Using
    End Sub

    Private Sub MateMessageBox_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Shown
        ' The worker starts only once the form is shown, so the window handle needed by
        ' BeginInvoke in subWork already exists.
        Dim thdWork As New Thread(AddressOf subWork)
        ' As a background thread, it does not keep the process alive if the application exits
        ' while work is still running.
        thdWork.IsBackground = True
        thdWork.Start()
    End Sub

    Private Sub subWork()
        Try
            mdlgWork()
        Catch ex As Exception
            ' The exception is stored before Close is posted, so it is already set when ShowDialog
            ' returns in Show.
            mexWork = ex
        Finally
            ' Close is posted to the UI thread in Finally, so the box closes whether work succeeds
            ' or throws.
            BeginInvoke(New MethodInvoker(AddressOf Close))
        End Try
    End Sub

End Class
End Namespace
