''' <summary>
''' Keeps two lists of extension and description records, exclusion candidates and the active
''' exclusions. The database object fills them on Load and rewrites its table on Save, each followed
''' by a detail-level log line. Neither method passes the lists, so both rely on the form reference
''' given to the constructor.
''' </summary>
Public Class ClassFileMoveExclusion
    Private fMain As FrmMain

    Public WriteOnly Property fromRefarence() As FrmMain
        Set(ByVal value As FrmMain)
            fMain = value
        End Set
    End Property
    Public Sub New(f As FrmMain)
        fromRefarence = f
    End Sub
    Public Structure CandidatesRecord
        Public Extension As String
        Public Description As String
    End Structure
    '除外候補
    Public Candidates As New List(Of CandidatesRecord)
    '除外リスト
    Public Exclusion As New List(Of CandidatesRecord)
    Public Sub Load()
        fMain.cDB.GetFilleMoveExclusion()
        fMain.cCommon.LogWrite("file_move_exclusion_listテーブルからデータを取得", CEnum.LogLvl.Detail)
    End Sub
    Public Sub Save()
        fMain.cDB.RewriteFilleMoveExclusion()
        fMain.cCommon.LogWrite("file_move_exclusion_listテーブルにデータを登録", CEnum.LogLvl.Detail)

    End Sub

End Class
