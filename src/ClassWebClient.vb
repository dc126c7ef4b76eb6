' Downloads one file asynchronously with WebClient and reports the outcome through isRun and
' isComplete. Start checks url and DestinationPath, arms the form's WebClientTimer for ten seconds
' and begins the download. The completion handler stops the timer and reports a cancellation as a
' timeout or shows the error. Otherwise it waits until the file exists before setting isComplete,
' then clears isRun and detaches itself.
Imports System.Net
Imports System.ComponentModel
Imports System.IO

Public Class ClassWebClient
    Private fMain As FrmMain
    Public WriteOnly Property fromRefarence() As FrmMain
        Set(ByVal value As FrmMain)
            fMain = value
        End Set
    End Property
    Private WClient As WebClient = Nothing
    Public Property url As Uri
    Public Property DestinationPath As String
    Public Property isRun As Boolean
    Public Property isComplete As Boolean
    Public Sub New(f As FrmMain)
        fromRefarence = f
    End Sub
    Public Function Start() As Boolean
        If url Is Nothing OrElse url.ToString = "" Then Return False
        If DestinationPath = "" Or DestinationPath Is Nothing Then Return False
        WClient = New WebClient()
        WClient.Proxy = WebRequest.GetSystemWebProxy()

        fMain.WebClientTimer.Interval = 10000

        fMain.WebClientTimer.Enabled = True

        AddHandler WClient.DownloadFileCompleted, AddressOf DownloadFileCompleted

        '脆弱性（#17）対応  TLS1.0→TLS1.2へ更新。
        System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12 Or System.Net.SecurityProtocolType.Tls11 Or System.Net.SecurityProtocolType.Tls

        isRun = True
        WClient.DownloadFileAsync(url, DestinationPath)

        Return True

    End Function
    ''' <summary>
    ''' Must follow Start, because before it WClient is Nothing.
    ''' </summary>
    Public Sub CanceDounload()
        WClient.CancelAsync()
    End Sub
    Private Sub DownloadFileCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)

        fMain.WebClientTimer.Enabled = False

        If e.Cancelled Then
            fMain.MessageDisplay("新たな通知取得でタイムアウトが発生しました。", False)
            fMain.PlaySound(CEnum.SoundEffect.Warning)
            isComplete = False
        ElseIf e.Error IsNot Nothing Then
            fMain.MessageDisplay("新たな通知取得でエラーが発生 原因：" & e.Error.Message, False)
            fMain.PlaySound(CEnum.SoundEffect.Error)
            isComplete = False
        Else
            ' Polls every 10 ms, with no limit, until the file appears at DestinationPath.
            While Not File.Exists(DestinationPath)
                fMain.cCommon.Sleep(10)
            End While
            isComplete = True

        End If
        isRun = False
        RemoveHandler WClient.DownloadFileCompleted, AddressOf DownloadFileCompleted

    End Sub

End Class
