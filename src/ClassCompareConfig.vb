''' <summary>
''' Holds one comparison configuration row in public fields; _Set fills them and always sets ID to
''' 1. Load and Save pass no data themselves: they call the database object's GetCompareConfig or
''' SetCompareConfig and then log at detail level, so the form reference from the constructor must
''' be set first.
''' </summary>
Public Class ClassCompareConfig
    Private fMain As FrmMain
    Public ID As Integer
    Public AutoDelete As Boolean
    Public DeleteMethod As Integer
    Public DeleteAssistant As Integer
    Public DeepMatching As Boolean

    Public WriteOnly Property fromRefarence() As FrmMain
        Set(ByVal value As FrmMain)
            fMain = value
        End Set
    End Property
    Public Sub New(f As FrmMain)
        fromRefarence = f
    End Sub
    Public Sub _Set(_AutoDelete As Boolean, _DeleteMethod As Integer, _DeleteAssistant As Integer, _HighMatching As Boolean)
        ID = 1
        AutoDelete = _AutoDelete
        DeleteMethod = _DeleteMethod
        DeleteAssistant = _DeleteAssistant
        DeepMatching = _HighMatching
    End Sub
    Public Sub Load()
        fMain.cDB.GetCompareConfig()

        fMain.cCommon.LogWrite("CompareConfigテーブルからデータを取得", CEnum.LogLvl.Detail)
    End Sub
    Public Sub Save()
        fMain.cDB.SetCompareConfig()
        fMain.cCommon.LogWrite("CompareConfigテーブルのデータを更新", CEnum.LogLvl.Detail)
    End Sub

End Class
