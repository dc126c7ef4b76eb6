' A modal choice dialog: the user picks one of three radio options, and Setting writes the
' matching CEnum.AfterDisposal value into the main form's DiscoverAfterDisposal. Either button
' closes the form, and CancelAction records which one did.
Option Strict On
Public Class FrmAfterDiscover

    '-------------------------------------------------------------------------------------------------------------------------------------------------------
    '   メインフォームからの参照用
    '-------------------------------------------------------------------------------------------------------------------------------------------------------
    Dim fMain As FrmMain
    ''' <summary>
    ''' The constructor assigns this, and both Load and btnSetting_Click dereference fMain, so it
    ''' must be set before the form is shown.
    ''' </summary>
    Public WriteOnly Property fromRefarence As FrmMain
        Set(value As FrmMain)
            fMain = value
        End Set
    End Property

    ''' <summary>
    ''' Stays False unless Cancel is pressed, and it can still be read after Close.
    ''' </summary>
    Private _CancelAction As Boolean = False
    Public Property CancelAction As Boolean
        Get
            Return _CancelAction
        End Get
        Set(value As Boolean)
            _CancelAction = value
        End Set
    End Property

    '　コンストラクタ
    Public Sub New(f As FrmMain)
        '    MAIN FORMの指し　-----
        InitializeComponent()

        fromRefarence = f
        '---------------------------

    End Sub

    Private Sub FrmAfterDiscover_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The button positions and the window size are fixed here at load time, overriding
        ' whatever the designer set.
        btnSetting.Location = New Point(55, 127)
        btnCancel.Location = New Point(208, 127)
        Size = New Size(396, 221)
        btnSetting.Focus()
        fMain.cCommon.DoEvents()
    End Sub
    Private Sub btnSetting_Click(sender As Object, e As EventArgs) Handles btnSetting.Click
        ' If no radio button is checked, DiscoverAfterDisposal keeps its previous value, yet
        ' CancelAction is still set to False.
        If radNone.Checked Then
            fMain.DiscoverAfterDisposal = CEnum.AfterDisposal.None
        ElseIf radApplTerminate.Checked Then
            fMain.DiscoverAfterDisposal = CEnum.AfterDisposal.ApplicationTerminate
        ElseIf radShutdown.Checked Then
            fMain.DiscoverAfterDisposal = CEnum.AfterDisposal.Shutdown
        End If
        CancelAction = False
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        CancelAction = True
        Me.Close()
    End Sub
End Class
