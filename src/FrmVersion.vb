''' <summary>
''' About dialog that fills its labels from the assembly info and from the FrmMain given to the
''' constructor, which Load relies on. A click anywhere on it closes it, and the link opens a page
''' under the main form's news server.
''' </summary>
Public Class FrmVersion

    Public WriteOnly Property fromRefarence() As FrmMain
        Set
            fMain = Value
        End Set
    End Property

    Private fMain As FrmMain
    Public Sub New(f As FrmMain)

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        fromRefarence = f
    End Sub

    Private Sub FrmVersion_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim ver As String() = Split(My.Application.Info.Version.ToString, ".")

        Me.lblVersion.Text = "Version " & ver(0) & "." & ver(1) & "." & ver(2)
        Me.lblCopyright.Text = My.Application.Info.Copyright.ToString

        ' A ten-character user number gets the 暫定 marker; both branches append to the label's
        ' designer text.
        If fMain.cLicense.UserInfo.UserNo.Length = 10 Then
            lblCustNo.Text += "  " & fMain.cLicense.UserInfo.UserNo & "[暫定]"
        Else
            lblCustNo.Text += "  " & fMain.cLicense.UserInfo.UserNo
        End If

        lblLicense.Text += "  " & fMain.EditionName
        lblHomePage.Text = "https://www.vendor-site.example"
    End Sub

    Private Sub Evry_Click(sender As Object, e As EventArgs) Handles _
        lblCopyright.Click, lblVersion.Click, Label2.Click, Label1.Click, PictureBox1.Click,
        Label3.Click, Label4.Click, lblCustNo.Click, lblLicense.Click, Me.Click
        Me.Close()

    End Sub

    Private Sub lblHomePage_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lblHomePage.LinkClicked
        fMain.cCommon.ShellOpen(fMain.NewsServer & "wordpress/")
    End Sub
End Class
