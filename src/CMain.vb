' Starts the application as a single instance guarded by a named mutex, runs the main form, and
' sends unhandled exceptions from the UI thread and from other threads to one reporting routine.
' The running form is kept in a shared field so that the report is written to that form's log
' before the process ends. The Finally block releases the mutex only when this process acquired
' it.
Imports System.Threading
Public Class CMain
    ' 動いているフォーム。例外の通知はこのフォームのログに書く(FrmMain の既定のインスタンスはスレッドごとに別のフォームになる)
    Private Shared fMain As FrmMain

    <STAThread>
    Public Shared Sub Main()
        ' 二重起動をチェック
        Dim appName As String = "ImageManegementCenter"
        ' A second process that opens the same name gets the same mutex, so only the first process
        ' can own it.
        Dim mutex As New Mutex(False, appName)
        Dim hasHandle As Boolean = False
        Try
            Try
                ' A zero timeout tests for ownership without blocking, and False means another
                ' instance already holds the mutex.
                hasHandle = mutex.WaitOne(0, False)
            Catch ex As AbandonedMutexException
                ' An abandoned mutex was left by a process that ended without releasing it. The
                ' wait still grants ownership, so startup continues.
                hasHandle = True
            End Try
            If hasHandle = False Then
                MessageBox.Show("多重起動はできません。", "ZALVERO", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            'ThreadExceptionイベントハンドラを追加
            AddHandler Application.ThreadException, AddressOf Application_ThreadException
            'UnhandledExceptionイベントハンドラを追加
            AddHandler Thread.GetDomain().UnhandledException, AddressOf Application_UnhandledException

            ' This is assigned before Application.Run so that ShowErrorMessage can reach the
            ' running form's log.
            fMain = New FrmMain
            Application.Run(fMain)
        Finally
            If hasHandle Then
                mutex.ReleaseMutex()
            End If
            mutex.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Application.ThreadExceptionイベント処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Public Shared Sub Application_ThreadException(ByVal sender As Object, ByVal e As ThreadExceptionEventArgs)
        ShowErrorMessage(e.Exception, "Application.ThreadExceptionによる例外通知です。")
    End Sub

    ''' <summary>
    ''' UnhandledExceptionイベント処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Public Shared Sub Application_UnhandledException(ByVal sender As Object, ByVal e As UnhandledExceptionEventArgs)
        Dim ex As Exception = CType(e.ExceptionObject, Exception)

        If Not ex Is Nothing Then
            ShowErrorMessage(ex, "Application.UnhandledExceptionによる例外通知です。")
        End If
    End Sub

    ''' <summary>
    ''' エラー通知メッセージの表示
    ''' </summary>
    ''' <param name="ex"></param>
    ''' <param name="extraMessage"></param>
    Public Shared Sub ShowErrorMessage(ByVal ex As Exception, ByVal extraMessage As String)
        Dim mes As String
        Dim messageLines As String()
        Dim stackLines As String()
        '表示するメッセージ
        mes = "エラーが発生しました。。" & vbLf & "ご迷惑をお掛け致します" & vbLf & vbLf & "【エラー内容】" & vbLf & ex.Message
        ' The message and the stack trace are split on line breaks so that each line is logged
        ' separately with a three-space indent.
        messageLines = Split(ex.Message, vbNewLine)
        stackLines = Split(ex.StackTrace, vbNewLine)
        fMain.cCommon.LogWrite(extraMessage, CEnum.LogLvl.Outline)
        fMain.cCommon.LogWrite("エラーが発生しました。", CEnum.LogLvl.Outline)
        fMain.cCommon.LogWrite("【エラー内容】", CEnum.LogLvl.Outline)
        For Each s As String In messageLines
            fMain.cCommon.LogWrite("   " & s, CEnum.LogLvl.Outline)
        Next
        fMain.cCommon.LogWrite("【スタックトレース】", CEnum.LogLvl.Outline)
        For Each s As String In stackLines
            fMain.cCommon.LogWrite("   " & s, CEnum.LogLvl.Outline)
        Next
        'MessageBoxを表示する
        MessageBox.Show(mes, "エラーが発生しました", MessageBoxButtons.OK, MessageBoxIcon.Error)
        ' End terminates the process right after the final log line, so execution never returns to
        ' the code that raised the exception.
        fMain.FourceEndFlag = True
        fMain.cCommon.LogWrite("異常終了しました。", CEnum.LogLvl.Outline)
        End
    End Sub
End Class
