''' <summary>
''' Holds comparison settings as parallel arrays indexed by ID, filled through _Set; Load and Save
''' call the database object's GetCompareSetting or SetCompareSetting through the form reference,
''' then log at detail level.
''' </summary>
Public Class ClassCompareSetting
    ''' <summary>
    ''' Arrays declared with bound N hold N+1 = 3 slots, indices 0 to 2, so _Set with any other _id
    ''' throws IndexOutOfRangeException.
    ''' </summary>
    Private Const N As Integer = 2
    Private fMain As FrmMain
    Public ID(N) As Integer
    Public Match_Percent(N) As Short
    Public SpecialPercent(N) As Short
    Public CompareFolder(N) As String
    Public WriteOnly Property fromRefarence() As FrmMain
        Set(ByVal value As FrmMain)
            fMain = value
        End Set
    End Property
    Public Sub New(f As FrmMain)
        fromRefarence = f
    End Sub
    Public Sub _Set(_id As Integer, _MatchPercent As Short, _SpecialPercent As Short, _CompareFolder As String)
        ID(_id) = _id
        Match_Percent(_id) = _MatchPercent
        SpecialPercent(_id) = _SpecialPercent
        CompareFolder(_id) = _CompareFolder

    End Sub
    Public Sub Load()
        fMain.cDB.GetCompareSetting()
        fMain.cCommon.LogWrite("CompareSettingテーブルからデータを取得", CEnum.LogLvl.Detail)
    End Sub
    Public Sub Save()
        fMain.cDB.SetCompareSetting()
        fMain.cCommon.LogWrite("CompareSettingテーブルのデータを更新", CEnum.LogLvl.Detail)
    End Sub


End Class
