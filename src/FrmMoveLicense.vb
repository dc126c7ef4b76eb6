''' <summary>
''' ライセンスの移行。登録済みのライセンスをこのパソコン(MACアドレス)へ移す。可否はライセンスサーバの回答で決まる。
''' </summary>
Partial Public Class FrmMoveLicense
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Main form, set once by the constructor; the label text, the move call, logging and the
    ''' refresh after a move all go through its license and common objects.
    ''' </summary>
    Private fMain As FrmMain

    Public Sub New(ByVal f As FrmMain)
        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        fMain = f
    End Sub

    Private Sub FrmMoveLicense_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Each value is appended to the caption the label already holds. The registered and local
        ' MAC addresses go on a new line under their captions so the two can be compared.
        lblCustNo.Text += "  " & fMain.cLicense.UserInfo.UserNo
        lblLicense.Text += "  " & fMain.EditionName
        lblRegisteredMAC.Text += vbCrLf & "  " & fMain.cLicense.UserInfo.MACAddr
        lblLocalMAC.Text += vbCrLf & "  " & fMain.cCommon.Get_MACAddress()
    End Sub

    Private Sub btnMove_Click(sender As Object, e As EventArgs) Handles btnMove.Click

        ' Answering No returns before any call to the license object, so nothing is moved.
        If MessageBox.Show("ライセンスをこのパソコンへ移行します。よろしいですか？", "ライセンスの移行",
                           MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
            Exit Sub
        End If

        ' 既知の回答や通信エラーは GetMoveLicense が表示する。それ以外の失敗は何も表示されないので、ここで知らせる
        If fMain.cLicense.MoveLicense() = False Then
            ' On failure the dialog stays open and the main form is not refreshed.
            fMain.cCommon.LogWrite("ライセンスの移行に失敗しました。", CEnum.LogLvl.Outline)
            MessageBox.Show("ライセンスの移行ができませんでした。", "ライセンスの移行",
                            MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        fMain.cCommon.LogWrite("ライセンスをこのパソコンへ移行しました。", CEnum.LogLvl.Outline)
        MessageBox.Show("ライセンスの移行が完了しました。", "ライセンスの移行",
                        MessageBoxButtons.OK, MessageBoxIcon.Information)
        ' The license is rechecked and the name display refreshed only after a successful move, so
        ' the main form shows the new state before this dialog closes.
        fMain.CheckLicense()
        fMain.MyNameDisplay()
        Close()

    End Sub

End Class
