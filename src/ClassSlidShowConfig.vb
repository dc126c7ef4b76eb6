''' <summary>
''' Holds one set of slideshow settings in public fields, split into Single and All groups with
''' matching method, interval, multi-monitor and different-image fields. _Set fills them in memory
''' only; Load and Save call fMain.cDB's GetSlidShowConfig and SetSlidShowConfig and then log at
''' Detail level. The form passed to New must be set first.
''' </summary>
Public Class ClassSlidShowConfig

  Private fMain As FrmMain
  Public WriteOnly Property fromRefarence As FrmMain
    Set(ByVal value As FrmMain)
      fMain = value
    End Set
  End Property

  Public ID As Integer
  Public SingleDisplayMethod As Integer
  Public SingleDisplayInterval As Integer
  Public SingleMultiMonitor As Boolean
  Public SingleDifferentImage As Boolean
  Public AllDisplayMethod As Integer
  Public AllDisplayInterval As Integer
  Public AllMultiMonitor As Boolean
  Public AllDifferentImage As Boolean
  Public FollowedNextImage As Boolean
  Public LastID As Long

  Public Sub New(ByVal f As FrmMain)
    fromRefarence = f
  End Sub
  ''' <summary>
  ''' Every field is assigned except ID, which keeps whatever was set directly (0 by default);
  ''' nothing is saved until Save is called.
  ''' </summary>
  Public Sub _Set(ByVal _SingleDisplayMethod As Integer,
                  ByVal _SingleDisplayInterval As Integer,
                  ByVal _SingleMultiMonitor As Boolean,
                  ByVal _SingeleDifferentImage As Boolean,
                  ByVal _AllDisplayMethod As Integer,
                  ByVal _AllDisplayInterval As Integer,
                  ByVal _AllMultiMonitor As Boolean,
                  ByVal _AllDifferentImage As Boolean,
                  ByVal _FollowedNextImage As Boolean,
                  ByVal _LastID As Long)

    SingleDisplayMethod = _SingleDisplayMethod
    SingleDisplayInterval = _SingleDisplayInterval
    SingleMultiMonitor = _SingleMultiMonitor
    SingleDifferentImage = _SingeleDifferentImage
    AllDisplayMethod = _AllDisplayMethod
    AllDisplayInterval = _AllDisplayInterval
    AllMultiMonitor = _AllMultiMonitor
    AllDifferentImage = _AllDifferentImage
    FollowedNextImage = _FollowedNextImage
    LastID = _LastID

  End Sub

  Public Sub Load()
    fMain.cDB.GetSlidShowConfig()
    fMain.cCommon.LogWrite("SlidshowConfigテーブルからデータを取得", CEnum.LogLvl.Detail)
  End Sub

  Public Sub Save()
    fMain.cDB.SetSlidShowConfig()
    fMain.cCommon.LogWrite("SlidshowConfigテーブルのデータを更新", CEnum.LogLvl.Detail)
  End Sub

End Class
